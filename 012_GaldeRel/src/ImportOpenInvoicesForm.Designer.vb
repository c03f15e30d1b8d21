<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportOpenInvoicesForm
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
        Me.DataGridViewRemap1 = New GARSATOR.DataGridViewRemap()
        Me.OK = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.HelperButton1 = New GARSATOR.HelperButton()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Warning = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DataGridViewRemap1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewRemap1
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewRemap1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewRemap1.AutoFilter = False
        Me.DataGridViewRemap1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Warning})
        Me.DataGridViewRemap1.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap1.Location = New System.Drawing.Point(12, 12)
        Me.DataGridViewRemap1.Name = "DataGridViewRemap1"
        Me.DataGridViewRemap1.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap1.Size = New System.Drawing.Size(468, 457)
        Me.DataGridViewRemap1.TabIndex = 0
        '
        'OK
        '
        Me.OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OK.Location = New System.Drawing.Point(12, 475)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "Legg inn"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(376, 475)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Lukk"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'HelperButton1
        '
        Me.HelperButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelperButton1.Location = New System.Drawing.Point(457, 475)
        Me.HelperButton1.Name = "HelperButton1"
        Me.HelperButton1.Size = New System.Drawing.Size(23, 23)
        Me.HelperButton1.TabIndex = 3
        Me.HelperButton1.UseVisualStyleBackColor = True
        '
        'Column1
        '
        Me.Column1.DataPropertyName = "InvoiceNo"
        Me.Column1.HeaderText = "Fakturanummer"
        Me.Column1.Name = "Column1"
        '
        'Column2
        '
        Me.Column2.DataPropertyName = "Amount"
        DataGridViewCellStyle2.Format = "N2"
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column2.HeaderText = "Restbeløp"
        Me.Column2.Name = "Column2"
        '
        'Warning
        '
        Me.Warning.DataPropertyName = "Warning"
        Me.Warning.HeaderText = "Advarsel"
        Me.Warning.Name = "Warning"
        Me.Warning.ReadOnly = True
        Me.Warning.Width = 200
        '
        'ImportOpenInvoicesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(492, 510)
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.DataGridViewRemap1)
        Me.Font = My.MySettings.Default.DefaultFont
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "ImportOpenInvoicesForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Legg inn åpne poster"
        CType(Me.DataGridViewRemap1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DataGridViewRemap1 As GARSATOR.DataGridViewRemap
    Friend WithEvents OK As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents HelperButton1 As GARSATOR.HelperButton
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Warning As DataGridViewTextBoxColumn
End Class
