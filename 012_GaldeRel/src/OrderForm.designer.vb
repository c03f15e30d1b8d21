Imports Touch
Partial Class orderform
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(orderform))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Button42 = New System.Windows.Forms.Button()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button41 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button39 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button35 = New System.Windows.Forms.Button()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button34 = New System.Windows.Forms.Button()
        Me.Button33 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Button38 = New System.Windows.Forms.Button()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New GARSATOR.TextboxWithHint()
        Me.ScrollUpBtn = New System.Windows.Forms.Button()
        Me.ScrollDownBtn = New System.Windows.Forms.Button()
        Me.ShowLinesCheckBoxBtn = New GARSATOR.CheckBoxButton()
        Me.HelperButton1 = New GARSATOR.HelperButton()
        Me.CheckBox2 = New GARSATOR.CheckBoxButton()
        Me.CheckBox1 = New GARSATOR.CheckBoxButton()
        Me.DataGridView1 = New GARSATOR.DataGridViewRemap()
        Me.ArticleNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Count = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Price = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Discount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Amount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Field1OrderForm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Field2OrderForm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LineInfo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NewExNumPad1 = New Touch.NewExNumPad()
        Me.Favourites1 = New Touch.Favourites()
        Me.ShortCuts1 = New Touch.ShortCuts()
        Me.NewKeyboard1 = New Touch.NewKeyboard()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox4)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox3)
        Me.SplitContainer1.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TextBox1)
        Me.GroupBox4.Controls.Add(Me.TextBox3)
        Me.GroupBox4.Controls.Add(Me.Button8)
        Me.GroupBox4.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox4.ForeColor = My.MySettings.Default.GroupboxColor
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.Font = My.MySettings.Default.LargeInputFont
        Me.TextBox1.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.TabStop = False
        '
        'TextBox3
        '
        resources.ApplyResources(Me.TextBox3, "TextBox3")
        Me.TextBox3.Font = My.MySettings.Default.LargeInputFont
        Me.TextBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.TabStop = False
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.SystemColors.Control
        Me.Button8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button8.FlatAppearance.BorderSize = 0
        Me.Button8.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.Button8.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Button8, "Button8")
        Me.Button8.Image = My.Resources.Resources.Search
        Me.Button8.Name = "Button8"
        Me.Button8.TabStop = False
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = My.MySettings.Default.DefaultFont
        Me.Label2.ForeColor = My.MySettings.Default.WarningColor
        Me.HelperButton1.SetHelperNoPopup(Me.Label2, False)
        Me.Label2.Name = "Label2"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.TextBox4)
        Me.GroupBox3.Controls.Add(Me.Button3)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox3.ForeColor = My.MySettings.Default.GroupboxColor
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = My.MySettings.Default.DefaultFont
        Me.Label3.ForeColor = My.MySettings.Default.WarningColor
        Me.HelperButton1.SetHelperNoPopup(Me.Label3, False)
        Me.Label3.Name = "Label3"
        '
        'TextBox4
        '
        resources.ApplyResources(Me.TextBox4, "TextBox4")
        Me.TextBox4.Font = My.MySettings.Default.LargeInputFont
        Me.TextBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.TabStop = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.Control
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.FlatAppearance.BorderSize = 0
        Me.Button3.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.Button3.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Image = My.Resources.Resources.Search
        Me.Button3.Name = "Button3"
        Me.Button3.TabStop = False
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.GroupBox5)
        Me.Panel1.Name = "Panel1"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Button42)
        Me.GroupBox5.Controls.Add(Me.Button32)
        Me.GroupBox5.Controls.Add(Me.Button15)
        Me.GroupBox5.Controls.Add(Me.Button25)
        Me.GroupBox5.Controls.Add(Me.Button24)
        Me.GroupBox5.Controls.Add(Me.Button19)
        Me.GroupBox5.Controls.Add(Me.Button10)
        Me.GroupBox5.Controls.Add(Me.Button14)
        Me.GroupBox5.Controls.Add(Me.Button41)
        Me.GroupBox5.Controls.Add(Me.Button16)
        Me.GroupBox5.Controls.Add(Me.Button39)
        Me.GroupBox5.Controls.Add(Me.Button17)
        Me.GroupBox5.Controls.Add(Me.Button35)
        Me.GroupBox5.Controls.Add(Me.Button30)
        Me.GroupBox5.Controls.Add(Me.Button34)
        Me.GroupBox5.Controls.Add(Me.Button33)
        Me.GroupBox5.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox5.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'Button42
        '
        Me.Button42.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button42.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button42, "Button42")
        Me.Button42.Name = "Button42"
        Me.Button42.UseVisualStyleBackColor = True
        '
        'Button32
        '
        Me.Button32.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button32.Font = My.MySettings.Default.DefaultFont
        Me.Button32.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button32, "Button32")
        Me.Button32.Name = "Button32"
        Me.Button32.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button15.DataBindings.Add(New System.Windows.Forms.Binding("Font", My.MySettings.Default, "DefaultSmaller", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Button15.Font = My.MySettings.Default.DefaultFont
        Me.Button15.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button15, "Button15")
        Me.Button15.Name = "Button15"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button25
        '
        Me.Button25.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button25.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button25, "Button25")
        Me.Button25.Name = "Button25"
        Me.Button25.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button24.DataBindings.Add(New System.Windows.Forms.Binding("Font", My.MySettings.Default, "DefaultSmaller", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Button24.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button24, "Button24")
        Me.Button24.Name = "Button24"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button19.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button19, "Button19")
        Me.Button19.Name = "Button19"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button10.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button10, "Button10")
        Me.Button10.Name = "Button10"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button14.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button14, "Button14")
        Me.Button14.Name = "Button14"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button41
        '
        Me.Button41.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button41.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button41, "Button41")
        Me.Button41.Name = "Button41"
        Me.Button41.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button16.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button16, "Button16")
        Me.Button16.Name = "Button16"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button39
        '
        Me.Button39.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button39.Font = My.MySettings.Default.DefaultFont
        Me.Button39.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button39, "Button39")
        Me.Button39.Name = "Button39"
        Me.Button39.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button17.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button17, "Button17")
        Me.Button17.Name = "Button17"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button35
        '
        Me.Button35.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button35.Font = My.MySettings.Default.DefaultFont
        Me.Button35.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button35, "Button35")
        Me.Button35.Name = "Button35"
        Me.Button35.UseVisualStyleBackColor = True
        '
        'Button30
        '
        Me.Button30.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button30.Font = My.MySettings.Default.DefaultFont
        Me.Button30.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Button30, "Button30")
        Me.Button30.Name = "Button30"
        Me.Button30.UseVisualStyleBackColor = True
        '
        'Button34
        '
        Me.Button34.DataBindings.Add(New System.Windows.Forms.Binding("Font", My.MySettings.Default, "DefaultSmaller", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Button34.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button34, "Button34")
        Me.Button34.Name = "Button34"
        Me.Button34.UseVisualStyleBackColor = True
        '
        'Button33
        '
        Me.Button33.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button33.Font = My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.Button33, "Button33")
        Me.Button33.Name = "Button33"
        Me.Button33.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Button27
        '
        resources.ApplyResources(Me.Button27, "Button27")
        Me.Button27.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button27.Name = "Button27"
        Me.Button27.TabStop = False
        Me.Button27.UseVisualStyleBackColor = True
        '
        'Button21
        '
        resources.ApplyResources(Me.Button21, "Button21")
        Me.Button21.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button21.Name = "Button21"
        Me.Button21.TabStop = False
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button12
        '
        resources.ApplyResources(Me.Button12, "Button12")
        Me.Button12.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button12.Name = "Button12"
        Me.Button12.TabStop = False
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button11
        '
        resources.ApplyResources(Me.Button11, "Button11")
        Me.Button11.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button11.Name = "Button11"
        Me.Button11.TabStop = False
        Me.Button11.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label4, False)
        Me.Label4.Name = "Label4"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label1, False)
        Me.Label1.Name = "Label1"
        '
        'Button9
        '
        resources.ApplyResources(Me.Button9, "Button9")
        Me.Button9.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button9.Name = "Button9"
        Me.Button9.TabStop = False
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button7
        '
        resources.ApplyResources(Me.Button7, "Button7")
        Me.Button7.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button7.Name = "Button7"
        Me.Button7.TabStop = False
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button6
        '
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button6.Name = "Button6"
        Me.Button6.TabStop = False
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button5
        '
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button5.Name = "Button5"
        Me.Button5.TabStop = False
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button4.Name = "Button4"
        Me.Button4.TabStop = False
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.Button1.Name = "Button1"
        Me.Button1.TabStop = False
        Me.Button1.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Font = My.MySettings.Default.LargeBoldFont
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label12, False)
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Font = My.MySettings.Default.LargeBoldFont
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label11, False)
        Me.Label11.Name = "Label11"
        '
        'CheckBox3
        '
        resources.ApplyResources(Me.CheckBox3, "CheckBox3")
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.TabStop = False
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        resources.ApplyResources(Me.CheckBox4, "CheckBox4")
        Me.CheckBox4.BackgroundImage = My.Resources.Resources.KeyboardIconUp
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.TabStop = False
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'Button38
        '
        resources.ApplyResources(Me.Button38, "Button38")
        Me.Button38.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button38.Font = My.MySettings.Default.DefaultFont
        Me.Button38.Name = "Button38"
        Me.Button38.TabStop = False
        Me.Button38.UseVisualStyleBackColor = True
        '
        'TextBox5
        '
        resources.ApplyResources(Me.TextBox5, "TextBox5")
        Me.TextBox5.Font = My.MySettings.Default.LargeInputFont
        Me.TextBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.TabStop = False
        '
        'TextBox2
        '
        resources.ApplyResources(Me.TextBox2, "TextBox2")
        Me.TextBox2.Font = My.MySettings.Default.LargeInputFont
        Me.TextBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextBox2.Hint = Nothing
        Me.TextBox2.Name = "TextBox2"
        '
        'ScrollUpBtn
        '
        resources.ApplyResources(Me.ScrollUpBtn, "ScrollUpBtn")
        Me.ScrollUpBtn.Image = My.Resources.Resources.navigate_up_48
        Me.ScrollUpBtn.Name = "ScrollUpBtn"
        Me.ScrollUpBtn.TabStop = False
        '
        'ScrollDownBtn
        '
        resources.ApplyResources(Me.ScrollDownBtn, "ScrollDownBtn")
        Me.ScrollDownBtn.Image = My.Resources.Resources.navigate_down_48
        Me.ScrollDownBtn.Name = "ScrollDownBtn"
        Me.ScrollDownBtn.TabStop = False
        '
        'ShowLinesCheckBoxBtn
        '
        resources.ApplyResources(Me.ShowLinesCheckBoxBtn, "ShowLinesCheckBoxBtn")
        Me.ShowLinesCheckBoxBtn.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ShowLinesCheckBoxBtn.CheckPadding = New System.Windows.Forms.Padding(0)
        Me.ShowLinesCheckBoxBtn.Font = My.MySettings.Default.DefaultFont
        Me.ShowLinesCheckBoxBtn.Name = "ShowLinesCheckBoxBtn"
        Me.ShowLinesCheckBoxBtn.TabStop = False
        Me.ShowLinesCheckBoxBtn.UseVisualStyleBackColor = True
        '
        'HelperButton1
        '
        resources.ApplyResources(Me.HelperButton1, "HelperButton1")
        Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelperButton1.Name = "HelperButton1"
        '
        'CheckBox2
        '
        resources.ApplyResources(Me.CheckBox2, "CheckBox2")
        Me.CheckBox2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CheckBox2.CheckPadding = New System.Windows.Forms.Padding(0)
        Me.CheckBox2.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.TabStop = False
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CheckBox1.CheckPadding = New System.Windows.Forms.Padding(0)
        Me.CheckBox1.Font = My.MySettings.Default.DefaultFont
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.TabStop = False
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.AutoFilter = False
        Me.DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.ButtonShadow
        Me.DataGridView1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ArticleNo, Me.Description, Me.Count, Me.Price, Me.Discount, Me.Amount, Me.Field1OrderForm, Me.Field2OrderForm, Me.LineInfo})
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
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView1.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridView1.RowTemplate.Height = 40
        Me.DataGridView1.TabStop = False
        '
        'ArticleNo
        '
        Me.ArticleNo.DataPropertyName = "ArticleNo"
        resources.ApplyResources(Me.ArticleNo, "ArticleNo")
        Me.ArticleNo.Name = "ArticleNo"
        '
        'Description
        '
        Me.Description.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Description.DataPropertyName = "Description"
        resources.ApplyResources(Me.Description, "Description")
        Me.Description.Name = "Description"
        '
        'Count
        '
        Me.Count.DataPropertyName = "Count"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.Format = "0.###"
        Me.Count.DefaultCellStyle = DataGridViewCellStyle5
        resources.ApplyResources(Me.Count, "Count")
        Me.Count.Name = "Count"
        '
        'Price
        '
        Me.Price.DataPropertyName = "Price"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.Format = "n"
        Me.Price.DefaultCellStyle = DataGridViewCellStyle6
        resources.ApplyResources(Me.Price, "Price")
        Me.Price.Name = "Price"
        '
        'Discount
        '
        Me.Discount.DataPropertyName = "Discount"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Format = "0.##"
        Me.Discount.DefaultCellStyle = DataGridViewCellStyle7
        resources.ApplyResources(Me.Discount, "Discount")
        Me.Discount.Name = "Discount"
        '
        'Amount
        '
        Me.Amount.DataPropertyName = "Amount"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.Format = "n"
        Me.Amount.DefaultCellStyle = DataGridViewCellStyle8
        resources.ApplyResources(Me.Amount, "Amount")
        Me.Amount.Name = "Amount"
        '
        'Field1OrderForm
        '
        resources.ApplyResources(Me.Field1OrderForm, "Field1OrderForm")
        Me.Field1OrderForm.Name = "Field1OrderForm"
        '
        'Field2OrderForm
        '
        resources.ApplyResources(Me.Field2OrderForm, "Field2OrderForm")
        Me.Field2OrderForm.Name = "Field2OrderForm"
        '
        'LineInfo
        '
        Me.LineInfo.DataPropertyName = "LineInfo"
        resources.ApplyResources(Me.LineInfo, "LineInfo")
        Me.LineInfo.Name = "LineInfo"
        '
        'NewExNumPad1
        '
        resources.ApplyResources(Me.NewExNumPad1, "NewExNumPad1")
        Me.NewExNumPad1.BackColor = System.Drawing.SystemColors.Control
        Me.NewExNumPad1.DisableArithmeticKeys = False
        Me.NewExNumPad1.HideArithmeticKeys = False
        Me.NewExNumPad1.HideButtonVisible = False
        Me.NewExNumPad1.HideEnterKey = False
        Me.NewExNumPad1.Keyboard = Nothing
        Me.NewExNumPad1.Name = "NewExNumPad1"
        Me.NewExNumPad1.ShowButton = Nothing
        Me.NewExNumPad1.TabStop = False
        '
        'Favourites1
        '
        resources.ApplyResources(Me.Favourites1, "Favourites1")
        Me.Favourites1.ControlToSetInFocus = Nothing
        Me.Favourites1.Group = 0
        Me.Favourites1.Name = "Favourites1"
        Me.Favourites1.TabStop = False
        Me.Favourites1.Vertical = False
        '
        'ShortCuts1
        '
        resources.ApplyResources(Me.ShortCuts1, "ShortCuts1")
        Me.ShortCuts1.ControlToSetInFocus = Nothing
        Me.ShortCuts1.Group = 0
        Me.ShortCuts1.Name = "ShortCuts1"
        Me.ShortCuts1.TabStop = False
        '
        'NewKeyboard1
        '
        resources.ApplyResources(Me.NewKeyboard1, "NewKeyboard1")
        Me.NewKeyboard1.BackColor = System.Drawing.SystemColors.Control
        Me.NewKeyboard1.Name = "NewKeyboard1"
        Me.NewKeyboard1.TabStop = False
        '
        'orderform
        '
        Me.AllowDrop = True
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.ScrollUpBtn)
        Me.Controls.Add(Me.ScrollDownBtn)
        Me.Controls.Add(Me.ShowLinesCheckBoxBtn)
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.NewExNumPad1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Favourites1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Button38)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.Button27)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.Button21)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.ShortCuts1)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.NewKeyboard1)
        Me.Name = "orderform"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
