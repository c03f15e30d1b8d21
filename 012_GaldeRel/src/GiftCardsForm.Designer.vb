<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GiftCardsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GiftCardsForm))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DataGridView1 = New GARSATOR.DataGridViewRemap()
        Me.SerialNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InvoiceDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Price = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Remainder = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LastUse = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCommands1 = New GARSATOR.DataGridViewCommands()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.HelperButton1 = New GARSATOR.HelperButton()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.DateTimePicker1, "DateTimePicker1")
        Me.DateTimePicker1.Name = "DateTimePicker1"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label1, False)
        Me.Label1.Name = "Label1"
        '
        'Button1
        '
        Me.Button1.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.AutoFilter = False
        Me.DataGridView1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SerialNo, Me.InvoiceDate, Me.Price, Me.Remainder, Me.LastUse})
        Me.DataGridView1.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridView1.ControlToFocusOnEnter = Nothing
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        '
        'SerialNo
        '
        Me.SerialNo.DataPropertyName = "serialnumber"
        resources.ApplyResources(Me.SerialNo, "SerialNo")
        Me.SerialNo.Name = "SerialNo"
        Me.SerialNo.ReadOnly = True
        '
        'InvoiceDate
        '
        Me.InvoiceDate.DataPropertyName = "invoicedate"
        resources.ApplyResources(Me.InvoiceDate, "InvoiceDate")
        Me.InvoiceDate.Name = "InvoiceDate"
        Me.InvoiceDate.ReadOnly = True
        '
        'Price
        '
        Me.Price.DataPropertyName = "price"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N2"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.Price.DefaultCellStyle = DataGridViewCellStyle4
        resources.ApplyResources(Me.Price, "Price")
        Me.Price.Name = "Price"
        Me.Price.ReadOnly = True
        '
        'Remainder
        '
        Me.Remainder.DataPropertyName = "remainder"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Format = "N2"
        Me.Remainder.DefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.Remainder, "Remainder")
        Me.Remainder.Name = "Remainder"
        Me.Remainder.ReadOnly = True
        '
        'LastUse
        '
        Me.LastUse.DataPropertyName = "lastuse"
        resources.ApplyResources(Me.LastUse, "LastUse")
        Me.LastUse.Name = "LastUse"
        Me.LastUse.ReadOnly = True
        '
        'DataGridViewCommands1
        '
        Me.DataGridViewCommands1.BackColor = System.Drawing.SystemColors.Control
        Me.DataGridViewCommands1.DocumentName = "Gavekortliste"
        Me.DataGridViewCommands1.Firmname = Nothing
        Me.DataGridViewCommands1.Name = "DataGridViewCommands1"
        resources.ApplyResources(Me.DataGridViewCommands1, "DataGridViewCommands1")
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Font = My.MySettings.Default.DefaultFont
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Font = My.MySettings.Default.DefaultFont
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label2, False)
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label3, False)
        Me.Label3.Name = "Label3"
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Font = My.MySettings.Default.DefaultFont
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Font = My.MySettings.Default.DefaultFont
        Me.Button5.Name = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.Name = "Button6"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'HelperButton1
        '
        resources.ApplyResources(Me.HelperButton1, "HelperButton1")
        Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelperButton1.Name = "HelperButton1"
        Me.HelperButton1.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button7, "Button7")
        Me.Button7.Name = "Button7"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = My.MySettings.Default.DefaultFont
        Me.Label4.ForeColor = My.MySettings.Default.InfoColor
        Me.HelperButton1.SetHelperNoPopup(Me.Label4, False)
        Me.Label4.Name = "Label4"
        '
        'GiftCardsForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Name = "GiftCardsForm"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As GARSATOR.DataGridViewRemap
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents DataGridViewCommands1 As GARSATOR.DataGridViewCommands
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents SerialNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InvoiceDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Price As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Remainder As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LastUse As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents HelperButton1 As GARSATOR.HelperButton
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label4 As Label
End Class
