<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WebArticleGroupsForm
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DataGridViewRemap3 = New GARSATOR.DataGridViewRemap()
        Me.DataGridViewCommands1 = New GARSATOR.DataGridViewCommands()
        Me.DataGridViewRemap2 = New GARSATOR.DataGridViewRemap()
        Me.DataGridViewRemap1 = New GARSATOR.DataGridViewRemap()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.HelperButton1 = New GARSATOR.HelperButton()
        CType(Me.DataGridViewRemap3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Font = My.MySettings.Default.DefaultFont
        Me.Button1.Location = New System.Drawing.Point(637, 603)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = My.MySettings.Default.DefaultFont
        Me.Button2.Location = New System.Drawing.Point(718, 603)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Avbryt"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label1, False)
        Me.Label1.Location = New System.Drawing.Point(9, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 15)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Webgruppe 1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label2, False)
        Me.Label2.Location = New System.Drawing.Point(281, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Webgruppe 2"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label3, False)
        Me.Label3.Location = New System.Drawing.Point(553, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 15)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Webgruppe 3"
        '
        'DataGridViewRemap3
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap3.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewRemap3.AutoFilter = False
        Me.DataGridViewRemap3.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap3.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap3.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap3.Location = New System.Drawing.Point(556, 25)
        Me.DataGridViewRemap3.Name = "DataGridViewRemap3"
        Me.DataGridViewRemap3.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap3.Size = New System.Drawing.Size(266, 348)
        Me.DataGridViewRemap3.TabIndex = 2
        '
        'DataGridViewCommands1
        '
        Me.DataGridViewCommands1.BackColor = System.Drawing.SystemColors.Control
        Me.DataGridViewCommands1.DocumentName = CType(Nothing, String)
        Me.DataGridViewCommands1.Firmname = CType(Nothing, String)
        Me.DataGridViewCommands1.Name = "DataGridViewCommands1"
        Me.DataGridViewCommands1.Size = New System.Drawing.Size(257, 477)
        '
        'DataGridViewRemap2
        '
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewRemap2.AutoFilter = False
        Me.DataGridViewRemap2.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap2.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap2.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap2.Location = New System.Drawing.Point(284, 25)
        Me.DataGridViewRemap2.Name = "DataGridViewRemap2"
        Me.DataGridViewRemap2.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap2.Size = New System.Drawing.Size(266, 348)
        Me.DataGridViewRemap2.TabIndex = 1
        '
        'DataGridViewRemap1
        '
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewRemap1.AutoFilter = False
        Me.DataGridViewRemap1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap1.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap1.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap1.Location = New System.Drawing.Point(12, 25)
        Me.DataGridViewRemap1.Name = "DataGridViewRemap1"
        Me.DataGridViewRemap1.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap1.Size = New System.Drawing.Size(266, 348)
        Me.DataGridViewRemap1.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label4, False)
        Me.Label4.Location = New System.Drawing.Point(9, 401)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 15)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Beskrivelse webgruppe 1"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 419)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(266, 178)
        Me.TextBox1.TabIndex = 9
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(284, 419)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(266, 178)
        Me.TextBox2.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label5, False)
        Me.Label5.Location = New System.Drawing.Point(281, 401)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 15)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Beskrivelse webgruppe 2"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(556, 419)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(266, 178)
        Me.TextBox3.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label6, False)
        Me.Label6.Location = New System.Drawing.Point(553, 401)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 15)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Beskrivelse webgruppe 3"
        '
        'HelperButton1
        '
        Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelperButton1.Location = New System.Drawing.Point(799, 603)
        Me.HelperButton1.Name = "HelperButton1"
        Me.HelperButton1.Size = New System.Drawing.Size(23, 23)
        Me.HelperButton1.TabIndex = 14
        Me.HelperButton1.UseVisualStyleBackColor = True
        '
        'WebArticleGroupsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(832, 638)
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DataGridViewRemap3)
        Me.Controls.Add(Me.DataGridViewRemap2)
        Me.Controls.Add(Me.DataGridViewRemap1)
        Me.Name = "WebArticleGroupsForm"
        Me.Text = "Webgrupper"
        CType(Me.DataGridViewRemap3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DataGridViewRemap1 As GARSATOR.DataGridViewRemap
    Friend WithEvents DataGridViewRemap2 As GARSATOR.DataGridViewRemap
    Friend WithEvents DataGridViewRemap3 As GARSATOR.DataGridViewRemap
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewCommands1 As GARSATOR.DataGridViewCommands
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents HelperButton1 As GARSATOR.HelperButton
End Class
