Partial Class SetupForm
    Inherits System.Windows.Forms.Form

    'REM Diese Prozedur ist für den Windows Form-Designer erforderlich.
    'REM Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'REM Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetupForm))
        HelperButton1.SetHelperNoPopup(Label187, False)
        Label187.Name = "Label187"
        resources.ApplyResources(TextBox137, "TextBox137")
        TextBox137.Name = "TextBox137"
        resources.ApplyResources(Label186, "Label186")
        HelperButton1.SetHelperNoPopup(Label186, False)
        Label186.Name = "Label186"
        '
        'TabPage13
        '
        TabPage13.Controls.Add(GroupBox40)
        TabPage13.Controls.Add(GroupBox39)
        resources.ApplyResources(TabPage13, "TabPage13")
        TabPage13.Name = "TabPage13"
        TabPage13.UseVisualStyleBackColor = True
        '
        'GroupBox40
        '
        GroupBox40.Controls.Add(Label204)
        GroupBox40.Controls.Add(CheckBox60)
        GroupBox40.Controls.Add(Label203)
        GroupBox40.Font = My.MySettings.Default.GroupBoxFont
        GroupBox40.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(GroupBox40, "GroupBox40")
        GroupBox40.Name = "GroupBox40"
        GroupBox40.TabStop = False
        '
        'Label204
        '
        Label204.Font = My.MySettings.Default.DefaultFont
        Label204.ForeColor = My.MySettings.Default.InfoColor
        HelperButton1.SetHelperNoPopup(Label204, False)
        resources.ApplyResources(Label204, "Label204")
        Label204.Name = "Label204"
        '
        'CheckBox60
        '
        resources.ApplyResources(CheckBox60, "CheckBox60")
        CheckBox60.Font = My.MySettings.Default.DefaultFont
        CheckBox60.ForeColor = System.Drawing.SystemColors.ControlText
        CheckBox60.Name = "CheckBox60"
        CheckBox60.UseVisualStyleBackColor = True
        '
        'Label203
        '
        Label203.Font = My.MySettings.Default.DefaultFont
        Label203.ForeColor = System.Drawing.SystemColors.ControlText
        HelperButton1.SetHelperNoPopup(Label203, False)
        resources.ApplyResources(Label203, "Label203")
        Label203.Name = "Label203"
        '
        'GroupBox39
        '
        GroupBox39.Controls.Add(ComboBox28)
        GroupBox39.Controls.Add(Label199)
        GroupBox39.Controls.Add(Label200)
        GroupBox39.Controls.Add(LinkLabel3)
        GroupBox39.Controls.Add(TextBox145)
        GroupBox39.Font = My.MySettings.Default.GroupBoxFont
        GroupBox39.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(GroupBox39, "GroupBox39")
        GroupBox39.Name = "GroupBox39"
        GroupBox39.TabStop = False
        '
        'ComboBox28
        '
        ComboBox28.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBox28.Font = My.MySettings.Default.DefaultFont
        ComboBox28.FormattingEnabled = True
        resources.ApplyResources(ComboBox28, "ComboBox28")
        ComboBox28.Name = "ComboBox28"
        '
        'Label199
        '
        Label199.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label199, False)
        resources.ApplyResources(Label199, "Label199")
        Label199.Name = "Label199"
        '
        'Label200
        '
        resources.ApplyResources(Label200, "Label200")
        Label200.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label200, False)
        Label200.Name = "Label200"
        '
        'LinkLabel3
        '
        resources.ApplyResources(LinkLabel3, "LinkLabel3")
        LinkLabel3.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(LinkLabel3, False)
        LinkLabel3.Name = "LinkLabel3"
        LinkLabel3.TabStop = True
        '
        'TextBox145
        '
        TextBox145.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox145, "TextBox145")
        TextBox145.Name = "TextBox145"
        '
        'TabPage15
        '
        TabPage15.Controls.Add(Label114)
        TabPage15.Controls.Add(Label113)
        TabPage15.Controls.Add(TextBox40)
        TabPage15.Controls.Add(Label112)
        TabPage15.Controls.Add(Label111)
        TabPage15.Controls.Add(TextBox10)
        TabPage15.Controls.Add(Label110)
        TabPage15.Controls.Add(CheckBox47)
        TabPage15.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TabPage15, "TabPage15")
        TabPage15.Name = "TabPage15"
        TabPage15.UseVisualStyleBackColor = True
        '
        'Label114
        '
        resources.ApplyResources(Label114, "Label114")
        Label114.ForeColor = My.MySettings.Default.InfoColor
        HelperButton1.SetHelperNoPopup(Label114, True)
        Label114.Name = "Label114"
        '
        'Label113
        '
        resources.ApplyResources(Label113, "Label113")
        HelperButton1.SetHelperNoPopup(Label113, False)
        Label113.Name = "Label113"
        '
        'TextBox40
        '
        resources.ApplyResources(TextBox40, "TextBox40")
        TextBox40.Name = "TextBox40"
        '
        'Label112
        '
        resources.ApplyResources(Label112, "Label112")
        HelperButton1.SetHelperNoPopup(Label112, False)
        Label112.Name = "Label112"
        '
        'Label111
        '
        resources.ApplyResources(Label111, "Label111")
        HelperButton1.SetHelperNoPopup(Label111, False)
        Label111.Name = "Label111"
        '
        'TextBox10
        '
        resources.ApplyResources(TextBox10, "TextBox10")
        TextBox10.Name = "TextBox10"
        '
        'Label110
        '
        resources.ApplyResources(Label110, "Label110")
        HelperButton1.SetHelperNoPopup(Label110, True)
        Label110.Name = "Label110"
        '
        'CheckBox47
        '
        resources.ApplyResources(CheckBox47, "CheckBox47")
        CheckBox47.Name = "CheckBox47"
        CheckBox47.UseVisualStyleBackColor = True
        '
        'TabPage17
        '
        TabPage17.Controls.Add(Button50)
        TabPage17.Controls.Add(TextBox85)
        TabPage17.Controls.Add(Label116)
        TabPage17.Controls.Add(Label118)
        TabPage17.Controls.Add(TextBox84)
        TabPage17.Controls.Add(Button71)
        TabPage17.Controls.Add(Button70)
        resources.ApplyResources(TabPage17, "TabPage17")
        TabPage17.Name = "TabPage17"
        TabPage17.UseVisualStyleBackColor = True
        '
        'Button50
        '
        resources.ApplyResources(Button50, "Button50")
        Button50.Name = "Button50"
        Button50.UseVisualStyleBackColor = True
        '
        'TextBox85
        '
        TextBox85.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox85, "TextBox85")
        TextBox85.Name = "TextBox85"
        '
        'Label116
        '
        resources.ApplyResources(Label116, "Label116")
        Label116.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label116, False)
        Label116.Name = "Label116"
        '
        'Label118
        '
        resources.ApplyResources(Label118, "Label118")
        Label118.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label118, False)
        Label118.Name = "Label118"
        '
        'TextBox84
        '
        TextBox84.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox84, "TextBox84")
        TextBox84.Name = "TextBox84"
        '
        'Button71
        '
        resources.ApplyResources(Button71, "Button71")
        Button71.Font = My.MySettings.Default.DefaultFont
        Button71.Name = "Button71"
        Button71.UseVisualStyleBackColor = True
        '
        'Button70
        '
        resources.ApplyResources(Button70, "Button70")
        Button70.Font = My.MySettings.Default.DefaultFont
        Button70.Name = "Button70"
        Button70.UseVisualStyleBackColor = True
        '
        'Button25
        '
        Button25.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button25, "Button25")
        Button25.Name = "Button25"
        Button25.UseVisualStyleBackColor = True
        '
        'Button48
        '
        Button48.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button48, "Button48")
        Button48.Name = "Button48"
        Button48.UseVisualStyleBackColor = True
        '
        'ComboBox6
        '
        ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBox6.Font = My.MySettings.Default.DefaultFont
        ComboBox6.FormattingEnabled = True
        resources.ApplyResources(ComboBox6, "ComboBox6")
        ComboBox6.Name = "ComboBox6"
        '
        'Label41
        '
        resources.ApplyResources(Label41, "Label41")
        Label41.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label41, False)
        Label41.Name = "Label41"
        '
        'ComboBox11
        '
        ComboBox11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBox11.Font = My.MySettings.Default.DefaultFont
        ComboBox11.FormattingEnabled = True
        ComboBox11.Items.AddRange(New Object() {resources.GetString("ComboBox11.Items"), resources.GetString("ComboBox11.Items1"), resources.GetString("ComboBox11.Items2"), resources.GetString("ComboBox11.Items3")})
        resources.ApplyResources(ComboBox11, "ComboBox11")
        ComboBox11.Name = "ComboBox11"
        '
        'Label68
        '
        resources.ApplyResources(Label68, "Label68")
        Label68.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label68, False)
        Label68.Name = "Label68"
        '
        'TabPage6
        '
        TabPage6.Controls.Add(GroupBox43)
        TabPage6.Controls.Add(GroupBox42)
        TabPage6.Controls.Add(GroupBox41)
        resources.ApplyResources(TabPage6, "TabPage6")
        TabPage6.Name = "TabPage6"
        TabPage6.UseVisualStyleBackColor = True
        '
        'GroupBox43
        '
        GroupBox43.Controls.Add(Button31)
        GroupBox43.Controls.Add(Button20)
        GroupBox43.Controls.Add(Button16)
        GroupBox43.Controls.Add(Button41)
        GroupBox43.Font = My.MySettings.Default.GroupBoxFont
        GroupBox43.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(GroupBox43, "GroupBox43")
        GroupBox43.Name = "GroupBox43"
        GroupBox43.TabStop = False
        '
        'Button31
        '
        Button31.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button31, "Button31")
        Button31.Name = "Button31"
        Button31.TabStop = False
        Button31.UseVisualStyleBackColor = True
        '
        'Button20
        '
        Button20.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button20, "Button20")
        Button20.Name = "Button20"
        Button20.TabStop = False
        Button20.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Button16.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button16, "Button16")
        Button16.Name = "Button16"
        Button16.TabStop = False
        Button16.UseVisualStyleBackColor = True
        '
        'Button41
        '
        Button41.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button41, "Button41")
        Button41.Name = "Button41"
        Button41.TabStop = False
        Button41.UseVisualStyleBackColor = True
        '
        'GroupBox42
        '
        GroupBox42.Controls.Add(Button91)
        GroupBox42.Controls.Add(Button90)
        GroupBox42.Controls.Add(Label57)
        GroupBox42.Controls.Add(Button89)
        GroupBox42.Controls.Add(Label14)
        GroupBox42.Controls.Add(Button88)
        GroupBox42.Controls.Add(Label65)
        GroupBox42.Controls.Add(Label132)
        GroupBox42.Controls.Add(TextBox74)
        GroupBox42.Controls.Add(Label139)
        GroupBox42.Controls.Add(Label97)
        GroupBox42.Controls.Add(Label140)
        GroupBox42.Controls.Add(Button10)
        GroupBox42.Controls.Add(Button11)
        GroupBox42.Font = My.MySettings.Default.GroupBoxFont
        GroupBox42.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(GroupBox42, "GroupBox42")
        GroupBox42.Name = "GroupBox42"
        GroupBox42.TabStop = False
        '
        'Label57
        '
        resources.ApplyResources(Label57, "Label57")
        Label57.Font = My.MySettings.Default.DefaultFont
        Label57.ForeColor = System.Drawing.SystemColors.ControlText
        HelperButton1.SetHelperNoPopup(Label57, False)
        Label57.Name = "Label57"
        '
        'Button89
        '
        Button89.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button89, "Button89")
        Button89.Name = "Button89"
        Button89.UseVisualStyleBackColor = True
        '
        'Label14
        '
        resources.ApplyResources(Label14, "Label14")
        Label14.Font = My.MySettings.Default.DefaultFont
        Label14.ForeColor = System.Drawing.SystemColors.ControlText
        HelperButton1.SetHelperNoPopup(Label14, False)
        Label14.Name = "Label14"
        '
        'Button88
        '
        Button88.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button88, "Button88")
        Button88.Name = "Button88"
        Button88.UseVisualStyleBackColor = True
        '
        'Label65
        '
        resources.ApplyResources(Label65, "Label65")
        Label65.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label65, False)
        Label65.Name = "Label65"
        '
        'Label132
        '
        resources.ApplyResources(Label132, "Label132")
        Label132.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label132, False)
        Label132.Name = "Label132"
        '
        'TextBox74
        '
        TextBox74.Font = My.MySettings.Default.DefaultFont
        TextBox74.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(TextBox74, "TextBox74")
        TextBox74.Name = "TextBox74"
        '
        'Label139
        '
        resources.ApplyResources(Label139, "Label139")
        Label139.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label139, False)
        Label139.Name = "Label139"
        '
        'Label97
        '
        resources.ApplyResources(Label97, "Label97")
        Label97.Font = My.MySettings.Default.DefaultFont
        Label97.ForeColor = System.Drawing.SystemColors.ControlText
        HelperButton1.SetHelperNoPopup(Label97, False)
        Label97.Name = "Label97"
        '
        'Label140
        '
        resources.ApplyResources(Label140, "Label140")
        Label140.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label140, False)
        Label140.Name = "Label140"
        '
        'Button10
        '
        Button10.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Button10.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button10, "Button10")
        Button10.Name = "Button10"
        Button10.TabStop = False
        Button10.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Button11.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Button11.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button11, "Button11")
        Button11.Name = "Button11"
        Button11.TabStop = False
        Button11.UseVisualStyleBackColor = True
        '
        'GroupBox41
        '
        GroupBox41.Controls.Add(CheckBox37)
        GroupBox41.Controls.Add(TextBox102)
        GroupBox41.Controls.Add(Label138)
        GroupBox41.Controls.Add(TextBox19)
        GroupBox41.Controls.Add(Label83)
        GroupBox41.Controls.Add(Button14)
        GroupBox41.Controls.Add(TextBox101)
        GroupBox41.Controls.Add(Button13)
        GroupBox41.Controls.Add(Label137)
        GroupBox41.Controls.Add(Label23)
        GroupBox41.Controls.Add(TextBox100)
        GroupBox41.Controls.Add(Label136)
        GroupBox41.Controls.Add(TextBox63)
        GroupBox41.Controls.Add(Label82)
        GroupBox41.Controls.Add(TextBox99)
        GroupBox41.Controls.Add(Label135)
        GroupBox41.Controls.Add(TextBox98)
        GroupBox41.Controls.Add(Label134)
        GroupBox41.Controls.Add(Label22)
        GroupBox41.Font = My.MySettings.Default.GroupBoxFont
        GroupBox41.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(GroupBox41, "GroupBox41")
        GroupBox41.Name = "GroupBox41"
        GroupBox41.TabStop = False
        '
        'CheckBox37
        '
        resources.ApplyResources(CheckBox37, "CheckBox37")
        CheckBox37.Font = My.MySettings.Default.DefaultFont
        CheckBox37.Name = "CheckBox37"
        CheckBox37.UseVisualStyleBackColor = True
        '
        'TextBox102
        '
        TextBox102.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox102, "TextBox102")
        TextBox102.Name = "TextBox102"
        '
        'Label138
        '
        resources.ApplyResources(Label138, "Label138")
        Label138.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label138, False)
        Label138.Name = "Label138"
        '
        'Label83
        '
        Label83.Font = My.MySettings.Default.DefaultFont
        Label83.ForeColor = My.MySettings.Default.InfoColor
        HelperButton1.SetHelperNoPopup(Label83, False)
        resources.ApplyResources(Label83, "Label83")
        Label83.Name = "Label83"
        '
        'Button14
        '
        Button14.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button14, "Button14")
        Button14.Name = "Button14"
        Button14.TabStop = False
        Button14.UseVisualStyleBackColor = True
        '
        'TextBox101
        '
        TextBox101.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox101, "TextBox101")
        TextBox101.Name = "TextBox101"
        TextBox101.UseSystemPasswordChar = True
        '
        'Button13
        '
        Button13.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button13, "Button13")
        Button13.Name = "Button13"
        Button13.TabStop = False
        Button13.UseVisualStyleBackColor = True
        '
        'Label137
        '
        resources.ApplyResources(Label137, "Label137")
        Label137.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label137, False)
        Label137.Name = "Label137"
        '
        'TextBox100
        '
        TextBox100.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox100, "TextBox100")
        TextBox100.Name = "TextBox100"
        '
        'Label136
        '
        resources.ApplyResources(Label136, "Label136")
        Label136.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label136, False)
        Label136.Name = "Label136"
        '
        'TextBox63
        '
        TextBox63.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox63, "TextBox63")
        TextBox63.Name = "TextBox63"
        '
        'Label82
        '
        resources.ApplyResources(Label82, "Label82")
        Label82.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label82, False)
        Label82.Name = "Label82"
        '
        'TextBox99
        '
        TextBox99.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox99, "TextBox99")
        TextBox99.Name = "TextBox99"
        '
        'Label135
        '
        resources.ApplyResources(Label135, "Label135")
        Label135.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label135, False)
        Label135.Name = "Label135"
        '
        'TextBox98
        '
        TextBox98.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox98, "TextBox98")
        TextBox98.Name = "TextBox98"
        '
        'Label134
        '
        resources.ApplyResources(Label134, "Label134")
        Label134.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label134, False)
        Label134.Name = "Label134"
        '
        'Label22
        '
        Label22.Font = My.MySettings.Default.DefaultFont
        Label22.ForeColor = My.MySettings.Default.InfoColor
        HelperButton1.SetHelperNoPopup(Label22, False)
        resources.ApplyResources(Label22, "Label22")
        Label22.Name = "Label22"
        '
        'TabPage11
        '
        TabPage11.Controls.Add(GroupBox49)
        TabPage11.Controls.Add(Button15)
        TabPage11.Controls.Add(Button85)
        TabPage11.Controls.Add(Button84)
        TabPage11.Controls.Add(Button82)
        TabPage11.Controls.Add(Button81)
        TabPage11.Controls.Add(Button80)
        TabPage11.Controls.Add(Button79)
        TabPage11.Controls.Add(Button78)
        TabPage11.Controls.Add(Button32)
        TabPage11.Controls.Add(Button74)
        TabPage11.Controls.Add(Button73)
        TabPage11.Controls.Add(Button72)
        TabPage11.Controls.Add(Button64)
        TabPage11.Controls.Add(Button34)
        TabPage11.Controls.Add(Button26)
        TabPage11.Controls.Add(Button60)
        TabPage11.Controls.Add(Button57)
        TabPage11.Controls.Add(Button56)
        TabPage11.Controls.Add(Button46)
        TabPage11.Controls.Add(Button51)
        TabPage11.Controls.Add(CheckBox33)
        TabPage11.Controls.Add(Button44)
        TabPage11.Controls.Add(GroupBox16)
        TabPage11.Controls.Add(Button27)
        TabPage11.Controls.Add(GroupBox13)
        TabPage11.Controls.Add(Button28)
        TabPage11.Controls.Add(Button21)
        TabPage11.Controls.Add(Button49)
        resources.ApplyResources(TabPage11, "TabPage11")
        TabPage11.Name = "TabPage11"
        TabPage11.UseVisualStyleBackColor = True
        '
        'GroupBox49
        '
        GroupBox49.Controls.Add(RememberBackupLabel)
        GroupBox49.Controls.Add(Label13)
        GroupBox49.Controls.Add(SaveAsJpeg)
        GroupBox49.Controls.Add(Label8)
        GroupBox49.Controls.Add(ResizeImages)
        GroupBox49.Font = My.MySettings.Default.GroupBoxFont
        GroupBox49.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(GroupBox49, "GroupBox49")
        GroupBox49.Name = "GroupBox49"
        GroupBox49.TabStop = False
        '
        'RememberBackupLabel
        '
        resources.ApplyResources(RememberBackupLabel, "RememberBackupLabel")
        RememberBackupLabel.Font = My.MySettings.Default.DefaultFont
        RememberBackupLabel.ForeColor = My.MySettings.Default.WarningColor
        HelperButton1.SetHelperNoPopup(RememberBackupLabel, False)
        RememberBackupLabel.Name = "RememberBackupLabel"
        '
        'Label13
        '
        Label13.Font = My.MySettings.Default.DefaultFont
        Label13.ForeColor = My.MySettings.Default.InfoColor
        HelperButton1.SetHelperNoPopup(Label13, False)
        resources.ApplyResources(Label13, "Label13")
        Label13.Name = "Label13"
        '
        'SaveAsJpeg
        '
        resources.ApplyResources(SaveAsJpeg, "SaveAsJpeg")
        SaveAsJpeg.Font = My.MySettings.Default.DefaultFont
        SaveAsJpeg.Name = "SaveAsJpeg"
        SaveAsJpeg.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Label8.Font = My.MySettings.Default.DefaultFont
        Label8.ForeColor = My.MySettings.Default.InfoColor
        HelperButton1.SetHelperNoPopup(Label8, False)
        resources.ApplyResources(Label8, "Label8")
        Label8.Name = "Label8"
        '
        'ResizeImages
        '
        ResizeImages.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(ResizeImages, "ResizeImages")
        ResizeImages.Name = "ResizeImages"
        ResizeImages.UseVisualStyleBackColor = True
        '
        'Button15
        '
        resources.ApplyResources(Button15, "Button15")
        Button15.Name = "Button15"
        Button15.UseVisualStyleBackColor = True
        '
        'Button85
        '
        resources.ApplyResources(Button85, "Button85")
        Button85.Name = "Button85"
        Button85.UseVisualStyleBackColor = True
        '
        'Button84
        '
        resources.ApplyResources(Button84, "Button84")
        Button84.Name = "Button84"
        Button84.TabStop = False
        Button84.UseVisualStyleBackColor = True
        '
        'Button82
        '
        resources.ApplyResources(Button82, "Button82")
        Button82.Name = "Button82"
        Button82.UseVisualStyleBackColor = True
        '
        'Button81
        '
        resources.ApplyResources(Button81, "Button81")
        Button81.Name = "Button81"
        Button81.UseVisualStyleBackColor = True
        '
        'Button80
        '
        resources.ApplyResources(Button80, "Button80")
        Button80.Name = "Button80"
        Button80.UseVisualStyleBackColor = True
        '
        'Button79
        '
        resources.ApplyResources(Button79, "Button79")
        Button79.Name = "Button79"
        Button79.UseVisualStyleBackColor = True
        '
        'Button78
        '
        resources.ApplyResources(Button78, "Button78")
        Button78.Name = "Button78"
        Button78.UseVisualStyleBackColor = True
        '
        'Button32
        '
        resources.ApplyResources(Button32, "Button32")
        Button32.Name = "Button32"
        Button32.UseVisualStyleBackColor = True
        '
        'Button74
        '
        resources.ApplyResources(Button74, "Button74")
        Button74.Name = "Button74"
        Button74.UseVisualStyleBackColor = True
        '
        'Button73
        '
        resources.ApplyResources(Button73, "Button73")
        Button73.Name = "Button73"
        Button73.UseVisualStyleBackColor = True
        '
        'Button72
        '
        resources.ApplyResources(Button72, "Button72")
        Button72.Name = "Button72"
        Button72.UseVisualStyleBackColor = True
        '
        'Button64
        '
        resources.ApplyResources(Button64, "Button64")
        Button64.Name = "Button64"
        Button64.UseVisualStyleBackColor = True
        '
        'Button34
        '
        resources.ApplyResources(Button34, "Button34")
        Button34.Name = "Button34"
        Button34.TabStop = False
        Button34.UseVisualStyleBackColor = True
        '
        'Button26
        '
        resources.ApplyResources(Button26, "Button26")
        Button26.Name = "Button26"
        Button26.UseVisualStyleBackColor = True
        '
        'Button60
        '
        resources.ApplyResources(Button60, "Button60")
        Button60.Name = "Button60"
        Button60.UseVisualStyleBackColor = True
        '
        'Button57
        '
        resources.ApplyResources(Button57, "Button57")
        Button57.Name = "Button57"
        Button57.UseVisualStyleBackColor = True
        '
        'Button56
        '
        resources.ApplyResources(Button56, "Button56")
        Button56.Name = "Button56"
        Button56.UseVisualStyleBackColor = True
        '
        'Button46
        '
        resources.ApplyResources(Button46, "Button46")
        Button46.Name = "Button46"
        Button46.TabStop = False
        Button46.UseVisualStyleBackColor = True
        '
        'Button51
        '
        resources.ApplyResources(Button51, "Button51")
        Button51.Name = "Button51"
        Button51.TabStop = False
        Button51.UseVisualStyleBackColor = True
        '
        'CheckBox33
        '
        resources.ApplyResources(CheckBox33, "CheckBox33")
        CheckBox33.Checked = My.MySettings.Default.ArticleCatalogImportCheck
        CheckBox33.CheckState = System.Windows.Forms.CheckState.Checked
        CheckBox33.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "ArticleCatalogImportCheck", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        CheckBox33.ForeColor = System.Drawing.SystemColors.ControlText
        CheckBox33.Name = "CheckBox33"
        CheckBox33.UseVisualStyleBackColor = True
        '
        'Button44
        '
        resources.ApplyResources(Button44, "Button44")
        Button44.Name = "Button44"
        Button44.TabStop = False
        Button44.UseVisualStyleBackColor = True
        '
        'GroupBox16
        '
        GroupBox16.Controls.Add(Button69)
        GroupBox16.Controls.Add(TextBox88)
        GroupBox16.Controls.Add(TextBox86)
        GroupBox16.Controls.Add(Label120)
        GroupBox16.Controls.Add(TextBox87)
        GroupBox16.Controls.Add(Label121)
        GroupBox16.Controls.Add(Label122)
        GroupBox16.Controls.Add(Button23)
        GroupBox16.Font = My.MySettings.Default.GroupBoxFont
        GroupBox16.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(GroupBox16, "GroupBox16")
        GroupBox16.Name = "GroupBox16"
        GroupBox16.TabStop = False
        '
        'Button69
        '
        resources.ApplyResources(Button69, "Button69")
        Button69.Font = My.MySettings.Default.DefaultFont
        Button69.ForeColor = System.Drawing.SystemColors.ControlText
        Button69.Name = "Button69"
        Button69.UseVisualStyleBackColor = True
        '
        'TextBox88
        '
        TextBox88.Font = My.MySettings.Default.DefaultFont
        TextBox88.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(TextBox88, "TextBox88")
        TextBox88.Name = "TextBox88"
        '
        'TextBox86
        '
        TextBox86.Font = My.MySettings.Default.DefaultFont
        TextBox86.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(TextBox86, "TextBox86")
        TextBox86.Name = "TextBox86"
        '
        'Label120
        '
        resources.ApplyResources(Label120, "Label120")
        Label120.Font = My.MySettings.Default.DefaultFont
        Label120.ForeColor = System.Drawing.SystemColors.ControlText
        HelperButton1.SetHelperNoPopup(Label120, False)
        Label120.Name = "Label120"
        '
        'TextBox87
        '
        TextBox87.Font = My.MySettings.Default.DefaultFont
        TextBox87.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(TextBox87, "TextBox87")
        TextBox87.Name = "TextBox87"
        TextBox87.UseSystemPasswordChar = True
        '
        'Label121
        '
        resources.ApplyResources(Label121, "Label121")
        Label121.Font = My.MySettings.Default.DefaultFont
        Label121.ForeColor = System.Drawing.SystemColors.ControlText
        HelperButton1.SetHelperNoPopup(Label121, False)
        Label121.Name = "Label121"
        '
        'Label122
        '
        resources.ApplyResources(Label122, "Label122")
        Label122.Font = My.MySettings.Default.DefaultFont
        Label122.ForeColor = System.Drawing.SystemColors.ControlText
        HelperButton1.SetHelperNoPopup(Label122, False)
        Label122.Name = "Label122"
        '
        'Button23
        '
        Button23.Font = My.MySettings.Default.DefaultFont
        Button23.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Button23, "Button23")
        Button23.Name = "Button23"
        Button23.UseVisualStyleBackColor = True
        '
        'Button27
        '
        resources.ApplyResources(Button27, "Button27")
        Button27.Name = "Button27"
        Button27.TabStop = False
        Button27.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        GroupBox13.Controls.Add(Button68)
        GroupBox13.Controls.Add(TextBox128)
        GroupBox13.Controls.Add(Button43)
        GroupBox13.Controls.Add(Label173)
        GroupBox13.Controls.Add(Label172)
        GroupBox13.Controls.Add(TextBox127)
        GroupBox13.Controls.Add(Label171)
        GroupBox13.Controls.Add(TextBox126)
        GroupBox13.Controls.Add(Label168)
        GroupBox13.Controls.Add(TextBox123)
        GroupBox13.Controls.Add(Label169)
        GroupBox13.Controls.Add(TextBox124)
        GroupBox13.Controls.Add(Label170)
        GroupBox13.Controls.Add(TextBox125)
        GroupBox13.Font = My.MySettings.Default.GroupBoxFont
        GroupBox13.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(GroupBox13, "GroupBox13")
        GroupBox13.Name = "GroupBox13"
        GroupBox13.TabStop = False
        '
        'Button68
        '
        resources.ApplyResources(Button68, "Button68")
        Button68.Font = My.MySettings.Default.DefaultFont
        Button68.ForeColor = System.Drawing.SystemColors.ControlText
        Button68.Name = "Button68"
        Button68.UseVisualStyleBackColor = True
        '
        'TextBox128
        '
        TextBox128.Font = My.MySettings.Default.DefaultFont
        TextBox128.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(TextBox128, "TextBox128")
        TextBox128.Name = "TextBox128"
        '
        'Button43
        '
        Button43.Font = My.MySettings.Default.DefaultFont
        Button43.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Button43, "Button43")
        Button43.Name = "Button43"
        Button43.UseVisualStyleBackColor = True
        '
        'Label173
        '
        resources.ApplyResources(Label173, "Label173")
        Label173.Font = My.MySettings.Default.DefaultFont
        Label173.ForeColor = System.Drawing.SystemColors.ControlText
        HelperButton1.SetHelperNoPopup(Label173, False)
        Label173.Name = "Label173"
        '
        'Label172
        '
        resources.ApplyResources(Label172, "Label172")
        Label172.Font = My.MySettings.Default.DefaultFont
        Label172.ForeColor = System.Drawing.SystemColors.ControlText
        HelperButton1.SetHelperNoPopup(Label172, False)
        Label172.Name = "Label172"
        '
        'TextBox127
        '
        TextBox127.Font = My.MySettings.Default.DefaultFont
        TextBox127.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(TextBox127, "TextBox127")
        TextBox127.Name = "TextBox127"
        '
        'Label171
        '
        resources.ApplyResources(Label171, "Label171")
        Label171.Font = My.MySettings.Default.DefaultFont
        Label171.ForeColor = System.Drawing.SystemColors.ControlText
        HelperButton1.SetHelperNoPopup(Label171, False)
        Label171.Name = "Label171"
        '
        'TextBox126
        '
        TextBox126.Font = My.MySettings.Default.DefaultFont
        TextBox126.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(TextBox126, "TextBox126")
        TextBox126.Name = "TextBox126"
        '
        'Label168
        '
        resources.ApplyResources(Label168, "Label168")
        Label168.Font = My.MySettings.Default.DefaultFont
        Label168.ForeColor = System.Drawing.SystemColors.ControlText
        HelperButton1.SetHelperNoPopup(Label168, False)
        Label168.Name = "Label168"
        '
        'TextBox123
        '
        TextBox123.Font = My.MySettings.Default.DefaultFont
        TextBox123.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(TextBox123, "TextBox123")
        TextBox123.Name = "TextBox123"
        '
        'Label169
        '
        resources.ApplyResources(Label169, "Label169")
        Label169.Font = My.MySettings.Default.DefaultFont
        Label169.ForeColor = System.Drawing.SystemColors.ControlText
        HelperButton1.SetHelperNoPopup(Label169, False)
        Label169.Name = "Label169"
        '
        'TextBox124
        '
        TextBox124.Font = My.MySettings.Default.DefaultFont
        TextBox124.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(TextBox124, "TextBox124")
        TextBox124.Name = "TextBox124"
        TextBox124.UseSystemPasswordChar = True
        '
        'Label170
        '
        resources.ApplyResources(Label170, "Label170")
        Label170.Font = My.MySettings.Default.DefaultFont
        Label170.ForeColor = System.Drawing.SystemColors.ControlText
        HelperButton1.SetHelperNoPopup(Label170, False)
        Label170.Name = "Label170"
        '
        'TextBox125
        '
        TextBox125.Font = My.MySettings.Default.DefaultFont
        TextBox125.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(TextBox125, "TextBox125")
        TextBox125.Name = "TextBox125"
        '
        'Button28
        '
        resources.ApplyResources(Button28, "Button28")
        Button28.Name = "Button28"
        Button28.UseVisualStyleBackColor = True
        '
        'Button21
        '
        resources.ApplyResources(Button21, "Button21")
        Button21.Name = "Button21"
        Button21.TabStop = False
        Button21.UseVisualStyleBackColor = True
        '
        'Button49
        '
        resources.ApplyResources(Button49, "Button49")
        Button49.Name = "Button49"
        Button49.TabStop = False
        Button49.UseVisualStyleBackColor = True
        '
        'TabPage14
        '
        TabPage14.Controls.Add(GroupBox25)
        TabPage14.Controls.Add(Diller_btn)
        TabPage14.Controls.Add(GroupBox47)
        TabPage14.Controls.Add(GroupBox46)
        TabPage14.Controls.Add(GroupBox8)
        resources.ApplyResources(TabPage14, "TabPage14")
        TabPage14.Name = "TabPage14"
        TabPage14.UseVisualStyleBackColor = True
        '
        'GroupBox25
        '
        GroupBox25.Controls.Add(TextBox17)
        GroupBox25.Controls.Add(Label117)
        GroupBox25.Controls.Add(TextBox18)
        GroupBox25.Controls.Add(Label119)
        GroupBox25.Controls.Add(TextBox51)
        GroupBox25.Controls.Add(Label154)
        GroupBox25.Controls.Add(TextBox118)
        GroupBox25.Controls.Add(Label59)
        GroupBox25.Font = My.MySettings.Default.GroupBoxFont
        GroupBox25.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(GroupBox25, "GroupBox25")
        GroupBox25.Name = "GroupBox25"
        GroupBox25.TabStop = False
        '
        'TextBox17
        '
        TextBox17.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox17, "TextBox17")
        TextBox17.Name = "TextBox17"
        '
        'Label117
        '
        resources.ApplyResources(Label117, "Label117")
        Label117.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label117, False)
        Label117.Name = "Label117"
        '
        'TextBox18
        '
        TextBox18.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox18, "TextBox18")
        TextBox18.Name = "TextBox18"
        '
        'Label119
        '
        resources.ApplyResources(Label119, "Label119")
        Label119.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label119, False)
        Label119.Name = "Label119"
        '
        'TextBox51
        '
        TextBox51.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox51, "TextBox51")
        TextBox51.Name = "TextBox51"
        '
        'Label154
        '
        resources.ApplyResources(Label154, "Label154")
        Label154.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label154, False)
        Label154.Name = "Label154"
        '
        'TextBox118
        '
        TextBox118.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox118, "TextBox118")
        TextBox118.Name = "TextBox118"
        '
        'Label59
        '
        resources.ApplyResources(Label59, "Label59")
        Label59.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label59, False)
        Label59.Name = "Label59"
        '
        'Diller_btn
        '
        resources.ApplyResources(Diller_btn, "Diller_btn")
        Diller_btn.Name = "Diller_btn"
        Diller_btn.UseVisualStyleBackColor = True
        '
        'GroupBox47
        '
        GroupBox47.Controls.Add(Label212)
        GroupBox47.Controls.Add(CheckBox41)
        GroupBox47.Controls.Add(Label211)
        GroupBox47.Controls.Add(Label151)
        GroupBox47.Controls.Add(Label148)
        GroupBox47.Controls.Add(Label147)
        GroupBox47.Controls.Add(TextBox147)
        GroupBox47.Controls.Add(TextBox83)
        GroupBox47.Controls.Add(TextBox82)
        GroupBox47.Controls.Add(TextBox81)
        GroupBox47.Font = My.MySettings.Default.GroupBoxFont
        GroupBox47.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(GroupBox47, "GroupBox47")
        GroupBox47.Name = "GroupBox47"
        GroupBox47.TabStop = False
        '
        'Label212
        '
        resources.ApplyResources(Label212, "Label212")
        Label212.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label212, False)
        Label212.Name = "Label212"
        '
        'CheckBox41
        '
        resources.ApplyResources(CheckBox41, "CheckBox41")
        CheckBox41.Font = My.MySettings.Default.DefaultFont
        CheckBox41.Name = "CheckBox41"
        CheckBox41.UseVisualStyleBackColor = True
        '
        'Label211
        '
        resources.ApplyResources(Label211, "Label211")
        Label211.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label211, False)
        Label211.Name = "Label211"
        '
        'Label151
        '
        resources.ApplyResources(Label151, "Label151")
        Label151.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label151, False)
        Label151.Name = "Label151"
        '
        'Label148
        '
        resources.ApplyResources(Label148, "Label148")
        Label148.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label148, False)
        Label148.Name = "Label148"
        '
        'Label147
        '
        resources.ApplyResources(Label147, "Label147")
        Label147.Font = My.MySettings.Default.DefaultFont
        HelperButton1.SetHelperNoPopup(Label147, False)
        Label147.Name = "Label147"
        '
        'TextBox147
        '
        TextBox147.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox147, "TextBox147")
        TextBox147.Name = "TextBox147"
        '
        'TextBox83
        '
        TextBox83.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox83, "TextBox83")
        TextBox83.Name = "TextBox83"
        '
        'TextBox82
        '
        TextBox82.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox82, "TextBox82")
        TextBox82.Name = "TextBox82"
        TextBox82.UseSystemPasswordChar = True
        '
        'TextBox81
        '
        TextBox81.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(TextBox81, "TextBox81")
        TextBox81.Name = "TextBox81"
        '
        'GroupBox46
        '
        GroupBox46.Controls.Add(VerifyDtCheckBox)
        GroupBox46.Controls.Add(Button63)
        GroupBox46.Controls.Add(Button9)
        GroupBox46.Controls.Add(CheckBox28)
        GroupBox46.Controls.Add(CheckBox53)
        GroupBox46.Font = My.MySettings.Default.GroupBoxFont
        GroupBox46.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(GroupBox46, "GroupBox46")
        GroupBox46.Name = "GroupBox46"
        GroupBox46.TabStop = False
        '
        'VerifyDtCheckBox
        '
        resources.ApplyResources(VerifyDtCheckBox, "VerifyDtCheckBox")
        VerifyDtCheckBox.Font = My.MySettings.Default.DefaultFont
        VerifyDtCheckBox.Name = "VerifyDtCheckBox"
        VerifyDtCheckBox.UseVisualStyleBackColor = True
        '
        'Button63
        '
        Button63.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button63, "Button63")
        Button63.Name = "Button63"
        Button63.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Button9.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button9, "Button9")
        Button9.Name = "Button9"
        Button9.UseVisualStyleBackColor = True
        '
        'CheckBox28
        '
        resources.ApplyResources(CheckBox28, "CheckBox28")
        CheckBox28.Font = My.MySettings.Default.DefaultFont
        CheckBox28.Name = "CheckBox28"
        CheckBox28.UseVisualStyleBackColor = True
        '
        'CheckBox53
        '
        resources.ApplyResources(CheckBox53, "CheckBox53")
        CheckBox53.Font = My.MySettings.Default.DefaultFont
        CheckBox53.Name = "CheckBox53"
        CheckBox53.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        GroupBox8.Controls.Add(Button52)
        GroupBox8.Controls.Add(Button77)
        GroupBox8.Controls.Add(Button62)
        GroupBox8.Controls.Add(Button76)
        GroupBox8.Controls.Add(Button75)
        GroupBox8.Font = My.MySettings.Default.GroupBoxFont
        GroupBox8.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(GroupBox8, "GroupBox8")
        GroupBox8.Name = "GroupBox8"
        GroupBox8.TabStop = False
        '
        'Button52
        '
        Button52.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button52, "Button52")
        Button52.Name = "Button52"
        Button52.UseVisualStyleBackColor = True
        '
        'Button77
        '
        Button77.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button77, "Button77")
        Button77.Name = "Button77"
        Button77.UseVisualStyleBackColor = True
        '
        'Button62
        '
        Button62.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button62, "Button62")
        Button62.Name = "Button62"
        Button62.UseVisualStyleBackColor = True
        '
        'Button76
        '
        Button76.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button76, "Button76")
        Button76.Name = "Button76"
        Button76.UseVisualStyleBackColor = True
        '
        'Button75
        '
        Button75.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button75, "Button75")
        Button75.Name = "Button75"
        Button75.UseVisualStyleBackColor = True
        '
        'Button6
        '
        resources.ApplyResources(Button6, "Button6")
        Button6.Name = "Button6"
        Button6.TabStop = False
        '
        'HelperButton1
        '
        Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.HelperButton1, "HelperButton1")
        Me.HelperButton1.Name = "HelperButton1"
        Me.HelperButton1.UseVisualStyleBackColor = True
        '
        'Button90
        '
        Button90.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button90, "Button90")
        Button90.Name = "Button90"
        Button90.UseVisualStyleBackColor = True
        '
        'Button91
        '
        Button91.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Button91, "Button91")
        Button91.Name = "Button91"
        Button91.UseVisualStyleBackColor = True
        '
        'SetupForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.DoubleBuffered = True
        Me.Name = "SetupForm"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox34.ResumeLayout(False)
        Me.GroupBox34.PerformLayout()
        Me.GroupBox29.ResumeLayout(False)
        Me.GroupBox29.PerformLayout()
        Me.GroupBox28.ResumeLayout(False)
        Me.GroupBox28.PerformLayout()
        Me.GroupBox27.ResumeLayout(False)
        Me.GroupBox27.PerformLayout()
        Me.GroupBox26.ResumeLayout(False)
        Me.GroupBox26.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox48.ResumeLayout(False)
        Me.GroupBox48.PerformLayout()
        Me.GroupBox32.ResumeLayout(False)
        Me.GroupBox32.PerformLayout()
        Me.GroupBox36.ResumeLayout(False)
        Me.GroupBox36.PerformLayout()
        Me.GroupBox35.ResumeLayout(False)
        Me.GroupBox35.PerformLayout()
        Me.GroupBox33.ResumeLayout(False)
        Me.GroupBox33.PerformLayout()
        Me.GroupBox31.ResumeLayout(False)
        Me.GroupBox31.PerformLayout()
        Me.GroupBox30.ResumeLayout(False)
        Me.GroupBox30.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox45.ResumeLayout(False)
        Me.GroupBox45.PerformLayout()
        Me.GroupBox44.ResumeLayout(False)
        Me.GroupBox44.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage9.ResumeLayout(False)
        Me.GroupBox38.ResumeLayout(False)
        Me.GroupBox38.PerformLayout()
        Me.GroupBox37.ResumeLayout(False)
        Me.GroupBox37.PerformLayout()
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage10.PerformLayout()
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage12.PerformLayout()
        Me.TabPage13.ResumeLayout(False)
        Me.GroupBox40.ResumeLayout(False)
        Me.GroupBox40.PerformLayout()
        Me.GroupBox39.ResumeLayout(False)
        Me.GroupBox39.PerformLayout()
        Me.TabPage15.ResumeLayout(False)
        Me.TabPage15.PerformLayout()
        Me.TabPage17.ResumeLayout(False)
        Me.TabPage17.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox43.ResumeLayout(False)
        Me.GroupBox42.ResumeLayout(False)
        Me.GroupBox42.PerformLayout()
        Me.GroupBox41.ResumeLayout(False)
        Me.GroupBox41.PerformLayout()
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage11.PerformLayout()
        Me.GroupBox49.ResumeLayout(False)
        Me.GroupBox49.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.TabPage14.ResumeLayout(False)
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox25.PerformLayout()
        Me.GroupBox47.ResumeLayout(False)
        Me.GroupBox47.PerformLayout()
        Me.GroupBox46.ResumeLayout(False)
        Me.GroupBox46.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
