<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TouchSearch(Of T)
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.DataGridView1 = New GARSATOR.DataGridViewRemap()
        Me.DataGridViewCommands1 = New GARSATOR.DataGridViewCommands()
        Me.HelperButton1 = New GARSATOR.HelperButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NewKeyboard1 = New Touch.NewKeyboard()
        Me.NewExNumPad1 = New Touch.NewExNumPad()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(12, 25)
        Me.TextBox1.MinimumSize = New System.Drawing.Size(4, 40)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(321, 40)
        Me.TextBox1.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(12, 355)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 64)
        Me.Button1.TabIndex = 2
        Me.Button1.TabStop = False
        Me.Button1.Text = "Ny"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(886, 355)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(64, 64)
        Me.OK_Button.TabIndex = 3
        Me.OK_Button.TabStop = False
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(816, 355)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(64, 64)
        Me.Cancel_Button.TabIndex = 4
        Me.Cancel_Button.TabStop = False
        Me.Cancel_Button.Text = "Avbryt"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Image = My.Resources.Resources.navigate_down_48
        Me.Button2.Location = New System.Drawing.Point(481, 355)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 64)
        Me.Button2.TabIndex = 7
        Me.Button2.TabStop = False
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button3.Image = My.Resources.Resources.navigate_up_48
        Me.Button3.Location = New System.Drawing.Point(551, 355)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(64, 64)
        Me.Button3.TabIndex = 8
        Me.Button3.TabStop = False
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(82, 355)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(64, 64)
        Me.Button4.TabIndex = 9
        Me.Button4.TabStop = False
        Me.Button4.Text = "Button4"
        Me.Button4.Visible = False
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(12, 71)
        Me.Button5.Margin = New System.Windows.Forms.Padding(0)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(41, 40)
        Me.Button5.TabIndex = 0
        Me.Button5.Text = "Filter"
        '
        'Button6
        '
        Me.Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button6.Location = New System.Drawing.Point(152, 355)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(64, 64)
        Me.Button6.TabIndex = 14
        Me.Button6.TabStop = False
        Me.Button6.Text = "Button6"
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Visible = False
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(875, 40)
        Me.FlowLayoutPanel1.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.HelperButton1.SetHelperNoPopup(Me.Label3, False)
        Me.Label3.Location = New System.Drawing.Point(122, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Label3"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.HelperButton1.SetHelperNoPopup(Me.Label4, False)
        Me.Label4.Location = New System.Drawing.Point(12, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 13)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Søk i sortert kolonne"
        '
        'Button8
        '
        Me.Button8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button8.Location = New System.Drawing.Point(339, 355)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(64, 64)
        Me.Button8.TabIndex = 20
        Me.Button8.TabStop = False
        Me.Button8.Text = "Status" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(aktiv)"
        Me.Button8.Visible = False
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(339, 25)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(657, 40)
        Me.FlowLayoutPanel2.TabIndex = 2
        '
        'Button7
        '
        Me.Button7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button7.BackgroundImage = My.Resources.Resources.KeyboardIconUp
        Me.Button7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button7.Location = New System.Drawing.Point(716, 620)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(64, 64)
        Me.Button7.TabIndex = 21
        Me.Button7.TabStop = False
        '
        'Button9
        '
        Me.Button9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button9.BackgroundImage = My.Resources.Resources.font_down
        Me.Button9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button9.Location = New System.Drawing.Point(646, 620)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(64, 64)
        Me.Button9.TabIndex = 22
        Me.Button9.TabStop = False
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoFilter = False
        Me.DataGridView1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridView1.ColumnHeadersHeight = 40
        Me.DataGridView1.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridView1.ControlToFocusOnEnter = Nothing
        Me.DataGridView1.Location = New System.Drawing.Point(12, 114)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridView1.RowTemplate.Height = 40
        Me.DataGridView1.Size = New System.Drawing.Size(984, 235)
        Me.DataGridView1.TabIndex = 1
        Me.DataGridView1.TabStop = False
        Me.DataGridView1.Text = "DataGridView1"
        '
        'DataGridViewCommands1
        '
        Me.DataGridViewCommands1.BackColor = System.Drawing.SystemColors.Control
        Me.DataGridViewCommands1.DocumentName = Nothing
        Me.DataGridViewCommands1.Firmname = Nothing
        Me.DataGridViewCommands1.Name = "DataGridViewCommands1"
        Me.DataGridViewCommands1.Size = New System.Drawing.Size(257, 477)
        '
        'HelperButton1
        '
        Me.HelperButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelperButton1.Location = New System.Drawing.Point(956, 367)
        Me.HelperButton1.Name = "HelperButton1"
        Me.HelperButton1.Size = New System.Drawing.Size(40, 40)
        Me.HelperButton1.TabIndex = 24
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.FlowLayoutPanel1)
        Me.Panel1.Location = New System.Drawing.Point(53, 71)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(943, 40)
        Me.Panel1.TabIndex = 25
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.DataBindings.Add(New System.Windows.Forms.Binding("Font", My.MySettings.Default, "ExLargeInputFont", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Label2.Font = My.MySettings.Default.ExLargeInputFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label2, False)
        Me.Label2.Location = New System.Drawing.Point(12, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 28)
        Me.Label2.TabIndex = 15
        '
        'NewKeyboard1
        '
        Me.NewKeyboard1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NewKeyboard1.BackColor = System.Drawing.SystemColors.Control
        Me.NewKeyboard1.DataBindings.Add(New System.Windows.Forms.Binding("Visible", My.MySettings.Default, "TouchSearchKeyboard", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.NewKeyboard1.Location = New System.Drawing.Point(12, 425)
        Me.NewKeyboard1.MinimumSize = New System.Drawing.Size(717, 256)
        Me.NewKeyboard1.Name = "NewKeyboard1"
        Me.NewKeyboard1.Size = New System.Drawing.Size(717, 261)
        Me.NewKeyboard1.TabIndex = 12
        Me.NewKeyboard1.TabStop = False
        Me.NewKeyboard1.Visible = My.MySettings.Default.TouchSearchKeyboard
        '
        'NewExNumPad1
        '
        Me.NewExNumPad1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NewExNumPad1.BackColor = System.Drawing.SystemColors.Control
        Me.NewExNumPad1.DataBindings.Add(New System.Windows.Forms.Binding("Visible", My.MySettings.Default, "TouchSearchKeyboard", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.NewExNumPad1.DisableArithmeticKeys = False
        Me.NewExNumPad1.HideArithmeticKeys = True
        Me.NewExNumPad1.HideButtonVisible = True
        Me.NewExNumPad1.HideEnterKey = False
        Me.NewExNumPad1.Keyboard = Me.NewKeyboard1
        Me.NewExNumPad1.Location = New System.Drawing.Point(739, 427)
        Me.NewExNumPad1.Name = "NewExNumPad1"
        Me.NewExNumPad1.ShowButton = Me.Button7
        Me.NewExNumPad1.Size = New System.Drawing.Size(257, 257)
        Me.NewExNumPad1.TabIndex = 13
        Me.NewExNumPad1.TabStop = False
        Me.NewExNumPad1.Visible = My.MySettings.Default.TouchSearchKeyboard
        '
        'TouchSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(1008, 696)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.NewKeyboard1)
        Me.Controls.Add(Me.NewExNumPad1)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.FlowLayoutPanel2)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.TextBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = My.Resources.Resources.Search
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1024, 600)
        Me.Name = "TouchSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TouchSearch"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As GARSATOR.DataGridViewRemap
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents NewKeyboard1 As Touch.NewKeyboard
    Friend WithEvents NewExNumPad1 As Touch.NewExNumPad
    Friend WithEvents DataGridViewCommands1 As GARSATOR.DataGridViewCommands
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents HelperButton1 As GARSATOR.HelperButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
