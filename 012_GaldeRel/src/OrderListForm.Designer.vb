<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderListForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.Button2 = New System.Windows.Forms.Button()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
    Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
    Me.Button3 = New System.Windows.Forms.Button()
    Me.Button4 = New System.Windows.Forms.Button()
    Me.Button5 = New System.Windows.Forms.Button()
    Me.Button6 = New System.Windows.Forms.Button()
    Me.Button7 = New System.Windows.Forms.Button()
    Me.Button8 = New System.Windows.Forms.Button()
    Me.HelperButton1 = New GARSATOR.HelperButton()
    Me.DataGridViewRemap2 = New GARSATOR.DataGridViewRemap()
    Me.DataGridViewCommands1 = New GARSATOR.DataGridViewCommands()
    Me.DataGridViewRemap1 = New GARSATOR.DataGridViewRemap()
    Me.ComboBox1 = New System.Windows.Forms.ComboBox()
    CType(Me.DataGridViewRemap2, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.DataGridViewRemap1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Button1
    '
    Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.Button1.Location = New System.Drawing.Point(12, 627)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(75, 23)
    Me.Button1.TabIndex = 2
    Me.Button1.Text = "Skriv ut"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'Button2
    '
    Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Button2.Location = New System.Drawing.Point(726, 627)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(75, 23)
    Me.Button2.TabIndex = 3
    Me.Button2.Text = "Lukk"
    Me.Button2.UseVisualStyleBackColor = True
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.HelperButton1.SetHelperNoPopup(Me.Label1, False)
    Me.Label1.Location = New System.Drawing.Point(12, 17)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(89, 13)
    Me.Label1.TabIndex = 5
    Me.Label1.Text = "Leveringsdato fra"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.HelperButton1.SetHelperNoPopup(Me.Label2, False)
    Me.Label2.Location = New System.Drawing.Point(300, 17)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(14, 13)
    Me.Label2.TabIndex = 7
    Me.Label2.Text = "til"
    '
    'DateTimePicker1
    '
    Me.DateTimePicker1.Location = New System.Drawing.Point(107, 13)
    Me.DateTimePicker1.Name = "DateTimePicker1"
    Me.DateTimePicker1.Size = New System.Drawing.Size(187, 20)
    Me.DateTimePicker1.TabIndex = 6
    '
    'DateTimePicker2
    '
    Me.DateTimePicker2.Location = New System.Drawing.Point(320, 13)
    Me.DateTimePicker2.Name = "DateTimePicker2"
    Me.DateTimePicker2.Size = New System.Drawing.Size(187, 20)
    Me.DateTimePicker2.TabIndex = 8
    '
    'Button3
    '
    Me.Button3.Location = New System.Drawing.Point(513, 12)
    Me.Button3.Name = "Button3"
    Me.Button3.Size = New System.Drawing.Size(75, 23)
    Me.Button3.TabIndex = 9
    Me.Button3.Text = "Oppfrisk"
    Me.Button3.UseVisualStyleBackColor = True
    '
    'Button4
    '
    Me.Button4.Location = New System.Drawing.Point(594, 12)
    Me.Button4.Name = "Button4"
    Me.Button4.Size = New System.Drawing.Size(75, 23)
    Me.Button4.TabIndex = 10
    Me.Button4.Text = "I dag"
    Me.Button4.UseVisualStyleBackColor = True
    '
    'Button5
    '
    Me.Button5.Location = New System.Drawing.Point(675, 12)
    Me.Button5.Name = "Button5"
    Me.Button5.Size = New System.Drawing.Size(75, 23)
    Me.Button5.TabIndex = 11
    Me.Button5.Text = "I morgen"
    Me.Button5.UseVisualStyleBackColor = True
    '
    'Button6
    '
    Me.Button6.Location = New System.Drawing.Point(755, 12)
    Me.Button6.Name = "Button6"
    Me.Button6.Size = New System.Drawing.Size(75, 23)
    Me.Button6.TabIndex = 12
    Me.Button6.Text = "7 dager"
    Me.Button6.UseVisualStyleBackColor = True
    '
    'Button7
    '
    Me.Button7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.Button7.Location = New System.Drawing.Point(93, 627)
    Me.Button7.Name = "Button7"
    Me.Button7.Size = New System.Drawing.Size(75, 23)
    Me.Button7.TabIndex = 13
    Me.Button7.Text = "Pdf i e-post"
    Me.Button7.UseVisualStyleBackColor = True
    '
    'Button8
    '
    Me.Button8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.Button8.Location = New System.Drawing.Point(265, 627)
    Me.Button8.Name = "Button8"
    Me.Button8.Size = New System.Drawing.Size(137, 23)
    Me.Button8.TabIndex = 14
    Me.Button8.Text = "Skriv ut valgte ordre"
    Me.Button8.UseVisualStyleBackColor = True
    '
    'HelperButton1
    '
    Me.HelperButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
    Me.HelperButton1.Location = New System.Drawing.Point(807, 627)
    Me.HelperButton1.Name = "HelperButton1"
    Me.HelperButton1.Size = New System.Drawing.Size(23, 23)
    Me.HelperButton1.TabIndex = 4
    Me.HelperButton1.Text = "HelperButton1"
    Me.HelperButton1.UseVisualStyleBackColor = True
    '
    'DataGridViewRemap2
    '
    Me.DataGridViewRemap2.AllowUserToAddRows = False
    Me.DataGridViewRemap2.AllowUserToDeleteRows = False
    Me.DataGridViewRemap2.AllowUserToOrderColumns = True
    DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
    Me.DataGridViewRemap2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
    Me.DataGridViewRemap2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.DataGridViewRemap2.AutoFilter = False
    Me.DataGridViewRemap2.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
    Me.DataGridViewRemap2.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
    DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DataGridViewRemap2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
    Me.DataGridViewRemap2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DataGridViewRemap2.ContextMenuStrip = Me.DataGridViewCommands1
    Me.DataGridViewRemap2.ControlToFocusOnEnter = Nothing
    DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
    DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.DataGridViewRemap2.DefaultCellStyle = DataGridViewCellStyle3
    Me.DataGridViewRemap2.Location = New System.Drawing.Point(12, 395)
    Me.DataGridViewRemap2.Name = "DataGridViewRemap2"
    Me.DataGridViewRemap2.ReadOnly = True
    DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DataGridViewRemap2.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
    Me.DataGridViewRemap2.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
    Me.DataGridViewRemap2.Size = New System.Drawing.Size(818, 226)
    Me.DataGridViewRemap2.TabIndex = 1
    '
    'DataGridViewCommands1
    '
    Me.DataGridViewCommands1.BackColor = System.Drawing.SystemColors.Control
    Me.DataGridViewCommands1.DocumentName = Nothing
    Me.DataGridViewCommands1.Firmname = Nothing
    Me.DataGridViewCommands1.Name = "DataGridViewCommands1"
    Me.DataGridViewCommands1.Size = New System.Drawing.Size(257, 455)
    '
    'DataGridViewRemap1
    '
    Me.DataGridViewRemap1.AllowUserToAddRows = False
    Me.DataGridViewRemap1.AllowUserToDeleteRows = False
    Me.DataGridViewRemap1.AllowUserToOrderColumns = True
    DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
    Me.DataGridViewRemap1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
    Me.DataGridViewRemap1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.DataGridViewRemap1.AutoFilter = False
    Me.DataGridViewRemap1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
    Me.DataGridViewRemap1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
    DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DataGridViewRemap1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
    Me.DataGridViewRemap1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DataGridViewRemap1.ContextMenuStrip = Me.DataGridViewCommands1
    Me.DataGridViewRemap1.ControlToFocusOnEnter = Nothing
    DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
    DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.DataGridViewRemap1.DefaultCellStyle = DataGridViewCellStyle7
    Me.DataGridViewRemap1.Location = New System.Drawing.Point(12, 55)
    Me.DataGridViewRemap1.Name = "DataGridViewRemap1"
    Me.DataGridViewRemap1.ReadOnly = True
    DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DataGridViewRemap1.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
    Me.DataGridViewRemap1.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
    Me.DataGridViewRemap1.Size = New System.Drawing.Size(818, 314)
    Me.DataGridViewRemap1.TabIndex = 0
    '
    'ComboBox1
    '
    Me.ComboBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ComboBox1.FormattingEnabled = True
    Me.ComboBox1.Location = New System.Drawing.Point(408, 628)
    Me.ComboBox1.Name = "ComboBox1"
    Me.ComboBox1.Size = New System.Drawing.Size(121, 21)
    Me.ComboBox1.TabIndex = 16
    '
    'OrderListForm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(842, 662)
    Me.Controls.Add(Me.ComboBox1)
    Me.Controls.Add(Me.Button8)
    Me.Controls.Add(Me.Button7)
    Me.Controls.Add(Me.Button6)
    Me.Controls.Add(Me.Button5)
    Me.Controls.Add(Me.Button4)
    Me.Controls.Add(Me.Button3)
    Me.Controls.Add(Me.DateTimePicker2)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.DateTimePicker1)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.HelperButton1)
    Me.Controls.Add(Me.Button2)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.DataGridViewRemap2)
    Me.Controls.Add(Me.DataGridViewRemap1)
    Me.Name = "OrderListForm"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Leveringsoversikt"
    CType(Me.DataGridViewRemap2, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.DataGridViewRemap1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents DataGridViewRemap1 As GARSATOR.DataGridViewRemap
  Friend WithEvents DataGridViewRemap2 As GARSATOR.DataGridViewRemap
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents Button2 As System.Windows.Forms.Button
  Friend WithEvents HelperButton1 As GARSATOR.HelperButton
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
  Friend WithEvents Button3 As System.Windows.Forms.Button
  Friend WithEvents Button4 As System.Windows.Forms.Button
  Friend WithEvents Button5 As System.Windows.Forms.Button
  Friend WithEvents Button6 As System.Windows.Forms.Button
  Friend WithEvents Button7 As System.Windows.Forms.Button
  Friend WithEvents DataGridViewCommands1 As GARSATOR.DataGridViewCommands
  Friend WithEvents Button8 As System.Windows.Forms.Button
  Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
End Class
