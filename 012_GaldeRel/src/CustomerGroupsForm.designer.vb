<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CustomerGroupsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomerGroupsForm))
        Me.DataGridView1 = New GARSATOR.DataGridViewRemap()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.HelperButton1 = New GARSATOR.HelperButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DataGridViewRemap1 = New GARSATOR.DataGridViewRemap()
        Me.DataGridViewCommands1 = New GARSATOR.DataGridViewCommands()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView1.AutoFilter = False
        Me.DataGridView1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridView1.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridView1.ControlToFocusOnEnter = Nothing
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        '
        'Button1
        '
        Me.Button1.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        '
        'Button2
        '
        Me.Button2.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        '
        'Button3
        '
        Me.Button3.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        '
        'HelperButton1
        '
        Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.HelperButton1, "HelperButton1")
        Me.HelperButton1.Name = "HelperButton1"
        Me.HelperButton1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.HelperButton1.SetHelperNoPopup(Me.Label1, False)
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.HelperButton1.SetHelperNoPopup(Me.Label2, False)
        Me.Label2.Name = "Label2"
        '
        'DataGridViewRemap1
        '
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewRemap1.AutoFilter = False
        Me.DataGridViewRemap1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap1.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap1.ControlToFocusOnEnter = Nothing
        resources.ApplyResources(Me.DataGridViewRemap1, "DataGridViewRemap1")
        Me.DataGridViewRemap1.Name = "DataGridViewRemap1"
        Me.DataGridViewRemap1.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        '
        'DataGridViewCommands1
        '
        Me.DataGridViewCommands1.BackColor = System.Drawing.SystemColors.Control
        Me.DataGridViewCommands1.DocumentName = Nothing
        Me.DataGridViewCommands1.Firmname = Nothing
        Me.DataGridViewCommands1.Name = "DataGridViewCommands1"
        resources.ApplyResources(Me.DataGridViewCommands1, "DataGridViewCommands1")
        '
        'CustomerGroupsForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DataGridViewRemap1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Font = My.MySettings.Default.DefaultFont
        Me.Name = "CustomerGroupsForm"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As GARSATOR.DataGridViewRemap
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents HelperButton1 As GARSATOR.HelperButton
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents DataGridViewRemap1 As GARSATOR.DataGridViewRemap
    Friend WithEvents DataGridViewCommands1 As GARSATOR.DataGridViewCommands
End Class
