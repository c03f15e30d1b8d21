Partial Class SetupForm
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetupForm))
        '
        'Label30
        '
        Me.Label30.Name = "Label30"
        '
        'Label105
        '
        resources.ApplyResources(Me.Label105, "Label105")
        Me.Label105.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label105, False)
        Me.Label105.Name = "Label105"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.TextBox141)
        Me.GroupBox17.Controls.Add(Me.Label193)
        Me.GroupBox17.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox17.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox17, "GroupBox17")
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.TabStop = False
        '
        'TextBox141
        '
        Me.TextBox141.Font = My.MySettings.Default.DefaultFont
        Me.TextBox141.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox141, "TextBox141")
        Me.TextBox141.Name = "TextBox141"
        '
        'Label193
        '
        resources.ApplyResources(Me.Label193, "Label193")
        Me.Label193.Font = My.MySettings.Default.DefaultFont
        Me.Label193.ForeColor = My.MySettings.Default.InfoColor
        Me.HelperButton1.SetHelperNoPopup(Me.Label193, True)
        Me.Label193.Name = "Label193"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.Label197)
        Me.GroupBox15.Controls.Add(Me.CheckBox58)
        Me.GroupBox15.Controls.Add(Me.Label48)
        Me.GroupBox15.Controls.Add(Me.TextBox42)
        Me.GroupBox15.Controls.Add(Me.Label162)
        Me.GroupBox15.Controls.Add(Me.Label49)
        Me.GroupBox15.Controls.Add(Me.TextBox119)
        Me.GroupBox15.Controls.Add(Me.TextBox43)
        Me.GroupBox15.Controls.Add(Me.TextBox44)
        Me.GroupBox15.Controls.Add(Me.Label50)
        Me.GroupBox15.Controls.Add(Me.Button7)
        Me.GroupBox15.Controls.Add(Me.Button8)
        Me.GroupBox15.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox15.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox15, "GroupBox15")
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.TabStop = False
        '
        'Label197
        '
        resources.ApplyResources(Me.Label197, "Label197")
        Me.Label197.Font = My.MySettings.Default.DefaultFont
        Me.Label197.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label197, False)
        Me.Label197.Name = "Label197"
        '
        'CheckBox58
        '
        resources.ApplyResources(Me.CheckBox58, "CheckBox58")
        Me.CheckBox58.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox58.Name = "CheckBox58"
        Me.CheckBox58.UseVisualStyleBackColor = True
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Font = My.MySettings.Default.DefaultFont
        Me.Label48.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label48, False)
        Me.Label48.Name = "Label48"
        '
        'TextBox42
        '
        Me.TextBox42.Font = My.MySettings.Default.DefaultFont
        Me.TextBox42.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox42, "TextBox42")
        Me.TextBox42.Name = "TextBox42"
        Me.TextBox42.ReadOnly = True
        Me.TextBox42.TabStop = False
        '
        'Label162
        '
        resources.ApplyResources(Me.Label162, "Label162")
        Me.Label162.Font = My.MySettings.Default.DefaultFont
        Me.Label162.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label162, False)
        Me.Label162.Name = "Label162"
        '
        'Label49
        '
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.Font = My.MySettings.Default.DefaultFont
        Me.Label49.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label49, False)
        Me.Label49.Name = "Label49"
        '
        'TextBox119
        '
        Me.TextBox119.Font = My.MySettings.Default.DefaultFont
        Me.TextBox119.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox119, "TextBox119")
        Me.TextBox119.Name = "TextBox119"
        Me.TextBox119.ReadOnly = True
        Me.TextBox119.TabStop = False
        '
        'TextBox43
        '
        Me.TextBox43.Font = My.MySettings.Default.DefaultFont
        Me.TextBox43.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox43, "TextBox43")
        Me.TextBox43.Name = "TextBox43"
        Me.TextBox43.ReadOnly = True
        Me.TextBox43.TabStop = False
        '
        'TextBox44
        '
        Me.TextBox44.Font = My.MySettings.Default.DefaultFont
        Me.TextBox44.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox44, "TextBox44")
        Me.TextBox44.Name = "TextBox44"
        Me.TextBox44.ReadOnly = True
        Me.TextBox44.TabStop = False
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Font = My.MySettings.Default.DefaultFont
        Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label50, False)
        Me.Label50.Name = "Label50"
        '
        'Button7
        '
        Me.Button7.Font = My.MySettings.Default.DefaultFont
        Me.Button7.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button7, "Button7")
        Me.Button7.Name = "Button7"
        Me.Button7.TabStop = False
        '
        'Button8
        '
        Me.Button8.Font = My.MySettings.Default.DefaultFont
        Me.Button8.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button8, "Button8")
        Me.Button8.Name = "Button8"
        Me.Button8.TabStop = False
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.PictureBox1)
        Me.GroupBox14.Controls.Add(Me.Button5)
        Me.GroupBox14.Controls.Add(Me.Button4)
        Me.GroupBox14.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox14.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox14, "GroupBox14")
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.TabStop = False
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Button5
        '
        Me.Button5.Font = My.MySettings.Default.DefaultFont
        Me.Button5.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.Button5.TabStop = False
        '
        'Button4
        '
        Me.Button4.Font = My.MySettings.Default.DefaultFont
        Me.Button4.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox34)
        Me.TabPage1.Controls.Add(Me.GroupBox29)
        Me.TabPage1.Controls.Add(Me.GroupBox28)
        Me.TabPage1.Controls.Add(Me.GroupBox27)
        Me.TabPage1.Controls.Add(Me.GroupBox26)
        Me.TabPage1.Controls.Add(Me.GroupBox24)
        Me.TabPage1.Controls.Add(Me.GroupBox23)
        Me.TabPage1.Controls.Add(Me.GroupBox22)
        Me.TabPage1.Controls.Add(Me.GroupBox21)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox34
        '
        Me.GroupBox34.Controls.Add(Me.Label81)
        Me.GroupBox34.Controls.Add(Me.TextBox73)
        Me.GroupBox34.Controls.Add(Me.Label96)
        Me.GroupBox34.Controls.Add(Me.CheckBox29)
        Me.GroupBox34.Controls.Add(Me.ComboBox17)
        Me.GroupBox34.Controls.Add(Me.Label87)
        Me.GroupBox34.Controls.Add(Me.TextBox66)
        Me.GroupBox34.Controls.Add(Me.Label86)
        Me.GroupBox34.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox34.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox34, "GroupBox34")
        Me.GroupBox34.Name = "GroupBox34"
        Me.GroupBox34.TabStop = False
        '
        'Label81
        '
        resources.ApplyResources(Me.Label81, "Label81")
        Me.Label81.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label81, False)
        Me.Label81.Name = "Label81"
        '
        'TextBox73
        '
        Me.TextBox73.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox73, "TextBox73")
        Me.TextBox73.Name = "TextBox73"
        '
        'Label96
        '
        resources.ApplyResources(Me.Label96, "Label96")
        Me.Label96.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label96, False)
        Me.Label96.Name = "Label96"
        '
        'CheckBox29
        '
        resources.ApplyResources(Me.CheckBox29, "CheckBox29")
        Me.CheckBox29.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox29.Name = "CheckBox29"
        Me.CheckBox29.UseVisualStyleBackColor = True
        '
        'ComboBox17
        '
        Me.ComboBox17.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox17.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox17.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox17, "ComboBox17")
        Me.ComboBox17.Name = "ComboBox17"
        '
        'Label87
        '
        resources.ApplyResources(Me.Label87, "Label87")
        Me.Label87.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label87, False)
        Me.Label87.Name = "Label87"
        '
        'TextBox66
        '
        Me.TextBox66.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox66, "TextBox66")
        Me.TextBox66.Name = "TextBox66"
        '
        'Label86
        '
        resources.ApplyResources(Me.Label86, "Label86")
        Me.Label86.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label86, False)
        Me.Label86.Name = "Label86"
        '
        'GroupBox29
        '
        Me.GroupBox29.Controls.Add(Me.Label51)
        Me.GroupBox29.Controls.Add(Me.ComboBox9)
        Me.GroupBox29.Controls.Add(Me.TextBox2)
        Me.GroupBox29.Controls.Add(Me.Label2)
        Me.GroupBox29.Controls.Add(Me.Label52)
        Me.GroupBox29.Controls.Add(Me.ComboBox8)
        Me.GroupBox29.Controls.Add(Me.ComboBox22)
        Me.GroupBox29.Controls.Add(Me.Label101)
        Me.GroupBox29.Controls.Add(Me.Label161)
        Me.GroupBox29.Controls.Add(Me.ComboBox29)
        Me.GroupBox29.Controls.Add(Me.Label196)
        Me.GroupBox29.Controls.Add(Me.ComboBox37)
        Me.GroupBox29.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox29.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox29, "GroupBox29")
        Me.GroupBox29.Name = "GroupBox29"
        Me.GroupBox29.TabStop = False
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label51, False)
        Me.Label51.Name = "Label51"
        '
        'ComboBox9
        '
        Me.ComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox9.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox9.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox9, "ComboBox9")
        Me.ComboBox9.Name = "ComboBox9"
        '
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label52, False)
        Me.Label52.Name = "Label52"
        '
        'ComboBox8
        '
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox8.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox8, "ComboBox8")
        Me.ComboBox8.Name = "ComboBox8"
        '
        'ComboBox22
        '
        Me.ComboBox22.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox22.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox22.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox22, "ComboBox22")
        Me.ComboBox22.Name = "ComboBox22"
        '
        'Label101
        '
        resources.ApplyResources(Me.Label101, "Label101")
        Me.Label101.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label101, False)
        Me.Label101.Name = "Label101"
        '
        'Label161
        '
        resources.ApplyResources(Me.Label161, "Label161")
        Me.Label161.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label161, False)
        Me.Label161.Name = "Label161"
        '
        'ComboBox29
        '
        Me.ComboBox29.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox29.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox29.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox29, "ComboBox29")
        Me.ComboBox29.Name = "ComboBox29"
        '
        'Label196
        '
        resources.ApplyResources(Me.Label196, "Label196")
        Me.Label196.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label196, False)
        Me.Label196.Name = "Label196"
        '
        'ComboBox37
        '
        Me.ComboBox37.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox37.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox37.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox37, "ComboBox37")
        Me.ComboBox37.Name = "ComboBox37"
        '
        'GroupBox28
        '
        Me.GroupBox28.Controls.Add(Me.TextBox104)
        Me.GroupBox28.Controls.Add(Me.TextBox103)
        Me.GroupBox28.Controls.Add(Me.Label141)
        Me.GroupBox28.Controls.Add(Me.Button30)
        Me.GroupBox28.Controls.Add(Me.Label142)
        Me.GroupBox28.Controls.Add(Me.Label143)
        Me.GroupBox28.Controls.Add(Me.TextBox105)
        Me.GroupBox28.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox28.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox28, "GroupBox28")
        Me.GroupBox28.Name = "GroupBox28"
        Me.GroupBox28.TabStop = False
        '
        'TextBox104
        '
        Me.TextBox104.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox104, "TextBox104")
        Me.TextBox104.Name = "TextBox104"
        Me.TextBox104.TabStop = False
        '
        'TextBox103
        '
        Me.TextBox103.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox103, "TextBox103")
        Me.TextBox103.Name = "TextBox103"
        Me.TextBox103.ReadOnly = True
        Me.TextBox103.TabStop = False
        '
        'Label141
        '
        resources.ApplyResources(Me.Label141, "Label141")
        Me.Label141.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label141, False)
        Me.Label141.Name = "Label141"
        '
        'Button30
        '
        resources.ApplyResources(Me.Button30, "Button30")
        Me.Button30.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button30.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlLightLight
        Me.Button30.FlatAppearance.BorderSize = 0
        Me.Button30.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button30.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button30.Image = My.Resources.Resources.Search32
        Me.Button30.Name = "Button30"
        Me.Button30.TabStop = False
        Me.Button30.UseVisualStyleBackColor = False
        '
        'Label142
        '
        resources.ApplyResources(Me.Label142, "Label142")
        Me.Label142.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label142, False)
        Me.Label142.Name = "Label142"
        '
        'Label143
        '
        resources.ApplyResources(Me.Label143, "Label143")
        Me.Label143.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label143, False)
        Me.Label143.Name = "Label143"
        '
        'TextBox105
        '
        Me.TextBox105.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox105, "TextBox105")
        Me.TextBox105.Name = "TextBox105"
        Me.TextBox105.TabStop = False
        '
        'GroupBox27
        '
        Me.GroupBox27.Controls.Add(Me.TextBox64)
        Me.GroupBox27.Controls.Add(Me.Label84)
        Me.GroupBox27.Controls.Add(Me.Button22)
        Me.GroupBox27.Controls.Add(Me.Label125)
        Me.GroupBox27.Controls.Add(Me.TextBox90)
        Me.GroupBox27.Controls.Add(Me.Label194)
        Me.GroupBox27.Controls.Add(Me.TextBox142)
        Me.GroupBox27.Controls.Add(Me.Button55)
        Me.GroupBox27.Controls.Add(Me.TextBox107)
        Me.GroupBox27.Controls.Add(Me.Label146)
        Me.GroupBox27.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox27.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox27, "GroupBox27")
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.TabStop = False
        '
        'TextBox64
        '
        Me.TextBox64.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox64, "TextBox64")
        Me.TextBox64.Name = "TextBox64"
        Me.TextBox64.ReadOnly = True
        Me.TextBox64.TabStop = False
        '
        'Label84
        '
        resources.ApplyResources(Me.Label84, "Label84")
        Me.Label84.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label84, False)
        Me.Label84.Name = "Label84"
        '
        'Button22
        '
        resources.ApplyResources(Me.Button22, "Button22")
        Me.Button22.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button22.FlatAppearance.BorderSize = 0
        Me.Button22.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button22.Image = My.Resources.Resources.Search32
        Me.Button22.Name = "Button22"
        Me.Button22.TabStop = False
        '
        'Label125
        '
        resources.ApplyResources(Me.Label125, "Label125")
        Me.Label125.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label125, False)
        Me.Label125.Name = "Label125"
        '
        'TextBox90
        '
        Me.TextBox90.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox90, "TextBox90")
        Me.TextBox90.Name = "TextBox90"
        '
        'Label194
        '
        resources.ApplyResources(Me.Label194, "Label194")
        Me.Label194.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label194, False)
        Me.Label194.Name = "Label194"
        '
        'TextBox142
        '
        Me.TextBox142.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox142, "TextBox142")
        Me.TextBox142.Name = "TextBox142"
        Me.TextBox142.ReadOnly = True
        Me.TextBox142.TabStop = False
        '
        'Button55
        '
        resources.ApplyResources(Me.Button55, "Button55")
        Me.Button55.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button55.FlatAppearance.BorderSize = 0
        Me.Button55.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button55.Image = My.Resources.Resources.Search32
        Me.Button55.Name = "Button55"
        Me.Button55.TabStop = False
        '
        'TextBox107
        '
        Me.TextBox107.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox107, "TextBox107")
        Me.TextBox107.Name = "TextBox107"
        '
        'Label146
        '
        resources.ApplyResources(Me.Label146, "Label146")
        Me.Label146.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label146, False)
        Me.Label146.Name = "Label146"
        '
        'GroupBox26
        '
        Me.GroupBox26.Controls.Add(Me.TextBox36)
        Me.GroupBox26.Controls.Add(Me.Label40)
        Me.GroupBox26.Controls.Add(Me.TextBox49)
        Me.GroupBox26.Controls.Add(Me.Label56)
        Me.GroupBox26.Controls.Add(Me.TextBox50)
        Me.GroupBox26.Controls.Add(Me.Label58)
        Me.GroupBox26.Controls.Add(Me.TextBox109)
        Me.GroupBox26.Controls.Add(Me.Label149)
        Me.GroupBox26.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox26.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox26, "GroupBox26")
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.TabStop = False
        '
        'TextBox36
        '
        Me.TextBox36.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox36, "TextBox36")
        Me.TextBox36.Name = "TextBox36"
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label40, False)
        Me.Label40.Name = "Label40"
        '
        'TextBox49
        '
        Me.TextBox49.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox49, "TextBox49")
        Me.TextBox49.Name = "TextBox49"
        '
        'Label56
        '
        resources.ApplyResources(Me.Label56, "Label56")
        Me.Label56.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label56, False)
        Me.Label56.Name = "Label56"
        '
        'TextBox50
        '
        Me.TextBox50.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox50, "TextBox50")
        Me.TextBox50.Name = "TextBox50"
        '
        'Label58
        '
        resources.ApplyResources(Me.Label58, "Label58")
        Me.Label58.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label58, False)
        Me.Label58.Name = "Label58"
        '
        'TextBox109
        '
        Me.TextBox109.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox109, "TextBox109")
        Me.TextBox109.Name = "TextBox109"
        '
        'Label149
        '
        resources.ApplyResources(Me.Label149, "Label149")
        Me.Label149.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label149, False)
        Me.Label149.Name = "Label149"
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.CheckBox23)
        Me.GroupBox24.Controls.Add(Me.CheckBox17)
        Me.GroupBox24.Controls.Add(Me.CheckBox52)
        Me.GroupBox24.Controls.Add(Me.CheckBox44)
        Me.GroupBox24.Controls.Add(Me.TextBox60)
        Me.GroupBox24.Controls.Add(Me.Label78)
        Me.GroupBox24.Controls.Add(Me.Button83)
        Me.GroupBox24.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox24.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox24, "GroupBox24")
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.TabStop = False
        '
        'CheckBox23
        '
        resources.ApplyResources(Me.CheckBox23, "CheckBox23")
        Me.CheckBox23.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox23.Name = "CheckBox23"
        Me.CheckBox23.UseVisualStyleBackColor = True
        '
        'CheckBox17
        '
        resources.ApplyResources(Me.CheckBox17, "CheckBox17")
        Me.CheckBox17.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.UseVisualStyleBackColor = True
        '
        'CheckBox52
        '
        resources.ApplyResources(Me.CheckBox52, "CheckBox52")
        Me.CheckBox52.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox52.Name = "CheckBox52"
        Me.CheckBox52.UseVisualStyleBackColor = True
        '
        'CheckBox44
        '
        resources.ApplyResources(Me.CheckBox44, "CheckBox44")
        Me.CheckBox44.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox44.Name = "CheckBox44"
        Me.CheckBox44.UseVisualStyleBackColor = True
        '
        'TextBox60
        '
        Me.TextBox60.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox60, "TextBox60")
        Me.TextBox60.Name = "TextBox60"
        '
        'Label78
        '
        resources.ApplyResources(Me.Label78, "Label78")
        Me.Label78.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label78, False)
        Me.Label78.Name = "Label78"
        '
        'Button83
        '
        resources.ApplyResources(Me.Button83, "Button83")
        Me.Button83.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button83.FlatAppearance.BorderSize = 0
        Me.Button83.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button83.Image = My.Resources.Resources.Search32
        Me.Button83.Name = "Button83"
        Me.Button83.TabStop = False
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.CheckBox10)
        Me.GroupBox23.Controls.Add(Me.CheckBox14)
        Me.GroupBox23.Controls.Add(Me.CheckBox36)
        Me.GroupBox23.Controls.Add(Me.CheckBox20)
        Me.GroupBox23.Controls.Add(Me.CheckBox15)
        Me.GroupBox23.Controls.Add(Me.CheckBox59)
        Me.GroupBox23.Controls.Add(Me.CheckBox6)
        Me.GroupBox23.Controls.Add(Me.CheckBox7)
        Me.GroupBox23.Controls.Add(Me.CheckBox8)
        Me.GroupBox23.Controls.Add(Me.CheckBox48)
        Me.GroupBox23.Controls.Add(Me.CheckBox54)
        Me.GroupBox23.Controls.Add(Me.CheckBox55)
        Me.GroupBox23.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox23.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox23, "GroupBox23")
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.TabStop = False
        '
        'CheckBox10
        '
        resources.ApplyResources(Me.CheckBox10, "CheckBox10")
        Me.CheckBox10.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox10.Name = "CheckBox10"
        '
        'CheckBox14
        '
        resources.ApplyResources(Me.CheckBox14, "CheckBox14")
        Me.CheckBox14.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox14.Name = "CheckBox14"
        '
        'CheckBox36
        '
        resources.ApplyResources(Me.CheckBox36, "CheckBox36")
        Me.CheckBox36.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox36.Name = "CheckBox36"
        Me.CheckBox36.UseVisualStyleBackColor = True
        '
        'CheckBox20
        '
        resources.ApplyResources(Me.CheckBox20, "CheckBox20")
        Me.CheckBox20.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox20.Name = "CheckBox20"
        Me.CheckBox20.UseVisualStyleBackColor = True
        '
        'CheckBox15
        '
        resources.ApplyResources(Me.CheckBox15, "CheckBox15")
        Me.CheckBox15.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox15.Name = "CheckBox15"
        '
        'CheckBox59
        '
        resources.ApplyResources(Me.CheckBox59, "CheckBox59")
        Me.CheckBox59.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox59.Name = "CheckBox59"
        Me.ToolTip1.SetToolTip(Me.CheckBox59, resources.GetString("CheckBox59.ToolTip"))
        Me.CheckBox59.UseVisualStyleBackColor = True
        '
        'CheckBox48
        '
        resources.ApplyResources(Me.CheckBox48, "CheckBox48")
        Me.CheckBox48.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox48.Name = "CheckBox48"
        Me.CheckBox48.UseVisualStyleBackColor = True
        '
        'CheckBox54
        '
        resources.ApplyResources(Me.CheckBox54, "CheckBox54")
        Me.CheckBox54.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox54.Name = "CheckBox54"
        Me.CheckBox54.UseVisualStyleBackColor = True
        '
        'CheckBox55
        '
        resources.ApplyResources(Me.CheckBox55, "CheckBox55")
        Me.CheckBox55.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox55.Name = "CheckBox55"
        Me.CheckBox55.UseVisualStyleBackColor = True
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.CheckBox2)
        Me.GroupBox22.Controls.Add(Me.CheckBox12)
        Me.GroupBox22.Controls.Add(Me.CheckBox13)
        Me.GroupBox22.Controls.Add(Me.CheckBox38)
        Me.GroupBox22.Controls.Add(Me.CheckBox57)
        Me.GroupBox22.Controls.Add(Me.CheckBox56)
        Me.GroupBox22.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox22.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox22, "GroupBox22")
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.TabStop = False
        '
        'CheckBox2
        '
        resources.ApplyResources(Me.CheckBox2, "CheckBox2")
        Me.CheckBox2.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox2.Name = "CheckBox2"
        '
        'CheckBox12
        '
        resources.ApplyResources(Me.CheckBox12, "CheckBox12")
        Me.CheckBox12.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox12.Name = "CheckBox12"
        '
        'CheckBox13
        '
        resources.ApplyResources(Me.CheckBox13, "CheckBox13")
        Me.CheckBox13.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox13.Name = "CheckBox13"
        '
        'CheckBox38
        '
        resources.ApplyResources(Me.CheckBox38, "CheckBox38")
        Me.CheckBox38.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox38.Name = "CheckBox38"
        Me.CheckBox38.UseVisualStyleBackColor = True
        '
        'CheckBox57
        '
        resources.ApplyResources(Me.CheckBox57, "CheckBox57")
        Me.CheckBox57.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox57.Name = "CheckBox57"
        Me.CheckBox57.UseVisualStyleBackColor = True
        '
        'CheckBox56
        '
        resources.ApplyResources(Me.CheckBox56, "CheckBox56")
        Me.CheckBox56.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox56.Name = "CheckBox56"
        Me.CheckBox56.UseVisualStyleBackColor = True
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.ItuAutoReconciliation)
        Me.GroupBox21.Controls.Add(Me.TextBox41)
        Me.GroupBox21.Controls.Add(Me.Label47)
        Me.GroupBox21.Controls.Add(Me.CheckBox1)
        Me.GroupBox21.Controls.Add(Me.CheckBox11)
        Me.GroupBox21.Controls.Add(Me.CheckBox18)
        Me.GroupBox21.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox21.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox21, "GroupBox21")
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.TabStop = False
        '
        'ItuAutoReconciliation
        '
        resources.ApplyResources(Me.ItuAutoReconciliation, "ItuAutoReconciliation")
        Me.ItuAutoReconciliation.Font = My.MySettings.Default.DefaultFont
        Me.ItuAutoReconciliation.Name = "ItuAutoReconciliation"
        Me.ItuAutoReconciliation.UseVisualStyleBackColor = True
        '
        'TextBox41
        '
        Me.TextBox41.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox41, "TextBox41")
        Me.TextBox41.Name = "TextBox41"
        '
        'Label47
        '
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label47, False)
        Me.Label47.Name = "Label47"
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox1.Name = "CheckBox1"
        '
        'CheckBox11
        '
        resources.ApplyResources(Me.CheckBox11, "CheckBox11")
        Me.CheckBox11.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox11.Name = "CheckBox11"
        '
        'CheckBox18
        '
        resources.ApplyResources(Me.CheckBox18, "CheckBox18")
        Me.CheckBox18.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox18.Name = "CheckBox18"
        Me.CheckBox18.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox48)
        Me.TabPage3.Controls.Add(Me.GroupBox32)
        Me.TabPage3.Controls.Add(Me.GroupBox36)
        Me.TabPage3.Controls.Add(Me.GroupBox35)
        Me.TabPage3.Controls.Add(Me.GroupBox33)
        Me.TabPage3.Controls.Add(Me.GroupBox31)
        Me.TabPage3.Controls.Add(Me.GroupBox30)
        Me.TabPage3.Controls.Add(Me.Button54)
        Me.TabPage3.Controls.Add(Me.GroupBox10)
        Me.TabPage3.Controls.Add(Me.GroupBox9)
        Me.TabPage3.Controls.Add(Me.Button29)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox48
        '
        Me.GroupBox48.Controls.Add(Me.CheckBox26)
        Me.GroupBox48.Controls.Add(Me.CheckBox9)
        Me.GroupBox48.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox48.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox48, "GroupBox48")
        Me.GroupBox48.Name = "GroupBox48"
        Me.GroupBox48.TabStop = False
        '
        'CheckBox26
        '
        resources.ApplyResources(Me.CheckBox26, "CheckBox26")
        Me.CheckBox26.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox26.Name = "CheckBox26"
        Me.CheckBox26.UseVisualStyleBackColor = True
        '
        'CheckBox9
        '
        resources.ApplyResources(Me.CheckBox9, "CheckBox9")
        Me.CheckBox9.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'GroupBox32
        '
        Me.GroupBox32.Controls.Add(Me.FlagAsCustomerVoucherIfCustomerMissing)
        Me.GroupBox32.Controls.Add(Me.CashjournalWithDaystakingsCheckBox)
        Me.GroupBox32.Controls.Add(Me.ComboBox39)
        Me.GroupBox32.Controls.Add(Me.Label207)
        Me.GroupBox32.Controls.Add(Me.ComboBox38)
        Me.GroupBox32.Controls.Add(Me.Label206)
        Me.GroupBox32.Controls.Add(Me.ComboBox16)
        Me.GroupBox32.Controls.Add(Me.Label95)
        Me.GroupBox32.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox32.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox32, "GroupBox32")
        Me.GroupBox32.Name = "GroupBox32"
        Me.GroupBox32.TabStop = False
        '
        'FlagAsCustomerVoucherIfCustomerMissing
        '
        resources.ApplyResources(Me.FlagAsCustomerVoucherIfCustomerMissing, "FlagAsCustomerVoucherIfCustomerMissing")
        Me.FlagAsCustomerVoucherIfCustomerMissing.Font = My.MySettings.Default.DefaultFont
        Me.FlagAsCustomerVoucherIfCustomerMissing.Name = "FlagAsCustomerVoucherIfCustomerMissing"
        Me.FlagAsCustomerVoucherIfCustomerMissing.UseVisualStyleBackColor = True
        '
        'CashjournalWithDaystakingsCheckBox
        '
        resources.ApplyResources(Me.CashjournalWithDaystakingsCheckBox, "CashjournalWithDaystakingsCheckBox")
        Me.CashjournalWithDaystakingsCheckBox.Font = My.MySettings.Default.DefaultFont
        Me.CashjournalWithDaystakingsCheckBox.Name = "CashjournalWithDaystakingsCheckBox"
        Me.CashjournalWithDaystakingsCheckBox.UseVisualStyleBackColor = True
        '
        'ComboBox39
        '
        Me.ComboBox39.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox39.DropDownWidth = 160
        Me.ComboBox39.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox39.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox39, "ComboBox39")
        Me.ComboBox39.Name = "ComboBox39"
        '
        'Label207
        '
        resources.ApplyResources(Me.Label207, "Label207")
        Me.Label207.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label207, False)
        Me.Label207.Name = "Label207"
        '
        'ComboBox38
        '
        Me.ComboBox38.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox38.DropDownWidth = 160
        Me.ComboBox38.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox38.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox38, "ComboBox38")
        Me.ComboBox38.Name = "ComboBox38"
        '
        'Label206
        '
        resources.ApplyResources(Me.Label206, "Label206")
        Me.Label206.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label206, False)
        Me.Label206.Name = "Label206"
        '
        'ComboBox16
        '
        Me.ComboBox16.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox16.DropDownWidth = 160
        Me.ComboBox16.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox16.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox16, "ComboBox16")
        Me.ComboBox16.Name = "ComboBox16"
        '
        'Label95
        '
        resources.ApplyResources(Me.Label95, "Label95")
        Me.Label95.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label95, False)
        Me.Label95.Name = "Label95"
        '
        'GroupBox36
        '
        Me.GroupBox36.Controls.Add(Me.ComboBox7)
        Me.GroupBox36.Controls.Add(Me.Label42)
        Me.GroupBox36.Controls.Add(Me.TextBox38)
        Me.GroupBox36.Controls.Add(Me.Label43)
        Me.GroupBox36.Controls.Add(Me.TextBox37)
        Me.GroupBox36.Controls.Add(Me.Label44)
        Me.GroupBox36.Controls.Add(Me.TextBox69)
        Me.GroupBox36.Controls.Add(Me.Button65)
        Me.GroupBox36.Controls.Add(Me.Label90)
        Me.GroupBox36.Controls.Add(Me.TextBox70)
        Me.GroupBox36.Controls.Add(Me.Label91)
        Me.GroupBox36.Controls.Add(Me.TextBox72)
        Me.GroupBox36.Controls.Add(Me.Label94)
        Me.GroupBox36.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox36.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox36, "GroupBox36")
        Me.GroupBox36.Name = "GroupBox36"
        Me.GroupBox36.TabStop = False
        '
        'ComboBox7
        '
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.DropDownWidth = 160
        Me.ComboBox7.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox7.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox7, "ComboBox7")
        Me.ComboBox7.Name = "ComboBox7"
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label42, False)
        Me.Label42.Name = "Label42"
        '
        'TextBox38
        '
        Me.TextBox38.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox38, "TextBox38")
        Me.TextBox38.Name = "TextBox38"
        '
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label43, False)
        Me.Label43.Name = "Label43"
        '
        'TextBox37
        '
        Me.TextBox37.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox37, "TextBox37")
        Me.TextBox37.Name = "TextBox37"
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label44, False)
        Me.Label44.Name = "Label44"
        '
        'TextBox69
        '
        Me.TextBox69.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox69, "TextBox69")
        Me.TextBox69.Name = "TextBox69"
        '
        'Button65
        '
        resources.ApplyResources(Me.Button65, "Button65")
        Me.Button65.Font = My.MySettings.Default.DefaultFont
        Me.Button65.Name = "Button65"
        Me.Button65.UseVisualStyleBackColor = True
        '
        'Label90
        '
        resources.ApplyResources(Me.Label90, "Label90")
        Me.Label90.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label90, False)
        Me.Label90.Name = "Label90"
        '
        'TextBox70
        '
        Me.TextBox70.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox70, "TextBox70")
        Me.TextBox70.Name = "TextBox70"
        '
        'Label91
        '
        resources.ApplyResources(Me.Label91, "Label91")
        Me.Label91.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label91, False)
        Me.Label91.Name = "Label91"
        '
        'TextBox72
        '
        Me.TextBox72.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox72, "TextBox72")
        Me.TextBox72.Name = "TextBox72"
        '
        'Label94
        '
        resources.ApplyResources(Me.Label94, "Label94")
        Me.Label94.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label94, False)
        Me.Label94.Name = "Label94"
        '
        'GroupBox35
        '
        Me.GroupBox35.Controls.Add(Me.CheckBox30)
        Me.GroupBox35.Controls.Add(Me.CheckBox16)
        Me.GroupBox35.Controls.Add(Me.CheckBox3)
        Me.GroupBox35.Controls.Add(Me.CheckBox46)
        Me.GroupBox35.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox35.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox35, "GroupBox35")
        Me.GroupBox35.Name = "GroupBox35"
        Me.GroupBox35.TabStop = False
        '
        'CheckBox30
        '
        resources.ApplyResources(Me.CheckBox30, "CheckBox30")
        Me.CheckBox30.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox30.Name = "CheckBox30"
        Me.CheckBox30.UseVisualStyleBackColor = True
        '
        'CheckBox16
        '
        resources.ApplyResources(Me.CheckBox16, "CheckBox16")
        Me.CheckBox16.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        resources.ApplyResources(Me.CheckBox3, "CheckBox3")
        Me.CheckBox3.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox46
        '
        resources.ApplyResources(Me.CheckBox46, "CheckBox46")
        Me.CheckBox46.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox46.Name = "CheckBox46"
        Me.CheckBox46.UseVisualStyleBackColor = True
        '
        'GroupBox33
        '
        Me.GroupBox33.Controls.Add(Me.ComboBox30)
        Me.GroupBox33.Controls.Add(Me.Label123)
        Me.GroupBox33.Controls.Add(Me.Label124)
        Me.GroupBox33.Controls.Add(Me.TextBox89)
        Me.GroupBox33.Controls.Add(Me.Label126)
        Me.GroupBox33.Controls.Add(Me.TextBox91)
        Me.GroupBox33.Controls.Add(Me.Label152)
        Me.GroupBox33.Controls.Add(Me.TextBox111)
        Me.GroupBox33.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox33.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox33, "GroupBox33")
        Me.GroupBox33.Name = "GroupBox33"
        Me.GroupBox33.TabStop = False
        '
        'ComboBox30
        '
        Me.ComboBox30.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox30.Font = My.MySettings.Default.DefaultFont
        Me.ComboBox30.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox30, "ComboBox30")
        Me.ComboBox30.Name = "ComboBox30"
        '
        'Label123
        '
        resources.ApplyResources(Me.Label123, "Label123")
        Me.Label123.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label123, False)
        Me.Label123.Name = "Label123"
        '
        'Label124
        '
        resources.ApplyResources(Me.Label124, "Label124")
        Me.Label124.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label124, False)
        Me.Label124.Name = "Label124"
        '
        'TextBox89
        '
        Me.TextBox89.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox89, "TextBox89")
        Me.TextBox89.Name = "TextBox89"
        '
        'Label126
        '
        resources.ApplyResources(Me.Label126, "Label126")
        Me.Label126.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label126, False)
        Me.Label126.Name = "Label126"
        '
        'TextBox91
        '
        Me.TextBox91.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox91, "TextBox91")
        Me.TextBox91.Name = "TextBox91"
        '
        'Label152
        '
        resources.ApplyResources(Me.Label152, "Label152")
        Me.Label152.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label152, False)
        Me.Label152.Name = "Label152"
        '
        'TextBox111
        '
        Me.TextBox111.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox111, "TextBox111")
        Me.TextBox111.Name = "TextBox111"
        Me.TextBox111.UseSystemPasswordChar = True
        '
        'GroupBox31
        '
        Me.GroupBox31.Controls.Add(Me.TextBox80)
        Me.GroupBox31.Controls.Add(Me.Label128)
        Me.GroupBox31.Controls.Add(Me.TextBox79)
        Me.GroupBox31.Controls.Add(Me.Label127)
        Me.GroupBox31.Controls.Add(Me.TextBox92)
        Me.GroupBox31.Controls.Add(Me.Label202)
        Me.GroupBox31.Controls.Add(Me.TextBox4)
        Me.GroupBox31.Controls.Add(Me.TextBox15)
        Me.GroupBox31.Controls.Add(Me.Label18)
        Me.GroupBox31.Controls.Add(Me.Label11)
        Me.GroupBox31.Controls.Add(Me.TextBox144)
        Me.GroupBox31.Controls.Add(Me.TextBox8)
        Me.GroupBox31.Controls.Add(Me.Label198)
        Me.GroupBox31.Controls.Add(Me.Label10)
        Me.GroupBox31.Controls.Add(Me.TextBox143)
        Me.GroupBox31.Controls.Add(Me.Button3)
        Me.GroupBox31.Controls.Add(Me.TextBox7)
        Me.GroupBox31.Controls.Add(Me.Label195)
        Me.GroupBox31.Controls.Add(Me.TextBox6)
        Me.GroupBox31.Controls.Add(Me.Label9)
        Me.GroupBox31.Controls.Add(Me.Label7)
        Me.GroupBox31.Controls.Add(Me.TextBox121)
        Me.GroupBox31.Controls.Add(Me.TextBox34)
        Me.GroupBox31.Controls.Add(Me.Label167)
        Me.GroupBox31.Controls.Add(Me.Label38)
        Me.GroupBox31.Controls.Add(Me.Label39)
        Me.GroupBox31.Controls.Add(Me.TextBox35)
        Me.GroupBox31.Controls.Add(Me.Label85)
        Me.GroupBox31.Controls.Add(Me.TextBox65)
        Me.GroupBox31.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox31.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox31, "GroupBox31")
        Me.GroupBox31.Name = "GroupBox31"
        Me.GroupBox31.TabStop = False
        '
        'TextBox80
        '
        Me.TextBox80.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox80, "TextBox80")
        Me.TextBox80.Name = "TextBox80"
        '
        'Label128
        '
        resources.ApplyResources(Me.Label128, "Label128")
        Me.Label128.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label128, False)
        Me.Label128.Name = "Label128"
        '
        'TextBox79
        '
        Me.TextBox79.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox79, "TextBox79")
        Me.TextBox79.Name = "TextBox79"
        '
        'Label127
        '
        resources.ApplyResources(Me.Label127, "Label127")
        Me.Label127.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label127, False)
        Me.Label127.Name = "Label127"
        '
        'TextBox92
        '
        Me.TextBox92.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox92, "TextBox92")
        Me.TextBox92.Name = "TextBox92"
        '
        'Label202
        '
        resources.ApplyResources(Me.Label202, "Label202")
        Me.Label202.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label202, False)
        Me.Label202.Name = "Label202"
        '
        'TextBox144
        '
        Me.TextBox144.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox144, "TextBox144")
        Me.TextBox144.Name = "TextBox144"
        '
        'Label198
        '
        resources.ApplyResources(Me.Label198, "Label198")
        Me.Label198.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label198, False)
        Me.Label198.Name = "Label198"
        '
        'TextBox143
        '
        Me.TextBox143.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox143, "TextBox143")
        Me.TextBox143.Name = "TextBox143"
        '
        'Button3
        '
        Me.Button3.Font = My.MySettings.Default.DefaultFont
        Me.Button3.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.TabStop = False
        '
        'Label195
        '
        resources.ApplyResources(Me.Label195, "Label195")
        Me.Label195.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label195, False)
        Me.Label195.Name = "Label195"
        '
        'TextBox121
        '
        Me.TextBox121.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox121, "TextBox121")
        Me.TextBox121.Name = "TextBox121"
        '
        'TextBox34
        '
        Me.TextBox34.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox34, "TextBox34")
        Me.TextBox34.Name = "TextBox34"
        '
        'Label167
        '
        resources.ApplyResources(Me.Label167, "Label167")
        Me.Label167.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label167, False)
        Me.Label167.Name = "Label167"
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label38, False)
        Me.Label38.Name = "Label38"
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label39, False)
        Me.Label39.Name = "Label39"
        '
        'TextBox35
        '
        Me.TextBox35.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox35, "TextBox35")
        Me.TextBox35.Name = "TextBox35"
        Me.ToolTip1.SetToolTip(Me.TextBox35, resources.GetString("TextBox35.ToolTip"))
        '
        'Label85
        '
        resources.ApplyResources(Me.Label85, "Label85")
        Me.Label85.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label85, False)
        Me.Label85.Name = "Label85"
        '
        'TextBox65
        '
        Me.TextBox65.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox65, "TextBox65")
        Me.TextBox65.Name = "TextBox65"
        '
        'GroupBox30
        '
        Me.GroupBox30.Controls.Add(Me.TextBox52)
        Me.GroupBox30.Controls.Add(Me.Label60)
        Me.GroupBox30.Controls.Add(Me.TextBox53)
        Me.GroupBox30.Controls.Add(Me.Label61)
        Me.GroupBox30.Controls.Add(Me.TextBox54)
        Me.GroupBox30.Controls.Add(Me.TextBox55)
        Me.GroupBox30.Controls.Add(Me.Label62)
        Me.GroupBox30.Controls.Add(Me.Label63)
        Me.GroupBox30.Controls.Add(Me.TextBox136)
        Me.GroupBox30.Controls.Add(Me.Label181)
        Me.GroupBox30.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox30.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox30, "GroupBox30")
        Me.GroupBox30.Name = "GroupBox30"
        Me.GroupBox30.TabStop = False
        '
        'TextBox52
        '
        Me.TextBox52.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox52, "TextBox52")
        Me.TextBox52.Name = "TextBox52"
        '
        'Label60
        '
        resources.ApplyResources(Me.Label60, "Label60")
        Me.Label60.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label60, False)
        Me.Label60.Name = "Label60"
        '
        'TextBox53
        '
        Me.TextBox53.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox53, "TextBox53")
        Me.TextBox53.Name = "TextBox53"
        '
        'Label61
        '
        resources.ApplyResources(Me.Label61, "Label61")
        Me.Label61.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label61, False)
        Me.Label61.Name = "Label61"
        '
        'TextBox54
        '
        Me.TextBox54.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox54, "TextBox54")
        Me.TextBox54.Name = "TextBox54"
        '
        'TextBox55
        '
        Me.TextBox55.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox55, "TextBox55")
        Me.TextBox55.Name = "TextBox55"
        '
        'Label62
        '
        resources.ApplyResources(Me.Label62, "Label62")
        Me.Label62.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label62, False)
        Me.Label62.Name = "Label62"
        '
        'Label63
        '
        resources.ApplyResources(Me.Label63, "Label63")
        Me.Label63.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label63, False)
        Me.Label63.Name = "Label63"
        '
        'TextBox136
        '
        Me.TextBox136.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox136, "TextBox136")
        Me.TextBox136.Name = "TextBox136"
        '
        'Label181
        '
        resources.ApplyResources(Me.Label181, "Label181")
        Me.Label181.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label181, False)
        Me.Label181.Name = "Label181"
        '
        'Button54
        '
        resources.ApplyResources(Me.Button54, "Button54")
        Me.Button54.Name = "Button54"
        Me.Button54.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.TextBox117)
        Me.GroupBox10.Controls.Add(Me.Label163)
        Me.GroupBox10.Controls.Add(Me.CheckBox32)
        Me.GroupBox10.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox10.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox10, "GroupBox10")
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.TabStop = False
        '
        'TextBox117
        '
        Me.TextBox117.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox117, "TextBox117")
        Me.TextBox117.Name = "TextBox117"
        '
        'Label163
        '
        resources.ApplyResources(Me.Label163, "Label163")
        Me.Label163.Font = My.MySettings.Default.DefaultFont
        Me.Label163.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label163, False)
        Me.Label163.Name = "Label163"
        '
        'CheckBox32
        '
        resources.ApplyResources(Me.CheckBox32, "CheckBox32")
        Me.CheckBox32.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox32.Name = "CheckBox32"
        Me.CheckBox32.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Button86)
        Me.GroupBox9.Controls.Add(Me.TextBox5)
        Me.GroupBox9.Controls.Add(Me.Label64)
        Me.GroupBox9.Controls.Add(Me.TextBox112)
        Me.GroupBox9.Controls.Add(Me.Label153)
        Me.GroupBox9.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox9.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'Button86
        '
        Me.Button86.Font = My.MySettings.Default.DefaultFont
        Me.Button86.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button86, "Button86")
        Me.Button86.Name = "Button86"
        Me.Button86.TabStop = False
        '
        'TextBox5
        '
        Me.TextBox5.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox5, "TextBox5")
        Me.TextBox5.Name = "TextBox5"
        '
        'Label64
        '
        resources.ApplyResources(Me.Label64, "Label64")
        Me.Label64.Font = My.MySettings.Default.DefaultFont
        Me.Label64.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label64, False)
        Me.Label64.Name = "Label64"
        '
        'TextBox112
        '
        Me.TextBox112.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox112, "TextBox112")
        Me.TextBox112.Name = "TextBox112"
        Me.TextBox112.UseSystemPasswordChar = True
        '
        'Label153
        '
        resources.ApplyResources(Me.Label153, "Label153")
        Me.Label153.Font = My.MySettings.Default.DefaultFont
        Me.Label153.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label153, False)
        Me.Label153.Name = "Label153"
        '
        'Button29
        '
        resources.ApplyResources(Me.Button29, "Button29")
        Me.Button29.Name = "Button29"
        Me.Button29.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.GroupBox45)
        Me.TabPage5.Controls.Add(Me.GroupBox44)
        Me.TabPage5.Controls.Add(Me.GroupBox19)
        Me.TabPage5.Controls.Add(Me.GroupBox11)
        Me.TabPage5.Controls.Add(Me.GroupBox1)
        Me.TabPage5.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'GroupBox45
        '
        Me.GroupBox45.Controls.Add(Me.TextBox62)
        Me.GroupBox45.Controls.Add(Me.Label79)
        Me.GroupBox45.Controls.Add(Me.TextBox61)
        Me.GroupBox45.Controls.Add(Me.Label80)
        Me.GroupBox45.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox45.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox45, "GroupBox45")
        Me.GroupBox45.Name = "GroupBox45"
        Me.GroupBox45.TabStop = False
        '
        'TextBox62
        '
        Me.TextBox62.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox62, "TextBox62")
        Me.TextBox62.Name = "TextBox62"
        '
        'Label79
        '
        resources.ApplyResources(Me.Label79, "Label79")
        Me.Label79.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label79, False)
        Me.Label79.Name = "Label79"
        '
        'TextBox61
        '
        Me.TextBox61.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox61, "TextBox61")
        Me.TextBox61.Name = "TextBox61"
        '
        'Label80
        '
        resources.ApplyResources(Me.Label80, "Label80")
        Me.Label80.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label80, False)
        Me.Label80.Name = "Label80"
        '
        'GroupBox44
        '
        Me.GroupBox44.Controls.Add(Me.TextBox1)
        Me.GroupBox44.Controls.Add(Me.Label1)
        Me.GroupBox44.Controls.Add(Me.CheckBox51)
        Me.GroupBox44.Controls.Add(Me.Label192)
        Me.GroupBox44.Controls.Add(Me.TextBox140)
    End Sub

End Class
