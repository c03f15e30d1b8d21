Partial Class CustomerForm
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomerForm))
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.ComboBox5 = New GARSATOR.NewItemCombobox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.ComboBox10 = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.ComboBox12 = New System.Windows.Forms.ComboBox()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.ComboBox14 = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CheckBox15 = New System.Windows.Forms.CheckBox()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.ComboBox15 = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.InvoiceWithVat = New System.Windows.Forms.CheckBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.ComboBox6 = New GARSATOR.NewItemCombobox()
        Me.ComboBox1 = New GARSATOR.NewItemCombobox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.NewItemCombobox1 = New GARSATOR.NewItemCombobox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.ComboBox11 = New GARSATOR.NewItemCombobox()
        Me.ComboBox9 = New GARSATOR.NewItemCombobox()
        Me.ComboBox7 = New GARSATOR.NewItemCombobox()
        Me.ComboBox8 = New GARSATOR.NewItemCombobox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.CheckBox16 = New System.Windows.Forms.CheckBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TextBox28 = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.NewItemCombobox2 = New GARSATOR.NewItemCombobox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TextBox27 = New System.Windows.Forms.TextBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TextBox32 = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.TextBox31 = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TextBox30 = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.TextBox29 = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.HelperButton1 = New GARSATOR.HelperButton()
        Me.ComboBox13 = New GARSATOR.NewItemCombobox()
        Me.ComboBox2 = New GARSATOR.NewItemCombobox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ErrorProvider2 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.FindByInvNoBtn = New System.Windows.Forms.Button()
        Me.FindByCompNoBtn = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.HelperButton1.SetHelperNoPopup(Me.Label2, False)
        Me.Label2.Name = "Label2"
        '
        'TextBox2
        '
        resources.ApplyResources(Me.TextBox2, "TextBox2")
        Me.TextBox2.Name = "TextBox2"
        '
        'TextBox3
        '
        resources.ApplyResources(Me.TextBox3, "TextBox3")
        Me.TextBox3.Name = "TextBox3"
        '
        'TextBox4
        '
        resources.ApplyResources(Me.TextBox4, "TextBox4")
        Me.TextBox4.Name = "TextBox4"
        '
        'TextBox5
        '
        resources.ApplyResources(Me.TextBox5, "TextBox5")
        Me.TextBox5.Name = "TextBox5"
        '
        'TextBox6
        '
        resources.ApplyResources(Me.TextBox6, "TextBox6")
        Me.TextBox6.Name = "TextBox6"
        '
        'TextBox7
        '
        resources.ApplyResources(Me.TextBox7, "TextBox7")
        Me.TextBox7.Name = "TextBox7"
        '
        'TextBox8
        '
        resources.ApplyResources(Me.TextBox8, "TextBox8")
        Me.TextBox8.Name = "TextBox8"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.HelperButton1.SetHelperNoPopup(Me.Label3, False)
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.HelperButton1.SetHelperNoPopup(Me.Label4, False)
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.HelperButton1.SetHelperNoPopup(Me.Label5, False)
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.HelperButton1.SetHelperNoPopup(Me.Label6, False)
        Me.Label6.Name = "Label6"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.TabStop = False
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.FlatAppearance.BorderSize = 0
        Me.Button3.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button3.Image = My.Resources.Resources.Search32
        Me.Button3.Name = "Button3"
        Me.Button3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button3, resources.GetString("Button3.ToolTip"))
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.TabStop = False
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        '
        'CheckBox2
        '
        resources.ApplyResources(Me.CheckBox2, "CheckBox2")
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.TabStop = False
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.HelperButton1.SetHelperNoPopup(Me.Label7, False)
        Me.Label7.Name = "Label7"
        '
        'TextBox9
        '
        resources.ApplyResources(Me.TextBox9, "TextBox9")
        Me.TextBox9.Name = "TextBox9"
        '
        'TextBox10
        '
        resources.ApplyResources(Me.TextBox10, "TextBox10")
        Me.TextBox10.Name = "TextBox10"
        '
        'TextBox11
        '
        resources.ApplyResources(Me.TextBox11, "TextBox11")
        Me.TextBox11.Name = "TextBox11"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.HelperButton1.SetHelperNoPopup(Me.Label8, False)
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.HelperButton1.SetHelperNoPopup(Me.Label9, False)
        Me.Label9.Name = "Label9"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.HelperButton1.SetHelperNoPopup(Me.Label10, False)
        Me.Label10.Name = "Label10"
        '
        'Button5
        '
        Me.Button5.BackgroundImage = My.Resources.Resources.Map32
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.FlatAppearance.BorderSize = 0
        Me.Button5.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button5.Name = "Button5"
        Me.Button5.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button5, resources.GetString("Button5.ToolTip"))
        '
        'Button6
        '
        Me.Button6.BackgroundImage = My.Resources.Resources.Map32
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.FlatAppearance.BorderSize = 0
        Me.Button6.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button6.Name = "Button6"
        Me.Button6.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button6, resources.GetString("Button6.ToolTip"))
        '
        'Button14
        '
        resources.ApplyResources(Me.Button14, "Button14")
        Me.Button14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button14.FlatAppearance.BorderSize = 0
        Me.Button14.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button14.Image = My.Resources.Resources.BluePin24
        Me.Button14.Name = "Button14"
        Me.Button14.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button14, resources.GetString("Button14.ToolTip"))
        '
        'TextBox23
        '
        Me.TextBox23.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox23, "TextBox23")
        Me.TextBox23.Name = "TextBox23"
        Me.ToolTip1.SetToolTip(Me.TextBox23, resources.GetString("TextBox23.ToolTip"))
        '
        'CheckBox13
        '
        resources.ApplyResources(Me.CheckBox13, "CheckBox13")
        Me.CheckBox13.Name = "CheckBox13"
        Me.ToolTip1.SetToolTip(Me.CheckBox13, resources.GetString("CheckBox13.ToolTip"))
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'Button24
        '
        resources.ApplyResources(Me.Button24, "Button24")
        Me.Button24.BackgroundImage = My.Resources.Resources.Email32
        Me.Button24.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button24.FlatAppearance.BorderSize = 0
        Me.Button24.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button24.Name = "Button24"
        Me.Button24.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button24, resources.GetString("Button24.ToolTip"))
        '
        'Button21
        '
        resources.ApplyResources(Me.Button21, "Button21")
        Me.Button21.BackgroundImage = My.Resources.Resources.Column_Chart_48
        Me.Button21.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button21.FlatAppearance.BorderSize = 0
        Me.Button21.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button21.Name = "Button21"
        Me.Button21.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button21, resources.GetString("Button21.ToolTip"))
        '
        'Button22
        '
        resources.ApplyResources(Me.Button22, "Button22")
        Me.Button22.BackgroundImage = My.Resources.Resources.Email32
        Me.Button22.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button22.FlatAppearance.BorderSize = 0
        Me.Button22.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button22.Name = "Button22"
        Me.Button22.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button22, resources.GetString("Button22.ToolTip"))
        '
        'Button23
        '
        resources.ApplyResources(Me.Button23, "Button23")
        Me.Button23.BackgroundImage = My.Resources.Resources.Email32
        Me.Button23.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button23.FlatAppearance.BorderSize = 0
        Me.Button23.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button23.Name = "Button23"
        Me.Button23.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button23, resources.GetString("Button23.ToolTip"))
        '
        'Button27
        '
        Me.Button27.BackgroundImage = My.Resources.Resources.SMS32
        resources.ApplyResources(Me.Button27, "Button27")
        Me.Button27.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button27.FlatAppearance.BorderSize = 0
        Me.Button27.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button27.Name = "Button27"
        Me.Button27.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button27, resources.GetString("Button27.ToolTip"))
        '
        'Button28
        '
        resources.ApplyResources(Me.Button28, "Button28")
        Me.Button28.BackgroundImage = My.Resources.Resources.SMS32
        Me.Button28.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button28.FlatAppearance.BorderSize = 0
        Me.Button28.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button28.Name = "Button28"
        Me.Button28.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button28, resources.GetString("Button28.ToolTip"))
        '
        'Button7
        '
        resources.ApplyResources(Me.Button7, "Button7")
        Me.Button7.BackgroundImage = My.Resources.Resources.FindWeb48
        Me.Button7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button7.FlatAppearance.BorderSize = 0
        Me.Button7.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button7.Name = "Button7"
        Me.Button7.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button7, resources.GetString("Button7.ToolTip"))
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label50)
        Me.GroupBox1.Controls.Add(Me.Label49)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.ComboBox5)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.TextBox19)
        Me.GroupBox1.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox1.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox1, resources.GetString("GroupBox1.ToolTip"))
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Font = My.MySettings.Default.DefaultFont
        Me.Label50.ForeColor = My.MySettings.Default.InfoColor
        Me.HelperButton1.SetHelperNoPopup(Me.Label50, False)
        Me.Label50.Name = "Label50"
        '
        'Label49
        '
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.Font = My.MySettings.Default.DefaultFont
        Me.Label49.ForeColor = My.MySettings.Default.InfoColor
        Me.HelperButton1.SetHelperNoPopup(Me.Label49, False)
        Me.Label49.Name = "Label49"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Font = My.MySettings.Default.DefaultFont
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label21, False)
        Me.Label21.Name = "Label21"
        '
        'ComboBox5
        '
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComboBox5.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox5, "ComboBox5")
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.NewItemForm = Nothing
        Me.ComboBox5.NewItemString = Nothing
        Me.ComboBox5.NoSelectionString = Nothing
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Font = My.MySettings.Default.DefaultFont
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label20, False)
        Me.Label20.Name = "Label20"
        '
        'TextBox19
        '
        Me.TextBox19.Font = My.MySettings.Default.DefaultFont
        Me.TextBox19.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox19, "TextBox19")
        Me.TextBox19.Name = "TextBox19"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.HelperButton1.SetHelperNoPopup(Me.Label11, False)
        Me.Label11.Name = "Label11"
        '
        'TextBox12
        '
        resources.ApplyResources(Me.TextBox12, "TextBox12")
        Me.TextBox12.Name = "TextBox12"
        '
        'TextBox13
        '
        Me.TextBox13.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox13, "TextBox13")
        Me.TextBox13.Name = "TextBox13"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.HelperButton1.SetHelperNoPopup(Me.Label13, False)
        Me.Label13.Name = "Label13"
        '
        'Button8
        '
        resources.ApplyResources(Me.Button8, "Button8")
        Me.Button8.Name = "Button8"
        Me.Button8.TabStop = False
        '
        'Button9
        '
        resources.ApplyResources(Me.Button9, "Button9")
        Me.Button9.Name = "Button9"
        Me.Button9.TabStop = False
        '
        'Button10
        '
        resources.ApplyResources(Me.Button10, "Button10")
        Me.Button10.Name = "Button10"
        Me.Button10.TabStop = False
        '
        'CheckBox3
        '
        resources.ApplyResources(Me.CheckBox3, "CheckBox3")
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        resources.ApplyResources(Me.CheckBox4, "CheckBox4")
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        resources.ApplyResources(Me.CheckBox5, "CheckBox5")
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'Button11
        '
        resources.ApplyResources(Me.Button11, "Button11")
        Me.Button11.Name = "Button11"
        Me.Button11.TabStop = False
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.HelperButton1.SetHelperNoPopup(Me.Label14, False)
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.HelperButton1.SetHelperNoPopup(Me.Label15, False)
        Me.Label15.Name = "Label15"
        '
        'TextBox15
        '
        resources.ApplyResources(Me.TextBox15, "TextBox15")
        Me.TextBox15.Name = "TextBox15"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.HelperButton1.SetHelperNoPopup(Me.Label16, False)
        Me.Label16.Name = "Label16"
        '
        'TextBox16
        '
        resources.ApplyResources(Me.TextBox16, "TextBox16")
        Me.TextBox16.Name = "TextBox16"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.HelperButton1.SetHelperNoPopup(Me.Label17, False)
        Me.Label17.Name = "Label17"
        '
        'TextBox17
        '
        resources.ApplyResources(Me.TextBox17, "TextBox17")
        Me.TextBox17.Name = "TextBox17"
        '
        'TextBox18
        '
        resources.ApplyResources(Me.TextBox18, "TextBox18")
        Me.TextBox18.Name = "TextBox18"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.HelperButton1.SetHelperNoPopup(Me.Label18, False)
        Me.Label18.Name = "Label18"
        '
        'CheckBox7
        '
        resources.ApplyResources(Me.CheckBox7, "CheckBox7")
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.HelperButton1.SetHelperNoPopup(Me.Label19, False)
        Me.Label19.Name = "Label19"
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox3, "ComboBox3")
        Me.ComboBox3.Name = "ComboBox3"
        '
        'Button12
        '
        resources.ApplyResources(Me.Button12, "Button12")
        Me.Button12.Name = "Button12"
        Me.Button12.TabStop = False
        Me.Button12.UseVisualStyleBackColor = True
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox4, "ComboBox4")
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.TabStop = False
        '
        'CheckBox6
        '
        resources.ApplyResources(Me.CheckBox6, "CheckBox6")
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.HelperButton1.SetHelperNoPopup(Me.Label22, False)
        Me.Label22.Name = "Label22"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.HelperButton1.SetHelperNoPopup(Me.Label23, False)
        Me.Label23.Name = "Label23"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.HelperButton1.SetHelperNoPopup(Me.Label24, False)
        Me.Label24.Name = "Label24"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.HelperButton1.SetHelperNoPopup(Me.Label25, False)
        Me.Label25.Name = "Label25"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.HelperButton1.SetHelperNoPopup(Me.Label26, False)
        Me.Label26.Name = "Label26"
        '
        'TextBox20
        '
        resources.ApplyResources(Me.TextBox20, "TextBox20")
        Me.TextBox20.Name = "TextBox20"
        '
        'CheckBox8
        '
        resources.ApplyResources(Me.CheckBox8, "CheckBox8")
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'CheckBox9
        '
        resources.ApplyResources(Me.CheckBox9, "CheckBox9")
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label27, False)
        Me.Label27.Name = "Label27"
        '
        'Button13
        '
        resources.ApplyResources(Me.Button13, "Button13")
        Me.Button13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button13.FlatAppearance.BorderSize = 0
        Me.Button13.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button13.Image = My.Resources.Resources.Search32
        Me.Button13.Name = "Button13"
        Me.Button13.TabStop = False
        '
        'TextBox21
        '
        Me.TextBox21.Font = My.MySettings.Default.DefaultFont
        Me.TextBox21.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox21, "TextBox21")
        Me.TextBox21.Name = "TextBox21"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.Button13)
        Me.GroupBox2.Controls.Add(Me.TextBox21)
        Me.GroupBox2.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox2.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'CheckBox10
        '
        resources.ApplyResources(Me.CheckBox10, "CheckBox10")
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'Button15
        '
        resources.ApplyResources(Me.Button15, "Button15")
        Me.Button15.Name = "Button15"
        Me.Button15.TabStop = False
        '
        'Label46
        '
        resources.ApplyResources(Me.Label46, "Label46")
        Me.HelperButton1.SetHelperNoPopup(Me.Label46, False)
        Me.Label46.Name = "Label46"
        '
        'ComboBox10
        '
        Me.ComboBox10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox10.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox10, "ComboBox10")
        Me.ComboBox10.Name = "ComboBox10"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.HelperButton1.SetHelperNoPopup(Me.Label28, False)
        Me.Label28.Name = "Label28"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Button16
        '
        resources.ApplyResources(Me.Button16, "Button16")
        Me.Button16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button16.Name = "Button16"
        Me.Button16.TabStop = False
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button17
        '
        resources.ApplyResources(Me.Button17, "Button17")
        Me.Button17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button17.Name = "Button17"
        Me.Button17.TabStop = False
        Me.Button17.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Button25)
        Me.GroupBox3.Controls.Add(Me.PictureBox1)
        Me.GroupBox3.Controls.Add(Me.Button17)
        Me.GroupBox3.Controls.Add(Me.Button16)
        Me.GroupBox3.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox3.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Button25
        '
        resources.ApplyResources(Me.Button25, "Button25")
        Me.Button25.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button25.FlatAppearance.BorderSize = 0
        Me.Button25.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button25.Name = "Button25"
        Me.Button25.TabStop = False
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.HelperButton1.SetHelperNoPopup(Me.Label29, False)
        Me.Label29.Name = "Label29"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.HelperButton1.SetHelperNoPopup(Me.Label30, False)
        Me.Label30.Name = "Label30"
        '
        'ComboBox12
        '
        Me.ComboBox12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox12.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox12, "ComboBox12")
        Me.ComboBox12.Name = "ComboBox12"
        '
        'TextBox22
        '
        resources.ApplyResources(Me.TextBox22, "TextBox22")
        Me.TextBox22.Name = "TextBox22"
        '
        'CheckBox11
        '
        resources.ApplyResources(Me.CheckBox11, "CheckBox11")
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'CheckBox12
        '
        resources.ApplyResources(Me.CheckBox12, "CheckBox12")
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'ComboBox14
        '
        Me.ComboBox14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox14.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox14, "ComboBox14")
        Me.ComboBox14.Name = "ComboBox14"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.HelperButton1.SetHelperNoPopup(Me.Label31, False)
        Me.Label31.Name = "Label31"
        '
        'TextBox14
        '
        Me.TextBox14.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox14, "TextBox14")
        Me.TextBox14.Font = My.MySettings.Default.DefaultFont
        Me.TextBox14.Name = "TextBox14"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CheckBox15)
        Me.GroupBox4.Controls.Add(Me.TextBox23)
        Me.GroupBox4.Controls.Add(Me.Button24)
        Me.GroupBox4.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox4.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'CheckBox15
        '
        resources.ApplyResources(Me.CheckBox15, "CheckBox15")
        Me.CheckBox15.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'Button19
        '
        resources.ApplyResources(Me.Button19, "Button19")
        Me.Button19.Name = "Button19"
        Me.Button19.TabStop = False
        Me.Button19.UseVisualStyleBackColor = True
        '
        'ComboBox15
        '
        Me.ComboBox15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox15.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox15, "ComboBox15")
        Me.ComboBox15.Name = "ComboBox15"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.HelperButton1.SetHelperNoPopup(Me.Label32, False)
        Me.Label32.Name = "Label32"
        '
        'Button20
        '
        resources.ApplyResources(Me.Button20, "Button20")
        Me.Button20.Name = "Button20"
        Me.Button20.TabStop = False
        Me.Button20.UseVisualStyleBackColor = True
        '
        'CheckBox14
        '
        resources.ApplyResources(Me.CheckBox14, "CheckBox14")
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'Button26
        '
        resources.ApplyResources(Me.Button26, "Button26")
        Me.Button26.Name = "Button26"
        Me.Button26.TabStop = False
        Me.Button26.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage2)
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        resources.ApplyResources(Me.TabControl2, "TabControl2")
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.InvoiceWithVat)
        Me.TabPage4.Controls.Add(Me.LinkLabel1)
        Me.TabPage4.Controls.Add(Me.GroupBox4)
        Me.TabPage4.Controls.Add(Me.GroupBox5)
        Me.TabPage4.Controls.Add(Me.CheckBox3)
        Me.TabPage4.Controls.Add(Me.CheckBox4)
        Me.TabPage4.Controls.Add(Me.CheckBox5)
        Me.TabPage4.Controls.Add(Me.CheckBox11)
        Me.TabPage4.Controls.Add(Me.CheckBox13)
        Me.TabPage4.Controls.Add(Me.CheckBox7)
        Me.TabPage4.Controls.Add(Me.ComboBox3)
        Me.TabPage4.Controls.Add(Me.Label19)
        Me.TabPage4.Controls.Add(Me.GroupBox2)
        Me.TabPage4.Controls.Add(Me.ComboBox6)
        Me.TabPage4.Controls.Add(Me.Label22)
        Me.TabPage4.Controls.Add(Me.Label7)
        Me.TabPage4.Controls.Add(Me.ComboBox1)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'InvoiceWithVat
        '
        resources.ApplyResources(Me.InvoiceWithVat, "InvoiceWithVat")
        Me.InvoiceWithVat.Name = "InvoiceWithVat"
        Me.InvoiceWithVat.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        resources.ApplyResources(Me.LinkLabel1, "LinkLabel1")
        Me.HelperButton1.SetHelperNoPopup(Me.LinkLabel1, False)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.TabStop = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TextBox14)
        Me.GroupBox5.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox5.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'ComboBox6
        '
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox6, "ComboBox6")
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.NewItemForm = Nothing
        Me.ComboBox6.NewItemString = Nothing
        Me.ComboBox6.NoSelectionString = Nothing
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.NewItemForm = Nothing
        Me.ComboBox1.NewItemString = Nothing
        Me.ComboBox1.NoSelectionString = Nothing
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.NewItemCombobox1)
        Me.TabPage3.Controls.Add(Me.Label39)
        Me.TabPage3.Controls.Add(Me.TextBox24)
        Me.TabPage3.Controls.Add(Me.Label34)
        Me.TabPage3.Controls.Add(Me.CheckBox10)
        Me.TabPage3.Controls.Add(Me.CheckBox6)
        Me.TabPage3.Controls.Add(Me.CheckBox12)
        Me.TabPage3.Controls.Add(Me.Label28)
        Me.TabPage3.Controls.Add(Me.Label23)
        Me.TabPage3.Controls.Add(Me.Label24)
        Me.TabPage3.Controls.Add(Me.Label25)
        Me.TabPage3.Controls.Add(Me.Button10)
        Me.TabPage3.Controls.Add(Me.ComboBox11)
        Me.TabPage3.Controls.Add(Me.ComboBox9)
        Me.TabPage3.Controls.Add(Me.ComboBox7)
        Me.TabPage3.Controls.Add(Me.ComboBox8)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'NewItemCombobox1
        '
        Me.NewItemCombobox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NewItemCombobox1.FormattingEnabled = True
        resources.ApplyResources(Me.NewItemCombobox1, "NewItemCombobox1")
        Me.NewItemCombobox1.Name = "NewItemCombobox1"
        Me.NewItemCombobox1.NewItemForm = Nothing
        Me.NewItemCombobox1.NewItemString = Nothing
        Me.NewItemCombobox1.NoSelectionString = Nothing
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.HelperButton1.SetHelperNoPopup(Me.Label39, False)
        Me.Label39.Name = "Label39"
        '
        'TextBox24
        '
        resources.ApplyResources(Me.TextBox24, "TextBox24")
        Me.TextBox24.Name = "TextBox24"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.HelperButton1.SetHelperNoPopup(Me.Label34, False)
        Me.Label34.Name = "Label34"
        '
        'ComboBox11
        '
        Me.ComboBox11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox11.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox11, "ComboBox11")
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.NewItemForm = Nothing
        Me.ComboBox11.NewItemString = Nothing
        Me.ComboBox11.NoSelectionString = Nothing
        '
        'ComboBox9
        '
        Me.ComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox9.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox9, "ComboBox9")
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.NewItemForm = Nothing
        Me.ComboBox9.NewItemString = Nothing
        Me.ComboBox9.NoSelectionString = Nothing
        '
        'ComboBox7
        '
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox7, "ComboBox7")
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.NewItemForm = Nothing
        Me.ComboBox7.NewItemString = Nothing
        Me.ComboBox7.NoSelectionString = Nothing
        '
        'ComboBox8
        '
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox8, "ComboBox8")
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.NewItemForm = Nothing
        Me.ComboBox8.NewItemString = Nothing
        Me.ComboBox8.NoSelectionString = Nothing
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CheckBox16)
        Me.TabPage2.Controls.Add(Me.Label40)
        Me.TabPage2.Controls.Add(Me.TextBox28)
        Me.TabPage2.Controls.Add(Me.Label36)
        Me.TabPage2.Controls.Add(Me.TextBox25)
        Me.TabPage2.Controls.Add(Me.CheckBox14)
        Me.TabPage2.Controls.Add(Me.Label35)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'CheckBox16
        '
        resources.ApplyResources(Me.CheckBox16, "CheckBox16")
        Me.CheckBox16.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.UseVisualStyleBackColor = True
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.HelperButton1.SetHelperNoPopup(Me.Label40, False)
        Me.Label40.Name = "Label40"
        '
        'TextBox28
        '
        resources.ApplyResources(Me.TextBox28, "TextBox28")
        Me.TextBox28.Name = "TextBox28"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.ForeColor = My.MySettings.Default.InfoColor
        Me.HelperButton1.SetHelperNoPopup(Me.Label36, True)
        Me.Label36.Name = "Label36"
        '
        'TextBox25
        '
        resources.ApplyResources(Me.TextBox25, "TextBox25")
        Me.TextBox25.Name = "TextBox25"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.HelperButton1.SetHelperNoPopup(Me.Label35, False)
        Me.Label35.Name = "Label35"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.NewItemCombobox2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.TextBox26)
        Me.TabPage1.Controls.Add(Me.Label38)
        Me.TabPage1.Controls.Add(Me.Label33)
        Me.TabPage1.Controls.Add(Me.ComboBox15)
        Me.TabPage1.Controls.Add(Me.Button26)
        Me.TabPage1.Controls.Add(Me.Label32)
        Me.TabPage1.Controls.Add(Me.Button12)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.ComboBox12)
        Me.TabPage1.Controls.Add(Me.Label30)
        Me.TabPage1.Controls.Add(Me.TextBox22)
        Me.TabPage1.Controls.Add(Me.ComboBox4)
        Me.TabPage1.Controls.Add(Me.CheckBox9)
        Me.TabPage1.Controls.Add(Me.TextBox10)
        Me.TabPage1.Controls.Add(Me.CheckBox8)
        Me.TabPage1.Controls.Add(Me.Label29)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.TextBox18)
        Me.TabPage1.Controls.Add(Me.Label18)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'NewItemCombobox2
        '
        Me.NewItemCombobox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NewItemCombobox2.FormattingEnabled = True
        resources.ApplyResources(Me.NewItemCombobox2, "NewItemCombobox2")
        Me.NewItemCombobox2.Name = "NewItemCombobox2"
        Me.NewItemCombobox2.NewItemForm = Nothing
        Me.NewItemCombobox2.NewItemString = Nothing
        Me.NewItemCombobox2.NoSelectionString = Nothing
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.HelperButton1.SetHelperNoPopup(Me.Label1, False)
        Me.Label1.Name = "Label1"
        '
        'TextBox26
        '
        resources.ApplyResources(Me.TextBox26, "TextBox26")
        Me.TextBox26.Name = "TextBox26"
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.HelperButton1.SetHelperNoPopup(Me.Label38, False)
        Me.Label38.Name = "Label38"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.HelperButton1.SetHelperNoPopup(Me.Label33, False)
        Me.Label33.Name = "Label33"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.Transparent
        Me.TabPage5.Controls.Add(Me.TextBox27)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TextBox27
        '
        Me.TextBox27.AcceptsReturn = True
        Me.TextBox27.AcceptsTab = True
        resources.ApplyResources(Me.TextBox27, "TextBox27")
        Me.TextBox27.Name = "TextBox27"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.GroupBox6)
        Me.TabPage6.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.TabPage6, "TabPage6")
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label48)
        Me.GroupBox6.Controls.Add(Me.Label47)
        Me.GroupBox6.Controls.Add(Me.TextBox32)
        Me.GroupBox6.Controls.Add(Me.Label45)
        Me.GroupBox6.Controls.Add(Me.TextBox31)
        Me.GroupBox6.Controls.Add(Me.Label44)
        Me.GroupBox6.Controls.Add(Me.TextBox30)
        Me.GroupBox6.Controls.Add(Me.Label43)
        Me.GroupBox6.Controls.Add(Me.TextBox29)
        Me.GroupBox6.Controls.Add(Me.Label42)
        Me.GroupBox6.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox6.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Font = My.MySettings.Default.DefaultFont
        Me.Label48.ForeColor = My.MySettings.Default.InfoColor
        Me.HelperButton1.SetHelperNoPopup(Me.Label48, False)
        Me.Label48.Name = "Label48"
        '
        'Label47
        '
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Font = My.MySettings.Default.DefaultFont
        Me.Label47.ForeColor = My.MySettings.Default.InfoColor
        Me.HelperButton1.SetHelperNoPopup(Me.Label47, False)
        Me.Label47.Name = "Label47"
        '
        'TextBox32
        '
        Me.TextBox32.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox32, "TextBox32")
        Me.TextBox32.Name = "TextBox32"
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label45, False)
        Me.Label45.Name = "Label45"
        '
        'TextBox31
        '
        Me.TextBox31.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox31, "TextBox31")
        Me.TextBox31.Name = "TextBox31"
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label44, False)
        Me.Label44.Name = "Label44"
        '
        'TextBox30
        '
        Me.TextBox30.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox30, "TextBox30")
        Me.TextBox30.Name = "TextBox30"
        '
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label43, False)
        Me.Label43.Name = "Label43"
        '
        'TextBox29
        '
        Me.TextBox29.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox29, "TextBox29")
        Me.TextBox29.Name = "TextBox29"
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label42, False)
        Me.Label42.Name = "Label42"
        '
        'Button18
        '
        resources.ApplyResources(Me.Button18, "Button18")
        Me.Button18.Name = "Button18"
        Me.Button18.TabStop = False
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.HelperButton1.SetHelperNoPopup(Me.Label12, False)
        Me.Label12.Name = "Label12"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.HelperButton1.SetHelperNoPopup(Me.Label37, False)
        Me.Label37.Name = "Label37"
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.HelperButton1.SetHelperNoPopup(Me.Label41, False)
        Me.Label41.Name = "Label41"
        '
        'HelperButton1
        '
        Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.HelperButton1, "HelperButton1")
        Me.HelperButton1.Name = "HelperButton1"
        Me.HelperButton1.UseVisualStyleBackColor = True
        '
        'ComboBox13
        '
        Me.ComboBox13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox13.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox13, "ComboBox13")
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.NewItemForm = Nothing
        Me.ComboBox13.NewItemString = Nothing
        Me.ComboBox13.NoSelectionString = Nothing
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox2, "ComboBox2")
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.NewItemForm = Nothing
        Me.ComboBox2.NewItemString = Nothing
        Me.ComboBox2.NoSelectionString = Nothing
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider1.ContainerControl = Me
        '
        'ErrorProvider2
        '
        Me.ErrorProvider2.ContainerControl = Me
        resources.ApplyResources(Me.ErrorProvider2, "ErrorProvider2")
        '
        'FindByInvNoBtn
        '
        resources.ApplyResources(Me.FindByInvNoBtn, "FindByInvNoBtn")
        Me.FindByInvNoBtn.Name = "FindByInvNoBtn"
        Me.FindByInvNoBtn.UseVisualStyleBackColor = True
        '
        'FindByCompNoBtn
        '
        resources.ApplyResources(Me.FindByCompNoBtn, "FindByCompNoBtn")
        Me.FindByCompNoBtn.Name = "FindByCompNoBtn"
        Me.FindByCompNoBtn.UseVisualStyleBackColor = True
        '
        'CustomerForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.FindByCompNoBtn)
        Me.Controls.Add(Me.FindByInvNoBtn)
        Me.Controls.Add(Me.Label41)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button19)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TextBox13)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.Button20)
        Me.Controls.Add(Me.ComboBox14)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.ComboBox13)
        Me.Controls.Add(Me.Label46)
        Me.Controls.Add(Me.ComboBox10)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.TextBox20)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.TextBox17)
        Me.Controls.Add(Me.TextBox16)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.TextBox15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.TextBox12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TextBox11)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button22)
        Me.Controls.Add(Me.Button23)
        Me.Controls.Add(Me.Button21)
        Me.Controls.Add(Me.Button27)
        Me.Controls.Add(Me.Button28)
        Me.Font = My.MySettings.Default.DefaultFont
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "CustomerForm"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
