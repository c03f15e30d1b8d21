Partial Class SetupForm
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetupForm))
        Me.GroupBox44.Controls.Add(Me.Label191)
        Me.GroupBox44.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox44.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox44, "GroupBox44")
        Me.GroupBox44.Name = "GroupBox44"
        Me.GroupBox44.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label1, False)
        Me.Label1.Name = "Label1"
        '
        'CheckBox51
        '
        resources.ApplyResources(Me.CheckBox51, "CheckBox51")
        Me.CheckBox51.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox51.Name = "CheckBox51"
        Me.CheckBox51.UseVisualStyleBackColor = True
        '
        'Label192
        '
        resources.ApplyResources(Me.Label192, "Label192")
        Me.Label192.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label192, False)
        Me.Label192.Name = "Label192"
        '
        'TextBox140
        '
        Me.TextBox140.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox140, "TextBox140")
        Me.TextBox140.Name = "TextBox140"
        '
        'Label191
        '
        resources.ApplyResources(Me.Label191, "Label191")
        Me.Label191.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label191, False)
        Me.Label191.Name = "Label191"
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.Button87)
        Me.GroupBox19.Controls.Add(Me.Button47)
        Me.GroupBox19.Controls.Add(Me.Button17)
        Me.GroupBox19.Controls.Add(Me.Button59)
        Me.GroupBox19.Controls.Add(Me.Button45)
        Me.GroupBox19.Controls.Add(Me.Button19)
        Me.GroupBox19.Controls.Add(Me.Button39)
        Me.GroupBox19.Controls.Add(Me.Button24)
        Me.GroupBox19.Controls.Add(Me.Button38)
        Me.GroupBox19.Controls.Add(Me.Button33)
        Me.GroupBox19.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox19.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox19, "GroupBox19")
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.TabStop = False
        '
        'Button87
        '
        Me.Button87.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button87, "Button87")
        Me.Button87.Name = "Button87"
        Me.Button87.TabStop = False
        Me.Button87.UseVisualStyleBackColor = True
        '
        'Button47
        '
        Me.Button47.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button47, "Button47")
        Me.Button47.Name = "Button47"
        Me.Button47.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button17, "Button17")
        Me.Button17.Name = "Button17"
        Me.Button17.TabStop = False
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button59
        '
        Me.Button59.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button59, "Button59")
        Me.Button59.Name = "Button59"
        Me.Button59.UseVisualStyleBackColor = True
        '
        'Button45
        '
        Me.Button45.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button45, "Button45")
        Me.Button45.Name = "Button45"
        Me.Button45.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button19, "Button19")
        Me.Button19.Name = "Button19"
        Me.Button19.TabStop = False
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Button39
        '
        Me.Button39.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button39, "Button39")
        Me.Button39.Name = "Button39"
        Me.Button39.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button24, "Button24")
        Me.Button24.Name = "Button24"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'Button38
        '
        Me.Button38.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button38, "Button38")
        Me.Button38.Name = "Button38"
        Me.Button38.UseVisualStyleBackColor = True
        '
        'Button33
        '
        Me.Button33.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button33, "Button33")
        Me.Button33.Name = "Button33"
        Me.Button33.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Label46)
        Me.GroupBox11.Controls.Add(Me.TextBox146)
        Me.GroupBox11.Controls.Add(Me.Button61)
        Me.GroupBox11.Controls.Add(Me.Label201)
        Me.GroupBox11.Controls.Add(Me.TextBox39)
        Me.GroupBox11.Controls.Add(Me.Label45)
        Me.GroupBox11.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox11.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox11, "GroupBox11")
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.TabStop = False
        '
        'Label46
        '
        Me.Label46.Font = My.MySettings.Default.DefaultFont
        Me.Label46.ForeColor = My.MySettings.Default.InfoColor
        Me.HelperButton1.SetHelperNoPopup(Me.Label46, False)
        resources.ApplyResources(Me.Label46, "Label46")
        Me.Label46.Name = "Label46"
        '
        'TextBox146
        '
        Me.TextBox146.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox146, "TextBox146")
        Me.TextBox146.Name = "TextBox146"
        '
        'Button61
        '
        Me.Button61.Font = My.MySettings.Default.DefaultFont
        Me.Button61.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button61, "Button61")
        Me.Button61.Name = "Button61"
        Me.Button61.UseVisualStyleBackColor = True
        '
        'Label201
        '
        resources.ApplyResources(Me.Label201, "Label201")
        Me.Label201.Font = My.MySettings.Default.DefaultFont
        Me.Label201.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label201, False)
        Me.Label201.Name = "Label201"
        '
        'TextBox39
        '
        Me.TextBox39.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox39, "TextBox39")
        Me.TextBox39.Name = "TextBox39"
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Font = My.MySettings.Default.DefaultFont
        Me.Label45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label45, False)
        Me.Label45.Name = "Label45"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label144)
        Me.GroupBox1.Controls.Add(Me.TextBox106)
        Me.GroupBox1.Controls.Add(Me.TextBox97)
        Me.GroupBox1.Controls.Add(Me.Label133)
        Me.GroupBox1.Controls.Add(Me.TextBox71)
        Me.GroupBox1.Controls.Add(Me.Label92)
        Me.GroupBox1.Controls.Add(Me.TextBox46)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label53)
        Me.GroupBox1.Controls.Add(Me.TextBox16)
        Me.GroupBox1.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox1.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label144
        '
        resources.ApplyResources(Me.Label144, "Label144")
        Me.Label144.Font = My.MySettings.Default.DefaultFont
        Me.Label144.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label144, False)
        Me.Label144.Name = "Label144"
        '
        'TextBox106
        '
        Me.TextBox106.Font = My.MySettings.Default.DefaultFont
        Me.TextBox106.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox106, "TextBox106")
        Me.TextBox106.Name = "TextBox106"
        Me.TextBox106.UseSystemPasswordChar = True
        '
        'TextBox97
        '
        Me.TextBox97.Font = My.MySettings.Default.DefaultFont
        Me.TextBox97.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox97, "TextBox97")
        Me.TextBox97.Name = "TextBox97"
        Me.TextBox97.UseSystemPasswordChar = True
        '
        'Label133
        '
        resources.ApplyResources(Me.Label133, "Label133")
        Me.Label133.Font = My.MySettings.Default.DefaultFont
        Me.Label133.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label133, False)
        Me.Label133.Name = "Label133"
        '
        'TextBox71
        '
        Me.TextBox71.Font = My.MySettings.Default.DefaultFont
        Me.TextBox71.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox71, "TextBox71")
        Me.TextBox71.Name = "TextBox71"
        Me.TextBox71.UseSystemPasswordChar = True
        '
        'Label92
        '
        resources.ApplyResources(Me.Label92, "Label92")
        Me.Label92.Font = My.MySettings.Default.DefaultFont
        Me.Label92.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label92, False)
        Me.Label92.Name = "Label92"
        '
        'TextBox46
        '
        Me.TextBox46.Font = My.MySettings.Default.DefaultFont
        Me.TextBox46.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox46, "TextBox46")
        Me.TextBox46.Name = "TextBox46"
        Me.TextBox46.UseSystemPasswordChar = True
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Font = My.MySettings.Default.DefaultFont
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label19, False)
        Me.Label19.Name = "Label19"
        '
        'Label53
        '
        resources.ApplyResources(Me.Label53, "Label53")
        Me.Label53.Font = My.MySettings.Default.DefaultFont
        Me.Label53.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label53, False)
        Me.Label53.Name = "Label53"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CheckBox50)
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.TabControl2)
        Me.TabPage2.Controls.Add(Me.Button25)
        Me.TabPage2.Controls.Add(Me.Button48)
        Me.TabPage2.Controls.Add(Me.ComboBox6)
        Me.TabPage2.Controls.Add(Me.Label41)
        Me.TabPage2.Controls.Add(Me.ComboBox11)
        Me.TabPage2.Controls.Add(Me.Label68)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'CheckBox50
        '
        resources.ApplyResources(Me.CheckBox50, "CheckBox50")
        Me.CheckBox50.Name = "CheckBox50"
        Me.CheckBox50.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.ComboBox42)
        Me.GroupBox7.Controls.Add(Me.Label210)
        Me.GroupBox7.Controls.Add(Me.ComboBox41)
        Me.GroupBox7.Controls.Add(Me.Label209)
        Me.GroupBox7.Controls.Add(Me.ComboBox40)
        Me.GroupBox7.Controls.Add(Me.Label208)
        Me.GroupBox7.Controls.Add(Me.ComboBox1)
        Me.GroupBox7.Controls.Add(Me.ComboBox31)
        Me.GroupBox7.Controls.Add(Me.ComboBox4)
        Me.GroupBox7.Controls.Add(Me.Label145)
        Me.GroupBox7.Controls.Add(Me.Label15)
        Me.GroupBox7.Controls.Add(Me.ComboBox3)
        Me.GroupBox7.Controls.Add(Me.ComboBox21)
        Me.GroupBox7.Controls.Add(Me.ComboBox2)
        Me.GroupBox7.Controls.Add(Me.Label100)
        Me.GroupBox7.Controls.Add(Me.Label5)
        Me.GroupBox7.Controls.Add(Me.ComboBox20)
        Me.GroupBox7.Controls.Add(Me.Label4)
        Me.GroupBox7.Controls.Add(Me.Label99)
        Me.GroupBox7.Controls.Add(Me.Label3)
        Me.GroupBox7.Controls.Add(Me.ComboBox5)
        Me.GroupBox7.Controls.Add(Me.Label20)
        Me.GroupBox7.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox7.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'ComboBox42
        '
        Me.ComboBox42.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox42.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox42.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox42, "ComboBox42")
        Me.ComboBox42.Name = "ComboBox42"
        '
        'Label210
        '
        resources.ApplyResources(Me.Label210, "Label210")
        Me.Label210.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label210, False)
        Me.Label210.Name = "Label210"
        '
        'ComboBox41
        '
        Me.ComboBox41.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox41.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox41.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox41, "ComboBox41")
        Me.ComboBox41.Name = "ComboBox41"
        '
        'Label209
        '
        resources.ApplyResources(Me.Label209, "Label209")
        Me.Label209.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label209, False)
        Me.Label209.Name = "Label209"
        '
        'ComboBox40
        '
        Me.ComboBox40.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox40.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox40.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox40, "ComboBox40")
        Me.ComboBox40.Name = "ComboBox40"
        '
        'Label208
        '
        resources.ApplyResources(Me.Label208, "Label208")
        Me.Label208.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label208, False)
        Me.Label208.Name = "Label208"
        '
        'ComboBox31
        '
        Me.ComboBox31.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox31.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox31.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox31, "ComboBox31")
        Me.ComboBox31.Name = "ComboBox31"
        '
        'Label145
        '
        resources.ApplyResources(Me.Label145, "Label145")
        Me.Label145.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label145, False)
        Me.Label145.Name = "Label145"
        '
        'ComboBox21
        '
        Me.ComboBox21.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox21.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox21.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox21, "ComboBox21")
        Me.ComboBox21.Name = "ComboBox21"
        '
        'Label100
        '
        resources.ApplyResources(Me.Label100, "Label100")
        Me.Label100.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label100, False)
        Me.Label100.Name = "Label100"
        '
        'ComboBox20
        '
        Me.ComboBox20.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox20.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox20.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox20, "ComboBox20")
        Me.ComboBox20.Name = "ComboBox20"
        '
        'Label99
        '
        resources.ApplyResources(Me.Label99, "Label99")
        Me.Label99.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label99, False)
        Me.Label99.Name = "Label99"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage9)
        Me.TabControl2.Controls.Add(Me.TabPage10)
        Me.TabControl2.Controls.Add(Me.TabPage12)
        Me.TabControl2.Controls.Add(Me.TabPage13)
        Me.TabControl2.Controls.Add(Me.TabPage15)
        Me.TabControl2.Controls.Add(Me.TabPage17)
        resources.ApplyResources(Me.TabControl2, "TabControl2")
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.GroupBox12)
        Me.TabPage7.Controls.Add(Me.GroupBox5)
        Me.TabPage7.Controls.Add(Me.GroupBox2)
        Me.TabPage7.Controls.Add(Me.GroupBox4)
        resources.ApplyResources(Me.TabPage7, "TabPage7")
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.ComboBox33)
        Me.GroupBox12.Controls.Add(Me.TextBox122)
        Me.GroupBox12.Controls.Add(Me.Label165)
        Me.GroupBox12.Controls.Add(Me.Label166)
        Me.GroupBox12.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox12.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox12, "GroupBox12")
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.TabStop = False
        '
        'ComboBox33
        '
        Me.ComboBox33.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox33.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox33.FormattingEnabled = True
        Me.ComboBox33.Items.AddRange(New Object() {resources.GetString("ComboBox33.Items"), resources.GetString("ComboBox33.Items1")})
        resources.ApplyResources(Me.ComboBox33, "ComboBox33")
        Me.ComboBox33.Name = "ComboBox33"
        '
        'TextBox122
        '
        Me.TextBox122.Font = My.MySettings.Default.DefaultFont
        Me.TextBox122.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox122, "TextBox122")
        Me.TextBox122.Name = "TextBox122"
        '
        'Label165
        '
        resources.ApplyResources(Me.Label165, "Label165")
        Me.Label165.Font = My.MySettings.Default.DefaultFont
        Me.Label165.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label165, False)
        Me.Label165.Name = "Label165"
        '
        'Label166
        '
        resources.ApplyResources(Me.Label166, "Label166")
        Me.Label166.Font = My.MySettings.Default.DefaultFont
        Me.Label166.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label166, False)
        Me.Label166.Name = "Label166"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Button42)
        Me.GroupBox5.Controls.Add(Me.Label185)
        Me.GroupBox5.Controls.Add(Me.Label184)
        Me.GroupBox5.Controls.Add(Me.Label180)
        Me.GroupBox5.Controls.Add(Me.TextBox135)
        Me.GroupBox5.Controls.Add(Me.Label179)
        Me.GroupBox5.Controls.Add(Me.TextBox134)
        Me.GroupBox5.Controls.Add(Me.Label178)
        Me.GroupBox5.Controls.Add(Me.TextBox133)
        Me.GroupBox5.Controls.Add(Me.Label177)
        Me.GroupBox5.Controls.Add(Me.TextBox132)
        Me.GroupBox5.Controls.Add(Me.Label164)
        Me.GroupBox5.Controls.Add(Me.TextBox120)
        Me.GroupBox5.Controls.Add(Me.Label160)
        Me.GroupBox5.Controls.Add(Me.TextBox116)
        Me.GroupBox5.Controls.Add(Me.Button37)
        Me.GroupBox5.Controls.Add(Me.Label131)
        Me.GroupBox5.Controls.Add(Me.TextBox96)
        Me.GroupBox5.Controls.Add(Me.Label130)
        Me.GroupBox5.Controls.Add(Me.TextBox95)
        Me.GroupBox5.Controls.Add(Me.Label129)
        Me.GroupBox5.Controls.Add(Me.TextBox94)
        Me.GroupBox5.Controls.Add(Me.CheckBox25)
        Me.GroupBox5.Controls.Add(Me.Label71)
        Me.GroupBox5.Controls.Add(Me.Label72)
        Me.GroupBox5.Controls.Add(Me.Label73)
        Me.GroupBox5.Controls.Add(Me.Label74)
        Me.GroupBox5.Controls.Add(Me.Label75)
        Me.GroupBox5.Controls.Add(Me.Label76)
        Me.GroupBox5.Controls.Add(Me.Label77)
        Me.GroupBox5.Controls.Add(Me.TextBox56)
        Me.GroupBox5.Controls.Add(Me.TextBox57)
        Me.GroupBox5.Controls.Add(Me.ComboBox13)
        Me.GroupBox5.Controls.Add(Me.ComboBox14)
        Me.GroupBox5.Controls.Add(Me.ComboBox15)
        Me.GroupBox5.Controls.Add(Me.TextBox58)
        Me.GroupBox5.Controls.Add(Me.TextBox59)
        Me.GroupBox5.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox5.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'Button42
        '
        Me.Button42.Font = My.MySettings.Default.DefaultFont
        Me.Button42.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button42, "Button42")
        Me.Button42.Name = "Button42"
        Me.Button42.UseVisualStyleBackColor = True
        '
        'Label185
        '
        resources.ApplyResources(Me.Label185, "Label185")
        Me.Label185.Font = My.MySettings.Default.DefaultFont
        Me.Label185.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label185, False)
        Me.Label185.Name = "Label185"
        '
        'Label184
        '
        resources.ApplyResources(Me.Label184, "Label184")
        Me.Label184.Font = My.MySettings.Default.DefaultFont
        Me.Label184.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label184, False)
        Me.Label184.Name = "Label184"
        '
        'Label180
        '
        resources.ApplyResources(Me.Label180, "Label180")
        Me.Label180.Font = My.MySettings.Default.DefaultFont
        Me.Label180.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label180, False)
        Me.Label180.Name = "Label180"
        '
        'TextBox135
        '
        Me.TextBox135.Font = My.MySettings.Default.DefaultFont
        Me.TextBox135.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox135, "TextBox135")
        Me.TextBox135.Name = "TextBox135"
        '
        'Label179
        '
        resources.ApplyResources(Me.Label179, "Label179")
        Me.Label179.Font = My.MySettings.Default.DefaultFont
        Me.Label179.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label179, False)
        Me.Label179.Name = "Label179"
        '
        'TextBox134
        '
        Me.TextBox134.Font = My.MySettings.Default.DefaultFont
        Me.TextBox134.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox134, "TextBox134")
        Me.TextBox134.Name = "TextBox134"
        '
        'Label178
        '
        resources.ApplyResources(Me.Label178, "Label178")
        Me.Label178.Font = My.MySettings.Default.DefaultFont
        Me.Label178.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label178, False)
        Me.Label178.Name = "Label178"
        '
        'TextBox133
        '
        Me.TextBox133.Font = My.MySettings.Default.DefaultFont
        Me.TextBox133.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox133, "TextBox133")
        Me.TextBox133.Name = "TextBox133"
        '
        'Label177
        '
        resources.ApplyResources(Me.Label177, "Label177")
        Me.Label177.Font = My.MySettings.Default.DefaultFont
        Me.Label177.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label177, False)
        Me.Label177.Name = "Label177"
        '
        'TextBox132
        '
        Me.TextBox132.Font = My.MySettings.Default.DefaultFont
        Me.TextBox132.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox132, "TextBox132")
        Me.TextBox132.Name = "TextBox132"
        '
        'Label164
        '
        resources.ApplyResources(Me.Label164, "Label164")
        Me.Label164.Font = My.MySettings.Default.DefaultFont
        Me.Label164.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label164, False)
        Me.Label164.Name = "Label164"
        '
        'TextBox120
        '
        Me.TextBox120.Font = My.MySettings.Default.DefaultFont
        Me.TextBox120.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox120, "TextBox120")
        Me.TextBox120.Name = "TextBox120"
        '
        'Label160
        '
        resources.ApplyResources(Me.Label160, "Label160")
        Me.Label160.Font = My.MySettings.Default.DefaultFont
        Me.Label160.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label160, False)
        Me.Label160.Name = "Label160"
        '
        'TextBox116
        '
        Me.TextBox116.Font = My.MySettings.Default.DefaultFont
        Me.TextBox116.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox116, "TextBox116")
        Me.TextBox116.Name = "TextBox116"
        '
        'Button37
        '
        Me.Button37.Font = My.MySettings.Default.DefaultFont
        Me.Button37.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button37, "Button37")
        Me.Button37.Name = "Button37"
        Me.Button37.UseVisualStyleBackColor = True
        '
        'Label131
        '
        resources.ApplyResources(Me.Label131, "Label131")
        Me.Label131.Font = My.MySettings.Default.DefaultFont
        Me.Label131.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label131, False)
        Me.Label131.Name = "Label131"
        '
        'TextBox96
        '
        Me.TextBox96.Font = My.MySettings.Default.DefaultFont
        Me.TextBox96.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox96, "TextBox96")
        Me.TextBox96.Name = "TextBox96"
        '
        'Label130
        '
        resources.ApplyResources(Me.Label130, "Label130")
        Me.Label130.Font = My.MySettings.Default.DefaultFont
        Me.Label130.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label130, False)
        Me.Label130.Name = "Label130"
        '
        'TextBox95
        '
        Me.TextBox95.Font = My.MySettings.Default.DefaultFont
        Me.TextBox95.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox95, "TextBox95")
        Me.TextBox95.Name = "TextBox95"
        '
        'Label129
        '
        resources.ApplyResources(Me.Label129, "Label129")
        Me.Label129.Font = My.MySettings.Default.DefaultFont
        Me.Label129.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label129, False)
        Me.Label129.Name = "Label129"
        '
        'TextBox94
        '
        Me.TextBox94.Font = My.MySettings.Default.DefaultFont
        Me.TextBox94.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox94, "TextBox94")
        Me.TextBox94.Name = "TextBox94"
        '
        'CheckBox25
        '
        resources.ApplyResources(Me.CheckBox25, "CheckBox25")
        Me.CheckBox25.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox25.Name = "CheckBox25"
        Me.CheckBox25.UseVisualStyleBackColor = True
        '
        'Label71
        '
        resources.ApplyResources(Me.Label71, "Label71")
        Me.Label71.Font = My.MySettings.Default.DefaultFont
        Me.Label71.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label71, False)
        Me.Label71.Name = "Label71"
        '
        'Label72
        '
        resources.ApplyResources(Me.Label72, "Label72")
        Me.Label72.Font = My.MySettings.Default.DefaultFont
        Me.Label72.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label72, False)
        Me.Label72.Name = "Label72"
        '
        'Label73
        '
        resources.ApplyResources(Me.Label73, "Label73")
        Me.Label73.Font = My.MySettings.Default.DefaultFont
        Me.Label73.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label73, False)
        Me.Label73.Name = "Label73"
        '
        'Label74
        '
        resources.ApplyResources(Me.Label74, "Label74")
        Me.Label74.Font = My.MySettings.Default.DefaultFont
        Me.Label74.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label74, False)
        Me.Label74.Name = "Label74"
        '
        'Label75
        '
        resources.ApplyResources(Me.Label75, "Label75")
        Me.Label75.Font = My.MySettings.Default.DefaultFont
        Me.Label75.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label75, False)
        Me.Label75.Name = "Label75"
        '
        'Label76
        '
        resources.ApplyResources(Me.Label76, "Label76")
        Me.Label76.Font = My.MySettings.Default.DefaultFont
        Me.Label76.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label76, False)
        Me.Label76.Name = "Label76"
        '
        'Label77
        '
        resources.ApplyResources(Me.Label77, "Label77")
        Me.Label77.Font = My.MySettings.Default.DefaultFont
        Me.Label77.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label77, False)
        Me.Label77.Name = "Label77"
        '
        'TextBox56
        '
        Me.TextBox56.Font = My.MySettings.Default.DefaultFont
        Me.TextBox56.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox56, "TextBox56")
        Me.TextBox56.Name = "TextBox56"
        '
        'TextBox57
        '
        Me.TextBox57.Font = My.MySettings.Default.DefaultFont
        Me.TextBox57.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox57, "TextBox57")
        Me.TextBox57.Name = "TextBox57"
        '
        'ComboBox13
        '
        Me.ComboBox13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox13.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComboBox13.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox13, "ComboBox13")
        Me.ComboBox13.Name = "ComboBox13"
        '
        'ComboBox14
        '
        Me.ComboBox14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox14.DropDownWidth = 100
        Me.ComboBox14.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComboBox14.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox14, "ComboBox14")
        Me.ComboBox14.Name = "ComboBox14"
        '
        'ComboBox15
        '
        Me.ComboBox15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox15.DropDownWidth = 150
        Me.ComboBox15.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComboBox15.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox15, "ComboBox15")
        Me.ComboBox15.Name = "ComboBox15"
        '
        'TextBox58
        '
        Me.TextBox58.Font = My.MySettings.Default.DefaultFont
        Me.TextBox58.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox58, "TextBox58")
        Me.TextBox58.Name = "TextBox58"
        '
        'TextBox59
        '
        Me.TextBox59.Font = My.MySettings.Default.DefaultFont
        Me.TextBox59.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox59, "TextBox59")
        Me.TextBox59.Name = "TextBox59"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button40)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.CheckBox61)
        Me.GroupBox2.Controls.Add(Me.CheckBox49)
        Me.GroupBox2.Controls.Add(Me.TextBox110)
        Me.GroupBox2.Controls.Add(Me.Label150)
        Me.GroupBox2.Controls.Add(Me.ComboBox35)
        Me.GroupBox2.Controls.Add(Me.Label183)
        Me.GroupBox2.Controls.Add(Me.ComboBox34)
        Me.GroupBox2.Controls.Add(Me.Label182)
        Me.GroupBox2.Controls.Add(Me.CheckBox4)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.TextBox11)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.TextBox12)
        Me.GroupBox2.Controls.Add(Me.Button12)
        Me.GroupBox2.Controls.Add(Me.TextBox9)
        Me.GroupBox2.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox2.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Button40
        '
        Me.Button40.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button40.Font = My.MySettings.Default.DefaultFont
        Me.Button40.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button40, "Button40")
        Me.Button40.Name = "Button40"
        Me.Button40.TabStop = False
        Me.Button40.UseVisualStyleBackColor = True
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Font = My.MySettings.Default.DefaultFont
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label21, False)
        Me.Label21.Name = "Label21"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Font = My.MySettings.Default.DefaultFont
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label12, False)
        Me.Label12.Name = "Label12"
        '
        'CheckBox61
        '
        resources.ApplyResources(Me.CheckBox61, "CheckBox61")
        Me.CheckBox61.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox61.Name = "CheckBox61"
        Me.CheckBox61.UseVisualStyleBackColor = True
        '
        'CheckBox49
        '
        resources.ApplyResources(Me.CheckBox49, "CheckBox49")
        Me.CheckBox49.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox49.Name = "CheckBox49"
        Me.CheckBox49.UseVisualStyleBackColor = True
        '
        'TextBox110
        '
        Me.TextBox110.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox110, "TextBox110")
        Me.TextBox110.Name = "TextBox110"
        '
        'Label150
        '
        resources.ApplyResources(Me.Label150, "Label150")
        Me.Label150.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label150, False)
        Me.Label150.Name = "Label150"
        '
        'ComboBox35
        '
        Me.ComboBox35.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox35.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox35.FormattingEnabled = True
        Me.ComboBox35.Items.AddRange(New Object() {resources.GetString("ComboBox35.Items"), resources.GetString("ComboBox35.Items1")})
        resources.ApplyResources(Me.ComboBox35, "ComboBox35")
        Me.ComboBox35.Name = "ComboBox35"
        '
        'Label183
        '
        resources.ApplyResources(Me.Label183, "Label183")
        Me.Label183.Font = My.MySettings.Default.DefaultFont
        Me.Label183.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label183, False)
        Me.Label183.Name = "Label183"
        '
        'ComboBox34
        '
        Me.ComboBox34.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox34.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox34.FormattingEnabled = True
        Me.ComboBox34.Items.AddRange(New Object() {resources.GetString("ComboBox34.Items"), resources.GetString("ComboBox34.Items1")})
        resources.ApplyResources(Me.ComboBox34, "ComboBox34")
        Me.ComboBox34.Name = "ComboBox34"
        '
        'Label182
        '
        resources.ApplyResources(Me.Label182, "Label182")
        Me.Label182.Font = My.MySettings.Default.DefaultFont
        Me.Label182.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label182, False)
        Me.Label182.Name = "Label182"
        '
        'Button12
        '
        Me.Button12.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button12.Font = My.MySettings.Default.DefaultFont
        Me.Button12.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button12, "Button12")
        Me.Button12.Name = "Button12"
        Me.Button12.TabStop = False
        Me.Button12.UseVisualStyleBackColor = True
        '
        'TextBox9
        '
        Me.TextBox9.Font = My.MySettings.Default.DefaultFont
        Me.TextBox9.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox9, "TextBox9")
        Me.TextBox9.Name = "TextBox9"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label115)
        Me.GroupBox4.Controls.Add(Me.TextBox78)
        Me.GroupBox4.Controls.Add(Me.Label190)
        Me.GroupBox4.Controls.Add(Me.ComboBox36)
        Me.GroupBox4.Controls.Add(Me.CheckBox5)
        Me.GroupBox4.Controls.Add(Me.TextBox13)
        Me.GroupBox4.Controls.Add(Me.TextBox14)
        Me.GroupBox4.Controls.Add(Me.Label28)
        Me.GroupBox4.Controls.Add(Me.Label27)
        Me.GroupBox4.Controls.Add(Me.Label54)
        Me.GroupBox4.Controls.Add(Me.TextBox47)
        Me.GroupBox4.Controls.Add(Me.Label55)
        Me.GroupBox4.Controls.Add(Me.TextBox48)
        Me.GroupBox4.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox4.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Label115
        '
        resources.ApplyResources(Me.Label115, "Label115")
        Me.Label115.Font = My.MySettings.Default.DefaultFont
        Me.Label115.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label115, False)
        Me.Label115.Name = "Label115"
        '
        'TextBox78
        '
        Me.TextBox78.Font = My.MySettings.Default.DefaultFont
        Me.TextBox78.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox78, "TextBox78")
        Me.TextBox78.Name = "TextBox78"
        '
        'Label190
        '
        resources.ApplyResources(Me.Label190, "Label190")
        Me.Label190.Font = My.MySettings.Default.DefaultFont
        Me.Label190.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label190, False)
        Me.Label190.Name = "Label190"
        '
        'ComboBox36
        '
        Me.ComboBox36.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox36.DropDownWidth = 150
        Me.ComboBox36.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComboBox36.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox36, "ComboBox36")
        Me.ComboBox36.Name = "ComboBox36"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Font = My.MySettings.Default.DefaultFont
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label28, False)
        Me.Label28.Name = "Label28"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Font = My.MySettings.Default.DefaultFont
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label27, False)
        Me.Label27.Name = "Label27"
        '
        'Label54
        '
        resources.ApplyResources(Me.Label54, "Label54")
        Me.Label54.Font = My.MySettings.Default.DefaultFont
        Me.Label54.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label54, False)
        Me.Label54.Name = "Label54"
        '
        'TextBox47
        '
        Me.TextBox47.Font = My.MySettings.Default.DefaultFont
        Me.TextBox47.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox47, "TextBox47")
        Me.TextBox47.Name = "TextBox47"
        '
        'Label55
        '
        resources.ApplyResources(Me.Label55, "Label55")
        Me.Label55.Font = My.MySettings.Default.DefaultFont
        Me.Label55.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label55, False)
        Me.Label55.Name = "Label55"
        '
        'TextBox48
        '
        Me.TextBox48.Font = My.MySettings.Default.DefaultFont
        Me.TextBox48.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox48, "TextBox48")
        Me.TextBox48.Name = "TextBox48"
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.AlertNotInStockCheckBox)
        Me.TabPage8.Controls.Add(Me.AskGuestCountOnPark)
        Me.TabPage8.Controls.Add(Me.Label66)
        Me.TabPage8.Controls.Add(Me.TextBox108)
        Me.TabPage8.Controls.Add(Me.CheckBox45)
        Me.TabPage8.Controls.Add(Me.Button66)
        Me.TabPage8.Controls.Add(Me.GroupBox18)
        Me.TabPage8.Controls.Add(Me.CheckBox43)
        Me.TabPage8.Controls.Add(Me.CheckBox42)
        Me.TabPage8.Controls.Add(Me.CheckBox22)
        Me.TabPage8.Controls.Add(Me.CheckBox21)
        Me.TabPage8.Controls.Add(Me.CheckBox39)
        Me.TabPage8.Controls.Add(Me.CheckBox27)
        Me.TabPage8.Controls.Add(Me.CheckBox40)
        Me.TabPage8.Controls.Add(Me.CheckBox19)
        Me.TabPage8.Controls.Add(Me.Label109)
        Me.TabPage8.Controls.Add(Me.CheckBox31)
        Me.TabPage8.Controls.Add(Me.ComboBox27)
        Me.TabPage8.Controls.Add(Me.CheckBox34)
        Me.TabPage8.Controls.Add(Me.Label70)
        Me.TabPage8.Controls.Add(Me.Label93)
        Me.TabPage8.Controls.Add(Me.TextBox45)
        Me.TabPage8.Controls.Add(Me.ComboBox19)
        Me.TabPage8.Controls.Add(Me.ComboBox18)
        Me.TabPage8.Controls.Add(Me.ComboBox26)
        Me.TabPage8.Controls.Add(Me.Button18)
        Me.TabPage8.Controls.Add(Me.Label98)
        Me.TabPage8.Controls.Add(Me.CheckBox35)
        Me.TabPage8.Controls.Add(Me.Label108)
        Me.TabPage8.Controls.Add(Me.ComboBox25)
        Me.TabPage8.Controls.Add(Me.ComboBox23)
        Me.TabPage8.Controls.Add(Me.Label104)
        Me.TabPage8.Controls.Add(Me.ComboBox10)
        Me.TabPage8.Controls.Add(Me.Label102)
        Me.TabPage8.Controls.Add(Me.Label67)
        Me.TabPage8.Controls.Add(Me.Label103)
        Me.TabPage8.Controls.Add(Me.ComboBox24)
        Me.TabPage8.Controls.Add(Me.Label6)
        Me.TabPage8.Controls.Add(Me.TextBox3)
        resources.ApplyResources(Me.TabPage8, "TabPage8")
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'AlertNotInStockCheckBox
        '
        resources.ApplyResources(Me.AlertNotInStockCheckBox, "AlertNotInStockCheckBox")
        Me.AlertNotInStockCheckBox.Name = "AlertNotInStockCheckBox"
        Me.AlertNotInStockCheckBox.UseVisualStyleBackColor = True
        '
        'AskGuestCountOnPark
        '
        resources.ApplyResources(Me.AskGuestCountOnPark, "AskGuestCountOnPark")
        Me.AskGuestCountOnPark.Name = "AskGuestCountOnPark"
        Me.AskGuestCountOnPark.UseVisualStyleBackColor = True
        '
        'Label66
        '
        resources.ApplyResources(Me.Label66, "Label66")
        Me.HelperButton1.SetHelperNoPopup(Me.Label66, False)
        Me.Label66.Name = "Label66"
        '
        'TextBox108
        '
        resources.ApplyResources(Me.TextBox108, "TextBox108")
        Me.TextBox108.Name = "TextBox108"
        '
        'CheckBox45
        '
        resources.ApplyResources(Me.CheckBox45, "CheckBox45")
        Me.CheckBox45.Name = "CheckBox45"
        Me.CheckBox45.UseVisualStyleBackColor = True
        '
        'Button66
        '
        resources.ApplyResources(Me.Button66, "Button66")
        Me.Button66.Name = "Button66"
        Me.Button66.UseVisualStyleBackColor = True
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.PictureBox2)
        Me.GroupBox18.Controls.Add(Me.Button53)
        Me.GroupBox18.Controls.Add(Me.Button58)
        Me.GroupBox18.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox18.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox18, "GroupBox18")
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.TabStop = False
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'Button53
        '
        Me.Button53.Font = My.MySettings.Default.DefaultFont
        Me.Button53.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button53, "Button53")
        Me.Button53.Name = "Button53"
        Me.Button53.TabStop = False
        '
        'Button58
        '
        Me.Button58.Font = My.MySettings.Default.DefaultFont
        Me.Button58.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button58, "Button58")
        Me.Button58.Name = "Button58"
        Me.Button58.TabStop = False
        '
        'CheckBox43
        '
        resources.ApplyResources(Me.CheckBox43, "CheckBox43")
        Me.CheckBox43.Name = "CheckBox43"
        Me.CheckBox43.UseVisualStyleBackColor = True
        '
        'CheckBox42
        '
        resources.ApplyResources(Me.CheckBox42, "CheckBox42")
        Me.CheckBox42.Name = "CheckBox42"
        Me.CheckBox42.UseVisualStyleBackColor = True
        '
        'CheckBox22
        '
        resources.ApplyResources(Me.CheckBox22, "CheckBox22")
        Me.CheckBox22.Name = "CheckBox22"
        Me.CheckBox22.UseVisualStyleBackColor = True
        '
        'CheckBox21
        '
        resources.ApplyResources(Me.CheckBox21, "CheckBox21")
        Me.CheckBox21.Name = "CheckBox21"
        Me.CheckBox21.UseVisualStyleBackColor = True
        '
        'CheckBox39
        '
        resources.ApplyResources(Me.CheckBox39, "CheckBox39")
        Me.CheckBox39.Name = "CheckBox39"
        Me.CheckBox39.UseVisualStyleBackColor = True
        '
        'CheckBox27
        '
        resources.ApplyResources(Me.CheckBox27, "CheckBox27")
        Me.CheckBox27.Name = "CheckBox27"
        Me.CheckBox27.UseVisualStyleBackColor = True
        '
        'CheckBox40
        '
        resources.ApplyResources(Me.CheckBox40, "CheckBox40")
        Me.CheckBox40.Name = "CheckBox40"
        Me.ToolTip1.SetToolTip(Me.CheckBox40, resources.GetString("CheckBox40.ToolTip"))
        Me.CheckBox40.UseVisualStyleBackColor = True
        '
        'CheckBox19
        '
        resources.ApplyResources(Me.CheckBox19, "CheckBox19")
        Me.CheckBox19.Name = "CheckBox19"
        Me.CheckBox19.UseVisualStyleBackColor = True
        '
        'Label109
        '
        resources.ApplyResources(Me.Label109, "Label109")
        Me.HelperButton1.SetHelperNoPopup(Me.Label109, False)
        Me.Label109.Name = "Label109"
        '
        'CheckBox31
        '
        resources.ApplyResources(Me.CheckBox31, "CheckBox31")
        Me.CheckBox31.Name = "CheckBox31"
        Me.CheckBox31.UseVisualStyleBackColor = True
        '
        'ComboBox27
        '
        Me.ComboBox27.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox27.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox27, "ComboBox27")
        Me.ComboBox27.Name = "ComboBox27"
        '
        'CheckBox34
        '
        resources.ApplyResources(Me.CheckBox34, "CheckBox34")
        Me.CheckBox34.Name = "CheckBox34"
        Me.CheckBox34.UseVisualStyleBackColor = True
        '
        'Label70
        '
        resources.ApplyResources(Me.Label70, "Label70")
        Me.HelperButton1.SetHelperNoPopup(Me.Label70, False)
        Me.Label70.Name = "Label70"
        '
        'Label93
        '
        resources.ApplyResources(Me.Label93, "Label93")
        Me.HelperButton1.SetHelperNoPopup(Me.Label93, False)
        Me.Label93.Name = "Label93"
        '
        'TextBox45
        '
        resources.ApplyResources(Me.TextBox45, "TextBox45")
        Me.TextBox45.Name = "TextBox45"
        '
        'ComboBox19
        '
        Me.ComboBox19.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox19.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox19, "ComboBox19")
        Me.ComboBox19.Name = "ComboBox19"
        '
        'ComboBox18
        '
        Me.ComboBox18.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox18.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox18, "ComboBox18")
        Me.ComboBox18.Name = "ComboBox18"
        '
        'ComboBox26
        '
        Me.ComboBox26.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox26.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox26, "ComboBox26")
        Me.ComboBox26.Name = "ComboBox26"
        '
        'Button18
        '
        resources.ApplyResources(Me.Button18, "Button18")
        Me.Button18.Name = "Button18"
        Me.Button18.TabStop = False
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Label98
        '
        resources.ApplyResources(Me.Label98, "Label98")
        Me.HelperButton1.SetHelperNoPopup(Me.Label98, False)
        Me.Label98.Name = "Label98"
        '
        'CheckBox35
        '
        resources.ApplyResources(Me.CheckBox35, "CheckBox35")
        Me.CheckBox35.Name = "CheckBox35"
        Me.CheckBox35.UseVisualStyleBackColor = True
        '
        'Label108
        '
        resources.ApplyResources(Me.Label108, "Label108")
        Me.HelperButton1.SetHelperNoPopup(Me.Label108, False)
        Me.Label108.Name = "Label108"
        '
        'ComboBox25
        '
        Me.ComboBox25.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox25.FormattingEnabled = True
        Me.ComboBox25.Items.AddRange(New Object() {resources.GetString("ComboBox25.Items"), resources.GetString("ComboBox25.Items1"), resources.GetString("ComboBox25.Items2")})
        resources.ApplyResources(Me.ComboBox25, "ComboBox25")
        Me.ComboBox25.Name = "ComboBox25"
        '
        'ComboBox23
        '
        Me.ComboBox23.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox23.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox23, "ComboBox23")
        Me.ComboBox23.Name = "ComboBox23"
        '
        'Label104
        '
        resources.ApplyResources(Me.Label104, "Label104")
        Me.HelperButton1.SetHelperNoPopup(Me.Label104, False)
        Me.Label104.Name = "Label104"
        '
        'ComboBox10
        '
        Me.ComboBox10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox10.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox10, "ComboBox10")
        Me.ComboBox10.Name = "ComboBox10"
        '
        'Label102
        '
        resources.ApplyResources(Me.Label102, "Label102")
        Me.HelperButton1.SetHelperNoPopup(Me.Label102, False)
        Me.Label102.Name = "Label102"
        '
        'Label67
        '
        resources.ApplyResources(Me.Label67, "Label67")
        Me.HelperButton1.SetHelperNoPopup(Me.Label67, False)
        Me.Label67.Name = "Label67"
        '
        'Label103
        '
        resources.ApplyResources(Me.Label103, "Label103")
        Me.HelperButton1.SetHelperNoPopup(Me.Label103, False)
        Me.Label103.Name = "Label103"
        '
        'ComboBox24
        '
        Me.ComboBox24.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox24.FormattingEnabled = True
        Me.ComboBox24.Items.AddRange(New Object() {resources.GetString("ComboBox24.Items"), resources.GetString("ComboBox24.Items1"), resources.GetString("ComboBox24.Items2"), resources.GetString("ComboBox24.Items3"), resources.GetString("ComboBox24.Items4"), resources.GetString("ComboBox24.Items5"), resources.GetString("ComboBox24.Items6"), resources.GetString("ComboBox24.Items7"), resources.GetString("ComboBox24.Items8"), resources.GetString("ComboBox24.Items9"), resources.GetString("ComboBox24.Items10"), resources.GetString("ComboBox24.Items11"), resources.GetString("ComboBox24.Items12"), resources.GetString("ComboBox24.Items13"), resources.GetString("ComboBox24.Items14"), resources.GetString("ComboBox24.Items15"), resources.GetString("ComboBox24.Items16"), resources.GetString("ComboBox24.Items17"), resources.GetString("ComboBox24.Items18"), resources.GetString("ComboBox24.Items19"), resources.GetString("ComboBox24.Items20")})
        resources.ApplyResources(Me.ComboBox24, "ComboBox24")
        Me.ComboBox24.Name = "ComboBox24"
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.GroupBox38)
        Me.TabPage9.Controls.Add(Me.GroupBox37)
        resources.ApplyResources(Me.TabPage9, "TabPage9")
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'GroupBox38
        '
        Me.GroupBox38.Controls.Add(Me.TextBox114)
        Me.GroupBox38.Controls.Add(Me.Label156)
        Me.GroupBox38.Controls.Add(Me.Label159)
        Me.GroupBox38.Controls.Add(Me.Label157)
        Me.GroupBox38.Controls.Add(Me.Label158)
        Me.GroupBox38.Controls.Add(Me.TextBox115)
        Me.GroupBox38.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox38.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox38, "GroupBox38")
        Me.GroupBox38.Name = "GroupBox38"
        Me.GroupBox38.TabStop = False
        '
        'TextBox114
        '
        Me.TextBox114.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox114, "TextBox114")
        Me.TextBox114.Name = "TextBox114"
        Me.TextBox114.UseSystemPasswordChar = True
        '
        'Label156
        '
        resources.ApplyResources(Me.Label156, "Label156")
        Me.Label156.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label156, False)
        Me.Label156.Name = "Label156"
        '
        'Label159
        '
        resources.ApplyResources(Me.Label159, "Label159")
        Me.Label159.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label159, False)
        Me.Label159.Name = "Label159"
        '
        'Label157
        '
        resources.ApplyResources(Me.Label157, "Label157")
        Me.Label157.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label157, False)
        Me.Label157.Name = "Label157"
        '
        'Label158
        '
        resources.ApplyResources(Me.Label158, "Label158")
        Me.Label158.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label158, False)
        Me.Label158.Name = "Label158"
        '
        'TextBox115
        '
        Me.TextBox115.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox115, "TextBox115")
        Me.TextBox115.Name = "TextBox115"
        '
        'GroupBox37
        '
        Me.GroupBox37.Controls.Add(Me.TextBox113)
        Me.GroupBox37.Controls.Add(Me.Label155)
        Me.GroupBox37.Controls.Add(Me.Button35)
        Me.GroupBox37.Controls.Add(Me.Button36)
        Me.GroupBox37.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox37.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox37, "GroupBox37")
        Me.GroupBox37.Name = "GroupBox37"
        Me.GroupBox37.TabStop = False
        '
        'TextBox113
        '
        Me.TextBox113.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox113, "TextBox113")
        Me.TextBox113.Name = "TextBox113"
        Me.TextBox113.UseSystemPasswordChar = True
        '
        'Label155
        '
        resources.ApplyResources(Me.Label155, "Label155")
        Me.Label155.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label155, False)
        Me.Label155.Name = "Label155"
        '
        'Button35
        '
        Me.Button35.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button35, "Button35")
        Me.Button35.Name = "Button35"
        Me.Button35.UseVisualStyleBackColor = True
        '
        'Button36
        '
        Me.Button36.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button36, "Button36")
        Me.Button36.Name = "Button36"
        Me.Button36.UseVisualStyleBackColor = True
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.Button67)
        Me.TabPage10.Controls.Add(Me.TextBox131)
        Me.TabPage10.Controls.Add(Me.Label176)
        Me.TabPage10.Controls.Add(Me.TextBox130)
        Me.TabPage10.Controls.Add(Me.Label175)
        Me.TabPage10.Controls.Add(Me.TextBox129)
        Me.TabPage10.Controls.Add(Me.Label174)
        resources.ApplyResources(Me.TabPage10, "TabPage10")
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'Button67
        '
        resources.ApplyResources(Me.Button67, "Button67")
        Me.Button67.Name = "Button67"
        Me.Button67.UseVisualStyleBackColor = True
        '
        'TextBox131
        '
        resources.ApplyResources(Me.TextBox131, "TextBox131")
        Me.TextBox131.Name = "TextBox131"
        '
        'Label176
        '
        resources.ApplyResources(Me.Label176, "Label176")
        Me.HelperButton1.SetHelperNoPopup(Me.Label176, False)
        Me.Label176.Name = "Label176"
        '
        'TextBox130
        '
        resources.ApplyResources(Me.TextBox130, "TextBox130")
        Me.TextBox130.Name = "TextBox130"
        '
        'Label175
        '
        resources.ApplyResources(Me.Label175, "Label175")
        Me.HelperButton1.SetHelperNoPopup(Me.Label175, False)
        Me.Label175.Name = "Label175"
        '
        'TextBox129
        '
        resources.ApplyResources(Me.TextBox129, "TextBox129")
        Me.TextBox129.Name = "TextBox129"
        '
        'Label174
        '
        resources.ApplyResources(Me.Label174, "Label174")
        Me.HelperButton1.SetHelperNoPopup(Me.Label174, False)
        Me.Label174.Name = "Label174"
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.Label189)
        Me.TabPage12.Controls.Add(Me.TextBox139)
        Me.TabPage12.Controls.Add(Me.Label188)
        Me.TabPage12.Controls.Add(Me.TextBox138)
        Me.TabPage12.Controls.Add(Me.Label187)
        Me.TabPage12.Controls.Add(Me.TextBox137)
        Me.TabPage12.Controls.Add(Me.Label186)
        resources.ApplyResources(Me.TabPage12, "TabPage12")
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'Label189
        '
        resources.ApplyResources(Me.Label189, "Label189")
        Me.HelperButton1.SetHelperNoPopup(Me.Label189, False)
        Me.Label189.Name = "Label189"
        '
        'TextBox139
        '
        resources.ApplyResources(Me.TextBox139, "TextBox139")
        Me.TextBox139.Name = "TextBox139"
        Me.TextBox139.UseSystemPasswordChar = True
        '
        'Label188
        '
        resources.ApplyResources(Me.Label188, "Label188")
        Me.HelperButton1.SetHelperNoPopup(Me.Label188, False)
        Me.Label188.Name = "Label188"
        '
        'TextBox138
        '
        resources.ApplyResources(Me.TextBox138, "TextBox138")
        Me.TextBox138.Name = "TextBox138"
        '
        'Label187
        '
        resources.ApplyResources(Me.Label187, "Label187")
    End Sub

End Class
