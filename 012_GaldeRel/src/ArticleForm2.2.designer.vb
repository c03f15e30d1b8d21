Partial Class ArticleForm2
    Inherits System.Windows.Forms.Form

    'NOTE: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ArticleForm2))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.TextBox27 = New System.Windows.Forms.TextBox()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.ComboBox4 = New GARSATOR.NewItemCombobox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TextBox57 = New System.Windows.Forms.TextBox()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.ComboBox2 = New GARSATOR.NewItemCombobox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New GARSATOR.NewItemCombobox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TextBox69 = New System.Windows.Forms.TextBox()
        Me.Label133 = New System.Windows.Forms.Label()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Label122 = New System.Windows.Forms.Label()
        Me.ComboBox35 = New System.Windows.Forms.ComboBox()
        Me.CheckBox18 = New System.Windows.Forms.CheckBox()
        Me.CheckBox15 = New System.Windows.Forms.CheckBox()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.TextBox36 = New System.Windows.Forms.TextBox()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.TextBox28 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox29 = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Label134 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBox65 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox64 = New System.Windows.Forms.TextBox()
        Me.TextBox63 = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label127 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.TextBox35 = New System.Windows.Forms.TextBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.ComboBox9 = New GARSATOR.NewItemCombobox()
        Me.ComboBox17 = New GARSATOR.NewItemCombobox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.DataGridView2 = New GARSATOR.DataGridViewRemap()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.ComboBox11 = New GARSATOR.NewItemCombobox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.ComboBox10 = New GARSATOR.NewItemCombobox()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.TextBox53 = New System.Windows.Forms.TextBox()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.TextBox48 = New System.Windows.Forms.TextBox()
        Me.CheckBox17 = New System.Windows.Forms.CheckBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.TextBox47 = New System.Windows.Forms.TextBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.TextBox46 = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TextBox30 = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TextBox31 = New System.Windows.Forms.TextBox()
        Me.TextBox32 = New System.Windows.Forms.TextBox()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.TextBox33 = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.TextBox34 = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.Label131 = New System.Windows.Forms.Label()
        Me.Label132 = New System.Windows.Forms.Label()
        Me.TextBox50 = New System.Windows.Forms.TextBox()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.TextBox56 = New System.Windows.Forms.TextBox()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.TextBox54 = New System.Windows.Forms.TextBox()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.TextBox55 = New System.Windows.Forms.TextBox()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.NewItemCombobox2 = New GARSATOR.NewItemCombobox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.NewItemCombobox1 = New GARSATOR.NewItemCombobox()
        Me.TextBox52 = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.TextBox41 = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.ComboBox14 = New GARSATOR.NewItemCombobox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.ComboBox13 = New GARSATOR.NewItemCombobox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.ComboBox12 = New GARSATOR.NewItemCombobox()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TextBox68 = New System.Windows.Forms.TextBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.DataGridViewRemap4 = New GARSATOR.DataGridViewRemap()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.CheckBox21 = New System.Windows.Forms.CheckBox()
        Me.TextBox37 = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.CheckBox16 = New System.Windows.Forms.CheckBox()
        Me.TextBox38 = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.TextBox39 = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.TextBox40 = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.DataGridView4 = New GARSATOR.DataGridViewRemap()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.DataGridView1 = New GARSATOR.DataGridViewRemap()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.DataGridViewRemap1 = New GARSATOR.DataGridViewRemap()
        Me.DataGridViewCommands1 = New GARSATOR.DataGridViewCommands()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.DataGridView3 = New GARSATOR.DataGridViewRemap()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.DataGridViewRemap3 = New GARSATOR.DataGridViewRemap()
        Me.DataGridViewRemap2 = New GARSATOR.DataGridViewRemap()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.ComboBox29 = New GARSATOR.NewItemCombobox()
        Me.Label113 = New System.Windows.Forms.Label()
        Me.ComboBox30 = New GARSATOR.NewItemCombobox()
        Me.Label114 = New System.Windows.Forms.Label()
        Me.ComboBox31 = New GARSATOR.NewItemCombobox()
        Me.Label115 = New System.Windows.Forms.Label()
        Me.ComboBox32 = New GARSATOR.NewItemCombobox()
        Me.Label116 = New System.Windows.Forms.Label()
        Me.ComboBox33 = New GARSATOR.NewItemCombobox()
        Me.Label117 = New System.Windows.Forms.Label()
        Me.ComboBox34 = New GARSATOR.NewItemCombobox()
        Me.Label118 = New System.Windows.Forms.Label()
        Me.ComboBox28 = New GARSATOR.NewItemCombobox()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.ComboBox27 = New GARSATOR.NewItemCombobox()
        Me.Label111 = New System.Windows.Forms.Label()
        Me.ComboBox26 = New GARSATOR.NewItemCombobox()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.ComboBox25 = New GARSATOR.NewItemCombobox()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.ComboBox24 = New GARSATOR.NewItemCombobox()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.ComboBox23 = New GARSATOR.NewItemCombobox()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.ComboBox22 = New GARSATOR.NewItemCombobox()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.TextBox60 = New System.Windows.Forms.TextBox()
        Me.TextBox58 = New System.Windows.Forms.TextBox()
        Me.Label119 = New System.Windows.Forms.Label()
        Me.Label120 = New System.Windows.Forms.Label()
        Me.TextBox59 = New System.Windows.Forms.TextBox()
        Me.Label121 = New System.Windows.Forms.Label()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.TextBox66 = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.TextBox49 = New System.Windows.Forms.TextBox()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Label129 = New System.Windows.Forms.Label()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TextBox62 = New System.Windows.Forms.TextBox()
        Me.Label130 = New System.Windows.Forms.Label()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.TextBox45 = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.TextBox43 = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.ComboBox16 = New GARSATOR.NewItemCombobox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.TextBox42 = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.SyncStock = New System.Windows.Forms.Button()
        Me.TextBox67 = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.TextBox61 = New System.Windows.Forms.TextBox()
        Me.Label128 = New System.Windows.Forms.Label()
        Me.CheckBox20 = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ComboBox36 = New System.Windows.Forms.ComboBox()
        Me.ComboBox21 = New GARSATOR.NewItemCombobox()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.ComboBox18 = New System.Windows.Forms.ComboBox()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.CheckBox19 = New System.Windows.Forms.CheckBox()
        Me.ComboBox20 = New GARSATOR.NewItemCombobox()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.TextBox44 = New System.Windows.Forms.TextBox()
        Me.ComboBox19 = New GARSATOR.NewItemCombobox()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.TextBox51 = New System.Windows.Forms.TextBox()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.LabelShelfLifeType = New System.Windows.Forms.Label()
        Me.ComboBoxShelfLifeType = New System.Windows.Forms.ComboBox()
        Me.TextBoxShelfLifeDays = New System.Windows.Forms.TextBox()
        Me.LabelShelfLifeDays = New System.Windows.Forms.Label()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.TextBoxUsage = New System.Windows.Forms.TextBox()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.TextBoxStorage = New System.Windows.Forms.TextBox()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.Label143 = New System.Windows.Forms.Label()
        Me.TextBoxIngrediants = New System.Windows.Forms.TextBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.TextBoxSugars = New System.Windows.Forms.TextBox()
        Me.LabelSugars = New System.Windows.Forms.Label()
        Me.LabelSaturates = New System.Windows.Forms.Label()
        Me.TextBoxSaturates = New System.Windows.Forms.TextBox()
        Me.TextBoxSalt = New System.Windows.Forms.TextBox()
        Me.TextBoxProteins = New System.Windows.Forms.TextBox()
        Me.TextBoxCarbs = New System.Windows.Forms.TextBox()
        Me.TextBoxFat = New System.Windows.Forms.TextBox()
        Me.TextBoxEnergy = New System.Windows.Forms.TextBox()
        Me.LabelSalt = New System.Windows.Forms.Label()
        Me.LabelProteins = New System.Windows.Forms.Label()
        Me.LabelCarbs = New System.Windows.Forms.Label()
        Me.LabelFat = New System.Windows.Forms.Label()
        Me.LabelEnergy = New System.Windows.Forms.Label()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label123 = New System.Windows.Forms.Label()
        Me.Label124 = New System.Windows.Forms.Label()
        Me.Label125 = New System.Windows.Forms.Label()
        Me.Label126 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.HelperButton1 = New GARSATOR.HelperButton()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox15.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        CType(Me.DataGridViewRemap1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        CType(Me.DataGridViewRemap3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckBox7
        '
        resources.ApplyResources(Me.CheckBox7, "CheckBox7")
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.TabStop = False
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.Button18, "Button18")
        Me.Button18.Name = "Button18"
        Me.Button18.TabStop = False
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button17
        '
        resources.ApplyResources(Me.Button17, "Button17")
        Me.Button17.Name = "Button17"
        Me.Button17.TabStop = False
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button15
        '
        resources.ApplyResources(Me.Button15, "Button15")
        Me.Button15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button15.Name = "Button15"
        Me.Button15.TabStop = False
        '
        'TextBox27
        '
        Me.TextBox27.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox27, "TextBox27")
        Me.TextBox27.Name = "TextBox27"
        '
        'TextBox26
        '
        Me.TextBox26.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox26, "TextBox26")
        Me.TextBox26.Name = "TextBox26"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label31, False)
        Me.Label31.Name = "Label31"
        '
        'TextBox25
        '
        Me.TextBox25.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox25, "TextBox25")
        Me.TextBox25.Name = "TextBox25"
        '
        'TextBox24
        '
        Me.TextBox24.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox24, "TextBox24")
        Me.TextBox24.Name = "TextBox24"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label30, False)
        Me.Label30.Name = "Label30"
        '
        'ComboBox7
        '
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox7, "ComboBox7")
        Me.ComboBox7.Name = "ComboBox7"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.HelperButton1.SetHelperNoPopup(Me.Label29, False)
        Me.Label29.Name = "Label29"
        '
        'ComboBox4
        '
        Me.ComboBox4.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ComboBox4.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.ComboBox4, "ComboBox4")
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.NewItemForm = Nothing
        Me.ComboBox4.NewItemString = Nothing
        Me.ComboBox4.NoSelectionString = Nothing
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label28, False)
        Me.Label28.Name = "Label28"
        '
        'Button13
        '
        resources.ApplyResources(Me.Button13, "Button13")
        Me.Button13.Name = "Button13"
        Me.Button13.TabStop = False
        '
        'CheckBox6
        '
        resources.ApplyResources(Me.CheckBox6, "CheckBox6")
        Me.CheckBox6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox6.Name = "CheckBox6"
        '
        'Button11
        '
        resources.ApplyResources(Me.Button11, "Button11")
        Me.Button11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button11.Name = "Button11"
        Me.Button11.TabStop = False
        '
        'Button6
        '
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button6.Name = "Button6"
        Me.Button6.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'TextBox57
        '
        resources.ApplyResources(Me.TextBox57, "TextBox57")
        Me.TextBox57.Name = "TextBox57"
        '
        'Label105
        '
        resources.ApplyResources(Me.Label105, "Label105")
        Me.Label105.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label105, False)
        Me.Label105.Name = "Label105"
        '
        'TextBox23
        '
        resources.ApplyResources(Me.TextBox23, "TextBox23")
        Me.TextBox23.Name = "TextBox23"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label27, False)
        Me.Label27.Name = "Label27"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label26, False)
        Me.Label26.Name = "Label26"
        '
        'TextBox22
        '
        Me.TextBox22.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox22, "TextBox22")
        Me.TextBox22.Name = "TextBox22"
        '
        'CheckBox5
        '
        resources.ApplyResources(Me.CheckBox5, "CheckBox5")
        Me.CheckBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox5.Name = "CheckBox5"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.HelperButton1.SetHelperNoPopup(Me.Label25, False)
        Me.Label25.Name = "Label25"
        '
        'TextBox21
        '
        resources.ApplyResources(Me.TextBox21, "TextBox21")
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.ReadOnly = True
        Me.TextBox21.TabStop = False
        '
        'TextBox20
        '
        resources.ApplyResources(Me.TextBox20, "TextBox20")
        Me.TextBox20.Name = "TextBox20"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label24, False)
        Me.Label24.Name = "Label24"
        '
        'TextBox19
        '
        Me.TextBox19.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox19, "TextBox19")
        Me.TextBox19.Name = "TextBox19"
        '
        'CheckBox4
        '
        resources.ApplyResources(Me.CheckBox4, "CheckBox4")
        Me.CheckBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox4.Name = "CheckBox4"
        '
        'CheckBox3
        '
        resources.ApplyResources(Me.CheckBox3, "CheckBox3")
        Me.CheckBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox3.Name = "CheckBox3"
        '
        'CheckBox2
        '
        resources.ApplyResources(Me.CheckBox2, "CheckBox2")
        Me.CheckBox2.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.CheckBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox2.Name = "CheckBox2"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.HelperButton1.SetHelperNoPopup(Me.Label23, False)
        Me.Label23.Name = "Label23"
        '
        'TextBox18
        '
        resources.ApplyResources(Me.TextBox18, "TextBox18")
        Me.TextBox18.Name = "TextBox18"
        '
        'TextBox17
        '
        resources.ApplyResources(Me.TextBox17, "TextBox17")
        Me.TextBox17.Name = "TextBox17"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.HelperButton1.SetHelperNoPopup(Me.Label22, False)
        Me.Label22.Name = "Label22"
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.ComboBox3.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox3, "ComboBox3")
        Me.ComboBox3.Name = "ComboBox3"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label19, False)
        Me.Label19.Name = "Label19"
        '
        'TextBox14
        '
        Me.TextBox14.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox14, "TextBox14")
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.ReadOnly = True
        Me.TextBox14.TabStop = False
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label18, False)
        Me.Label18.Name = "Label18"
        '
        'TextBox13
        '
        Me.TextBox13.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox13, "TextBox13")
        Me.TextBox13.Name = "TextBox13"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label17, False)
        Me.Label17.Name = "Label17"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label16, False)
        Me.Label16.Name = "Label16"
        '
        'TextBox12
        '
        Me.TextBox12.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox12, "TextBox12")
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.ReadOnly = True
        Me.TextBox12.TabStop = False
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label15, False)
        Me.Label15.Name = "Label15"
        '
        'TextBox11
        '
        Me.TextBox11.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox11, "TextBox11")
        Me.TextBox11.Name = "TextBox11"
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.ComboBox2, "ComboBox2")
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.NewItemForm = Nothing
        Me.ComboBox2.NewItemString = Nothing
        Me.ComboBox2.NoSelectionString = Nothing
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label14, False)
        Me.Label14.Name = "Label14"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label12, False)
        Me.Label12.Name = "Label12"
        '
        'TextBox9
        '
        resources.ApplyResources(Me.TextBox9, "TextBox9")
        Me.TextBox9.Name = "TextBox9"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label11, False)
        Me.Label11.Name = "Label11"
        '
        'TextBox7
        '
        resources.ApplyResources(Me.TextBox7, "TextBox7")
        Me.TextBox7.Name = "TextBox7"
        '
        'TextBox6
        '
        resources.ApplyResources(Me.TextBox6, "TextBox6")
        Me.TextBox6.Name = "TextBox6"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label10, False)
        Me.Label10.Name = "Label10"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label9, False)
        Me.Label9.Name = "Label9"
        '
        'DateTimePicker2
        '
        resources.ApplyResources(Me.DateTimePicker2, "DateTimePicker2")
        Me.DateTimePicker2.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker2.Name = "DateTimePicker2"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label8, False)
        Me.Label8.Name = "Label8"
        '
        'DateTimePicker1
        '
        resources.ApplyResources(Me.DateTimePicker1, "DateTimePicker1")
        Me.DateTimePicker1.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Name = "DateTimePicker1"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label7, False)
        Me.Label7.Name = "Label7"
        '
        'TextBox5
        '
        Me.TextBox5.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox5, "TextBox5")
        Me.TextBox5.Name = "TextBox5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label6, False)
        Me.Label6.Name = "Label6"
        '
        'Button7
        '
        resources.ApplyResources(Me.Button7, "Button7")
        Me.Button7.Name = "Button7"
        Me.Button7.TabStop = False
        '
        'Button5
        '
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.Button5.TabStop = False
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.TabStop = False
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label2, False)
        Me.Label2.Name = "Label2"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.NewItemForm = Nothing
        Me.ComboBox1.NewItemString = Nothing
        Me.ComboBox1.NoSelectionString = Nothing
        '
        'TextBox4
        '
        Me.TextBox4.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox4, "TextBox4")
        Me.TextBox4.Name = "TextBox4"
        '
        'TextBox3
        '
        Me.TextBox3.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox3, "TextBox3")
        Me.TextBox3.Name = "TextBox3"
        '
        'TextBox2
        '
        Me.TextBox2.Font = Global.GaldeRel.My.MySettings.Default.LargeInputFont
        resources.ApplyResources(Me.TextBox2, "TextBox2")
        Me.TextBox2.Name = "TextBox2"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label4, False)
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label3, False)
        Me.Label3.Name = "Label3"
        '
        'TextBox1
        '
        Me.TextBox1.Font = Global.GaldeRel.My.MySettings.Default.LargeInputFont
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button2.Image = Global.GaldeRel.My.Resources.Resources.Search32
        Me.Button2.Name = "Button2"
        Me.Button2.TabStop = False
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.FlatAppearance.BorderSize = 0
        Me.Button3.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button3.Image = Global.GaldeRel.My.Resources.Resources.Search32
        Me.Button3.Name = "Button3"
        Me.Button3.TabStop = False
        '
        'Button9
        '
        resources.ApplyResources(Me.Button9, "Button9")
        Me.Button9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button9.FlatAppearance.BorderSize = 0
        Me.Button9.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button9.Image = Global.GaldeRel.My.Resources.Resources.Search32
        Me.Button9.Name = "Button9"
        Me.Button9.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBox4)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.TextBox11)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox2.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.TextBox3)
        Me.GroupBox3.Controls.Add(Me.TextBox13)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox3.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TextBox24)
        Me.GroupBox4.Controls.Add(Me.Label30)
        Me.GroupBox4.Controls.Add(Me.TextBox25)
        Me.GroupBox4.Controls.Add(Me.Label31)
        Me.GroupBox4.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox4.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TextBox69)
        Me.GroupBox5.Controls.Add(Me.Label133)
        Me.GroupBox5.Controls.Add(Me.Button26)
        Me.GroupBox5.Controls.Add(Me.Label83)
        Me.GroupBox5.Controls.Add(Me.Label84)
        Me.GroupBox5.Controls.Add(Me.TextBox5)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.TextBox19)
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox5.Controls.Add(Me.DateTimePicker2)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox5.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'TextBox69
        '
        Me.TextBox69.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox69, "TextBox69")
        Me.TextBox69.Name = "TextBox69"
        '
        'Label133
        '
        resources.ApplyResources(Me.Label133, "Label133")
        Me.Label133.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label133.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label133, False)
        Me.Label133.Name = "Label133"
        '
        'Button26
        '
        resources.ApplyResources(Me.Button26, "Button26")
        Me.Button26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button26.Name = "Button26"
        Me.Button26.UseVisualStyleBackColor = True
        '
        'Label83
        '
        resources.ApplyResources(Me.Label83, "Label83")
        Me.Label83.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label83.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label83, False)
        Me.Label83.Name = "Label83"
        '
        'Label84
        '
        resources.ApplyResources(Me.Label84, "Label84")
        Me.Label84.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label84.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label84, False)
        Me.Label84.Name = "Label84"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label32)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.Label82)
        Me.GroupBox6.Controls.Add(Me.Label81)
        Me.GroupBox6.Controls.Add(Me.TextBox26)
        Me.GroupBox6.Controls.Add(Me.TextBox27)
        Me.GroupBox6.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox6.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label32, False)
        Me.Label32.Name = "Label32"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label5, False)
        Me.Label5.Name = "Label5"
        '
        'Label82
        '
        resources.ApplyResources(Me.Label82, "Label82")
        Me.Label82.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label82.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label82, False)
        Me.Label82.Name = "Label82"
        '
        'Label81
        '
        resources.ApplyResources(Me.Label81, "Label81")
        Me.Label81.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label81.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label81, False)
        Me.Label81.Name = "Label81"
        '
        'Label122
        '
        resources.ApplyResources(Me.Label122, "Label122")
        Me.Label122.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label122, False)
        Me.Label122.Name = "Label122"
        '
        'ComboBox35
        '
        Me.ComboBox35.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox35.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox35, "ComboBox35")
        Me.ComboBox35.Name = "ComboBox35"
        '
        'CheckBox18
        '
        resources.ApplyResources(Me.CheckBox18, "CheckBox18")
        Me.CheckBox18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox18.Name = "CheckBox18"
        Me.CheckBox18.UseVisualStyleBackColor = True
        '
        'CheckBox15
        '
        resources.ApplyResources(Me.CheckBox15, "CheckBox15")
        Me.CheckBox15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'CheckBox13
        '
        Me.CheckBox13.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.CheckBox13, "CheckBox13")
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label50, False)
        Me.Label50.Name = "Label50"
        '
        'TextBox36
        '
        resources.ApplyResources(Me.TextBox36, "TextBox36")
        Me.TextBox36.Name = "TextBox36"
        '
        'CheckBox14
        '
        resources.ApplyResources(Me.CheckBox14, "CheckBox14")
        Me.CheckBox14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'CheckBox11
        '
        resources.ApplyResources(Me.CheckBox11, "CheckBox11")
        Me.CheckBox11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'CheckBox9
        '
        resources.ApplyResources(Me.CheckBox9, "CheckBox9")
        Me.CheckBox9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Button25)
        Me.GroupBox8.Controls.Add(Me.Button23)
        Me.GroupBox8.Controls.Add(Me.Button22)
        Me.GroupBox8.Controls.Add(Me.PictureBox1)
        Me.GroupBox8.Controls.Add(Me.Button11)
        Me.GroupBox8.Controls.Add(Me.Button6)
        Me.GroupBox8.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox8.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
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
        'Button23
        '
        resources.ApplyResources(Me.Button23, "Button23")
        Me.Button23.FlatAppearance.BorderSize = 0
        Me.Button23.Image = Global.GaldeRel.My.Resources.Resources.RotateRight
        Me.Button23.Name = "Button23"
        Me.Button23.TabStop = False
        Me.Button23.UseVisualStyleBackColor = False
        '
        'Button22
        '
        resources.ApplyResources(Me.Button22, "Button22")
        Me.Button22.FlatAppearance.BorderSize = 0
        Me.Button22.Image = Global.GaldeRel.My.Resources.Resources.RotateLeft
        Me.Button22.Name = "Button22"
        Me.Button22.TabStop = False
        Me.Button22.UseVisualStyleBackColor = False
        '
        'ComboBox5
        '
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox5, "ComboBox5")
        Me.ComboBox5.Name = "ComboBox5"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.HelperButton1.SetHelperNoPopup(Me.Label1, False)
        Me.Label1.Name = "Label1"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.TextBox28)
        Me.GroupBox9.Controls.Add(Me.Label13)
        Me.GroupBox9.Controls.Add(Me.TextBox29)
        Me.GroupBox9.Controls.Add(Me.Label34)
        Me.GroupBox9.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox9.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'TextBox28
        '
        Me.TextBox28.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox28, "TextBox28")
        Me.TextBox28.Name = "TextBox28"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label13, False)
        Me.Label13.Name = "Label13"
        '
        'TextBox29
        '
        Me.TextBox29.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox29, "TextBox29")
        Me.TextBox29.Name = "TextBox29"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label34, False)
        Me.Label34.Name = "Label34"
        '
        'Button10
        '
        Me.Button10.BackgroundImage = Global.GaldeRel.My.Resources.Resources.Eye_icon32
        resources.ApplyResources(Me.Button10, "Button10")
        Me.Button10.FlatAppearance.BorderSize = 0
        Me.Button10.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button10.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Button10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button10.Name = "Button10"
        Me.Button10.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button10, resources.GetString("Button10.ToolTip"))
        Me.Button10.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Button31)
        Me.GroupBox11.Controls.Add(Me.Label134)
        Me.GroupBox11.Controls.Add(Me.Label20)
        Me.GroupBox11.Controls.Add(Me.TextBox65)
        Me.GroupBox11.Controls.Add(Me.Label21)
        Me.GroupBox11.Controls.Add(Me.TextBox64)
        Me.GroupBox11.Controls.Add(Me.TextBox63)
        Me.GroupBox11.Controls.Add(Me.Label39)
        Me.GroupBox11.Controls.Add(Me.Label127)
        Me.GroupBox11.Controls.Add(Me.Label45)
        Me.GroupBox11.Controls.Add(Me.TextBox35)
        Me.GroupBox11.Controls.Add(Me.Button10)
        Me.GroupBox11.Controls.Add(Me.TextBox15)
        Me.GroupBox11.Controls.Add(Me.Button16)
        Me.GroupBox11.Controls.Add(Me.Label38)
        Me.GroupBox11.Controls.Add(Me.Label37)
        Me.GroupBox11.Controls.Add(Me.TextBox16)
        Me.GroupBox11.Controls.Add(Me.CheckBox2)
        Me.GroupBox11.Controls.Add(Me.TextBox12)
        Me.GroupBox11.Controls.Add(Me.TextBox14)
        Me.GroupBox11.Controls.Add(Me.Label16)
        Me.GroupBox11.Controls.Add(Me.Label18)
        Me.GroupBox11.Controls.Add(Me.Button19)
        Me.GroupBox11.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox11.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox11, "GroupBox11")
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.TabStop = False
        '
        'Button31
        '
        Me.Button31.BackgroundImage = Global.GaldeRel.My.Resources.Resources.Eye_icon32
        resources.ApplyResources(Me.Button31, "Button31")
        Me.Button31.FlatAppearance.BorderSize = 0
        Me.Button31.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button31.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Button31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button31.Name = "Button31"
        Me.Button31.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button31, resources.GetString("Button31.ToolTip"))
        Me.Button31.UseVisualStyleBackColor = True
        '
        'Label134
        '
        Me.Label134.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label134, False)
        resources.ApplyResources(Me.Label134, "Label134")
        Me.Label134.Name = "Label134"
        '
        'Label20
        '
        Me.Label20.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label20, False)
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'TextBox65
        '
        Me.TextBox65.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox65, "TextBox65")
        Me.TextBox65.Name = "TextBox65"
        Me.TextBox65.ReadOnly = True
        '
        'Label21
        '
        Me.Label21.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label21, False)
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'TextBox64
        '
        Me.TextBox64.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox64, "TextBox64")
        Me.TextBox64.Name = "TextBox64"
        Me.TextBox64.ReadOnly = True
        '
        'TextBox63
        '
        Me.TextBox63.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox63, "TextBox63")
        Me.TextBox63.Name = "TextBox63"
        Me.TextBox63.ReadOnly = True
        '
        'Label39
        '
        Me.Label39.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label39, False)
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'Label127
        '
        resources.ApplyResources(Me.Label127, "Label127")
        Me.Label127.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label127.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label127, False)
        Me.Label127.Name = "Label127"
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label45, False)
        Me.Label45.Name = "Label45"
        '
        'TextBox35
        '
        Me.TextBox35.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox35, "TextBox35")
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.ReadOnly = True
        Me.TextBox35.TabStop = False
        '
        'TextBox15
        '
        Me.TextBox15.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox15, "TextBox15")
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.ReadOnly = True
        Me.TextBox15.TabStop = False
        '
        'Button16
        '
        Me.Button16.BackgroundImage = Global.GaldeRel.My.Resources.Resources.Eye_icon32
        resources.ApplyResources(Me.Button16, "Button16")
        Me.Button16.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button16.FlatAppearance.BorderSize = 0
        Me.Button16.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button16.Name = "Button16"
        Me.Button16.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button16, resources.GetString("Button16.ToolTip"))
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label38, False)
        Me.Label38.Name = "Label38"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label37, False)
        Me.Label37.Name = "Label37"
        '
        'TextBox16
        '
        Me.TextBox16.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox16, "TextBox16")
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.ReadOnly = True
        Me.TextBox16.TabStop = False
        '
        'Button19
        '
        Me.Button19.BackgroundImage = Global.GaldeRel.My.Resources.Resources.Eye_icon32
        resources.ApplyResources(Me.Button19, "Button19")
        Me.Button19.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button19.FlatAppearance.BorderSize = 0
        Me.Button19.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button19.Name = "Button19"
        Me.Button19.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button19, resources.GetString("Button19.ToolTip"))
        '
        'Button12
        '
        resources.ApplyResources(Me.Button12, "Button12")
        Me.Button12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button12.Name = "Button12"
        Me.Button12.TabStop = False
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.ComboBox2)
        Me.GroupBox12.Controls.Add(Me.Label14)
        Me.GroupBox12.Controls.Add(Me.Label2)
        Me.GroupBox12.Controls.Add(Me.ComboBox1)
        Me.GroupBox12.Controls.Add(Me.ComboBox4)
        Me.GroupBox12.Controls.Add(Me.Label47)
        Me.GroupBox12.Controls.Add(Me.Label28)
        Me.GroupBox12.Controls.Add(Me.ComboBox9)
        Me.GroupBox12.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox12.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox12, "GroupBox12")
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.TabStop = False
        '
        'Label47
        '
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label47, False)
        Me.Label47.Name = "Label47"
        '
        'ComboBox9
        '
        Me.ComboBox9.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ComboBox9.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox9.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.ComboBox9, "ComboBox9")
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.NewItemForm = Nothing
        Me.ComboBox9.NewItemString = Nothing
        Me.ComboBox9.NoSelectionString = Nothing
        '
        'ComboBox17
        '
        Me.ComboBox17.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBox17, "ComboBox17")
        Me.ComboBox17.Name = "ComboBox17"
        Me.ComboBox17.NewItemForm = Nothing
        Me.ComboBox17.NewItemString = Nothing
        Me.ComboBox17.NoSelectionString = Nothing
        '
        'Label76
        '
        resources.ApplyResources(Me.Label76, "Label76")
        Me.Label76.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label76, False)
        Me.Label76.Name = "Label76"
        '
        'DataGridView2
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridView2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView2.AutoFilter = False
        Me.DataGridView2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView2.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridView2.ColumnHeadersVisible = False
        Me.DataGridView2.ControlToFocusOnEnter = Nothing
        Me.DataGridView2.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.DataGridView2, "DataGridView2")
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridView2.RowTemplate.Height = 23
        '
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.HelperButton1.SetHelperNoPopup(Me.Label52, False)
        Me.Label52.Name = "Label52"
        '
        'ComboBox11
        '
        Me.ComboBox11.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ComboBox11.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBox11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox11.Items.AddRange(New Object() {resources.GetString("ComboBox11.Items")})
        resources.ApplyResources(Me.ComboBox11, "ComboBox11")
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.NewItemForm = Nothing
        Me.ComboBox11.NewItemString = Nothing
        Me.ComboBox11.NoSelectionString = Nothing
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.HelperButton1.SetHelperNoPopup(Me.Label51, False)
        Me.Label51.Name = "Label51"
        '
        'ComboBox10
        '
        Me.ComboBox10.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ComboBox10.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBox10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox10.Items.AddRange(New Object() {resources.GetString("ComboBox10.Items")})
        resources.ApplyResources(Me.ComboBox10, "ComboBox10")
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.NewItemForm = Nothing
        Me.ComboBox10.NewItemString = Nothing
        Me.ComboBox10.NoSelectionString = Nothing
        '
        'Label101
        '
        resources.ApplyResources(Me.Label101, "Label101")
        Me.Label101.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label101, False)
        Me.Label101.Name = "Label101"
        '
        'TextBox53
        '
        resources.ApplyResources(Me.TextBox53, "TextBox53")
        Me.TextBox53.Name = "TextBox53"
        '
        'Label88
        '
        resources.ApplyResources(Me.Label88, "Label88")
        Me.Label88.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label88, False)
        Me.Label88.Name = "Label88"
        '
        'TextBox48
        '
        resources.ApplyResources(Me.TextBox48, "TextBox48")
        Me.TextBox48.Name = "TextBox48"
        '
        'CheckBox17
        '
        resources.ApplyResources(Me.CheckBox17, "CheckBox17")
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.UseVisualStyleBackColor = True
        '
        'Label86
        '
        resources.ApplyResources(Me.Label86, "Label86")
        Me.Label86.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label86, False)
        Me.Label86.Name = "Label86"
        '
        'TextBox47
        '
        resources.ApplyResources(Me.TextBox47, "TextBox47")
        Me.TextBox47.Name = "TextBox47"
        '
        'Label85
        '
        resources.ApplyResources(Me.Label85, "Label85")
        Me.Label85.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label85, False)
        Me.Label85.Name = "Label85"
        '
        'TextBox46
        '
        resources.ApplyResources(Me.TextBox46, "TextBox46")
        Me.TextBox46.Name = "TextBox46"
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label41, False)
        Me.Label41.Name = "Label41"
        '
        'TextBox30
        '
        resources.ApplyResources(Me.TextBox30, "TextBox30")
        Me.TextBox30.Name = "TextBox30"
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.HelperButton1.SetHelperNoPopup(Me.Label42, False)
        Me.Label42.Name = "Label42"
        '
        'TextBox31
        '
        resources.ApplyResources(Me.TextBox31, "TextBox31")
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.ReadOnly = True
        Me.TextBox31.TabStop = False
        '
        'TextBox32
        '
        resources.ApplyResources(Me.TextBox32, "TextBox32")
        Me.TextBox32.Name = "TextBox32"
        '
        'Button20
        '
        resources.ApplyResources(Me.Button20, "Button20")
        Me.Button20.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button20.FlatAppearance.BorderSize = 0
        Me.Button20.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button20.Image = Global.GaldeRel.My.Resources.Resources.Search32
        Me.Button20.Name = "Button20"
        Me.Button20.TabStop = False
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.TextBox33)
        Me.GroupBox15.Controls.Add(Me.Label43)
        Me.GroupBox15.Controls.Add(Me.TextBox34)
        Me.GroupBox15.Controls.Add(Me.Label44)
        Me.GroupBox15.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox15.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox15, "GroupBox15")
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.TabStop = False
        '
        'TextBox33
        '
        Me.TextBox33.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox33, "TextBox33")
        Me.TextBox33.Name = "TextBox33"
        '
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label43, False)
        Me.Label43.Name = "Label43"
        '
        'TextBox34
        '
        Me.TextBox34.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox34, "TextBox34")
        Me.TextBox34.Name = "TextBox34"
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label44.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label44, False)
        Me.Label44.Name = "Label44"
        '
        'Button21
        '
        resources.ApplyResources(Me.Button21, "Button21")
        Me.Button21.Name = "Button21"
        Me.Button21.TabStop = False
        Me.Button21.UseVisualStyleBackColor = True
        '
        'ComboBox8
        '
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox8, "ComboBox8")
        Me.ComboBox8.Name = "ComboBox8"
        '
        'Label46
        '
        resources.ApplyResources(Me.Label46, "Label46")
        Me.HelperButton1.SetHelperNoPopup(Me.Label46, False)
        Me.Label46.Name = "Label46"
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.HelperButton1.SetHelperNoPopup(Me.Label48, False)
        Me.Label48.Name = "Label48"
        '
        'Label49
        '
        resources.ApplyResources(Me.Label49, "Label49")
        Me.HelperButton1.SetHelperNoPopup(Me.Label49, False)
        Me.Label49.Name = "Label49"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Controls.Add(Me.TabPage10)
        Me.TabControl1.Controls.Add(Me.TabPage11)
        Me.TabControl1.Controls.Add(Me.TabPage12)
        Me.TabControl1.Controls.Add(Me.TabPage13)
        Me.TabControl1.HotTrack = True
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox16)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.GroupBox17)
        Me.TabPage1.Controls.Add(Me.GroupBox9)
        Me.TabPage1.Controls.Add(Me.GroupBox15)
        Me.TabPage1.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.Label131)
        Me.GroupBox16.Controls.Add(Me.Label132)
        Me.GroupBox16.Controls.Add(Me.TextBox50)
        Me.GroupBox16.Controls.Add(Me.Label91)
        Me.GroupBox16.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox16.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox16, "GroupBox16")
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.TabStop = False
        '
        'Label131
        '
        resources.ApplyResources(Me.Label131, "Label131")
        Me.Label131.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label131.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label131, False)
        Me.Label131.Name = "Label131"
        '
        'Label132
        '
        resources.ApplyResources(Me.Label132, "Label132")
        Me.Label132.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label132.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label132, False)
        Me.Label132.Name = "Label132"
        '
        'TextBox50
        '
        Me.TextBox50.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox50, "TextBox50")
        Me.TextBox50.Name = "TextBox50"
        '
        'Label91
        '
        resources.ApplyResources(Me.Label91, "Label91")
        Me.Label91.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label91.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label91, False)
        Me.Label91.Name = "Label91"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.TextBox56)
        Me.GroupBox17.Controls.Add(Me.Label104)
        Me.GroupBox17.Controls.Add(Me.TextBox54)
        Me.GroupBox17.Controls.Add(Me.Label102)
        Me.GroupBox17.Controls.Add(Me.TextBox55)
        Me.GroupBox17.Controls.Add(Me.Label103)
        Me.GroupBox17.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox17.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox17, "GroupBox17")
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.TabStop = False
        '
        'TextBox56
        '
        Me.TextBox56.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox56, "TextBox56")
        Me.TextBox56.Name = "TextBox56"
        '
        'Label104
        '
        resources.ApplyResources(Me.Label104, "Label104")
        Me.Label104.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label104.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label104, False)
        Me.Label104.Name = "Label104"
        '
        'TextBox54
        '
        Me.TextBox54.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox54, "TextBox54")
        Me.TextBox54.Name = "TextBox54"
        '
        'Label102
        '
        resources.ApplyResources(Me.Label102, "Label102")
        Me.Label102.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label102.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label102, False)
        Me.Label102.Name = "Label102"
        '
        'TextBox55
        '
        Me.TextBox55.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox55, "TextBox55")
        Me.TextBox55.Name = "TextBox55"
        '
        'Label103
        '
        resources.ApplyResources(Me.Label103, "Label103")
        Me.Label103.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label103.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label103, False)
        Me.Label103.Name = "Label103"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.NewItemCombobox2)
        Me.TabPage2.Controls.Add(Me.Label36)
        Me.TabPage2.Controls.Add(Me.NewItemCombobox1)
        Me.TabPage2.Controls.Add(Me.ComboBox17)
        Me.TabPage2.Controls.Add(Me.Label76)
        Me.TabPage2.Controls.Add(Me.TextBox52)
        Me.TabPage2.Controls.Add(Me.Label67)
        Me.TabPage2.Controls.Add(Me.TextBox41)
        Me.TabPage2.Controls.Add(Me.Label55)
        Me.TabPage2.Controls.Add(Me.ComboBox14)
        Me.TabPage2.Controls.Add(Me.Label46)
        Me.TabPage2.Controls.Add(Me.Label54)
        Me.TabPage2.Controls.Add(Me.ComboBox8)
        Me.TabPage2.Controls.Add(Me.ComboBox13)
        Me.TabPage2.Controls.Add(Me.Label53)
        Me.TabPage2.Controls.Add(Me.ComboBox12)
        Me.TabPage2.Controls.Add(Me.Label52)
        Me.TabPage2.Controls.Add(Me.Label22)
        Me.TabPage2.Controls.Add(Me.ComboBox11)
        Me.TabPage2.Controls.Add(Me.Label23)
        Me.TabPage2.Controls.Add(Me.ComboBox3)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.TextBox18)
        Me.TabPage2.Controls.Add(Me.ComboBox5)
        Me.TabPage2.Controls.Add(Me.ComboBox10)
        Me.TabPage2.Controls.Add(Me.TextBox17)
        Me.TabPage2.Controls.Add(Me.TextBox9)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.Button9)
        Me.TabPage2.Controls.Add(Me.Label51)
        Me.TabPage2.Controls.Add(Me.Label95)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'NewItemCombobox2
        '
        Me.NewItemCombobox2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.NewItemCombobox2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.NewItemCombobox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NewItemCombobox2.Items.AddRange(New Object() {resources.GetString("NewItemCombobox2.Items")})
        resources.ApplyResources(Me.NewItemCombobox2, "NewItemCombobox2")
        Me.NewItemCombobox2.Name = "NewItemCombobox2"
        Me.NewItemCombobox2.NewItemForm = Nothing
        Me.NewItemCombobox2.NewItemString = Nothing
        Me.NewItemCombobox2.NoSelectionString = Nothing
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.HelperButton1.SetHelperNoPopup(Me.Label36, False)
        Me.Label36.Name = "Label36"
        '
        'NewItemCombobox1
        '
        Me.NewItemCombobox1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.NewItemCombobox1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.NewItemCombobox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NewItemCombobox1.Items.AddRange(New Object() {resources.GetString("NewItemCombobox1.Items")})
        resources.ApplyResources(Me.NewItemCombobox1, "NewItemCombobox1")
        Me.NewItemCombobox1.Name = "NewItemCombobox1"
        Me.NewItemCombobox1.NewItemForm = Nothing
        Me.NewItemCombobox1.NewItemString = Nothing
        Me.NewItemCombobox1.NoSelectionString = Nothing
        '
        'TextBox52
        '
        resources.ApplyResources(Me.TextBox52, "TextBox52")
        Me.TextBox52.Name = "TextBox52"
        '
        'Label67
        '
        resources.ApplyResources(Me.Label67, "Label67")
        Me.HelperButton1.SetHelperNoPopup(Me.Label67, False)
        Me.Label67.Name = "Label67"
        '
        'TextBox41
        '
        resources.ApplyResources(Me.TextBox41, "TextBox41")
        Me.TextBox41.Name = "TextBox41"
        '
        'Label55
        '
        resources.ApplyResources(Me.Label55, "Label55")
        Me.HelperButton1.SetHelperNoPopup(Me.Label55, False)
        Me.Label55.Name = "Label55"
        '
        'ComboBox14
        '
        Me.ComboBox14.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ComboBox14.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBox14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox14.Items.AddRange(New Object() {resources.GetString("ComboBox14.Items")})
        resources.ApplyResources(Me.ComboBox14, "ComboBox14")
        Me.ComboBox14.Name = "ComboBox14"
        Me.ComboBox14.NewItemForm = Nothing
        Me.ComboBox14.NewItemString = Nothing
        Me.ComboBox14.NoSelectionString = Nothing
        '
        'Label54
        '
        resources.ApplyResources(Me.Label54, "Label54")
        Me.HelperButton1.SetHelperNoPopup(Me.Label54, False)
        Me.Label54.Name = "Label54"
        '
        'ComboBox13
        '
        Me.ComboBox13.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ComboBox13.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBox13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox13.Items.AddRange(New Object() {resources.GetString("ComboBox13.Items")})
        resources.ApplyResources(Me.ComboBox13, "ComboBox13")
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.NewItemForm = Nothing
        Me.ComboBox13.NewItemString = Nothing
        Me.ComboBox13.NoSelectionString = Nothing
        '
        'Label53
        '
        resources.ApplyResources(Me.Label53, "Label53")
        Me.HelperButton1.SetHelperNoPopup(Me.Label53, False)
        Me.Label53.Name = "Label53"
        '
        'ComboBox12
        '
        Me.ComboBox12.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ComboBox12.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBox12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox12.Items.AddRange(New Object() {resources.GetString("ComboBox12.Items")})
        resources.ApplyResources(Me.ComboBox12, "ComboBox12")
        Me.ComboBox12.Name = "ComboBox12"
        Me.ComboBox12.NewItemForm = Nothing
        Me.ComboBox12.NewItemString = Nothing
        Me.ComboBox12.NoSelectionString = Nothing
        '
        'Label95
        '
        resources.ApplyResources(Me.Label95, "Label95")
        Me.HelperButton1.SetHelperNoPopup(Me.Label95, False)
        Me.Label95.Name = "Label95"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Controls.Add(Me.GroupBox8)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button27)
        Me.GroupBox1.Controls.Add(Me.Button29)
        Me.GroupBox1.Controls.Add(Me.Button30)
        Me.GroupBox1.Controls.Add(Me.Button28)
        Me.GroupBox1.Controls.Add(Me.Button8)
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.TextBox68)
        Me.GroupBox1.Controls.Add(Me.Label75)
        Me.GroupBox1.Controls.Add(Me.DataGridViewRemap4)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox1.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Button27
        '
        resources.ApplyResources(Me.Button27, "Button27")
        Me.Button27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button27.Name = "Button27"
        Me.Button27.TabStop = False
        '
        'Button29
        '
        resources.ApplyResources(Me.Button29, "Button29")
        Me.Button29.FlatAppearance.BorderSize = 0
        Me.Button29.Image = Global.GaldeRel.My.Resources.Resources.RotateRight
        Me.Button29.Name = "Button29"
        Me.Button29.TabStop = False
        Me.Button29.UseVisualStyleBackColor = False
        '
        'Button30
        '
        resources.ApplyResources(Me.Button30, "Button30")
        Me.Button30.FlatAppearance.BorderSize = 0
        Me.Button30.Image = Global.GaldeRel.My.Resources.Resources.RotateLeft
        Me.Button30.Name = "Button30"
        Me.Button30.TabStop = False
        Me.Button30.UseVisualStyleBackColor = False
        '
        'Button28
        '
        resources.ApplyResources(Me.Button28, "Button28")
        Me.Button28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button28.Name = "Button28"
        Me.Button28.TabStop = False
        '
        'Button8
        '
        resources.ApplyResources(Me.Button8, "Button8")
        Me.Button8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button8.FlatAppearance.BorderSize = 0
        Me.Button8.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button8.Name = "Button8"
        Me.Button8.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'TextBox68
        '
        Me.TextBox68.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBox68, "TextBox68")
        Me.TextBox68.Name = "TextBox68"
        '
        'Label75
        '
        resources.ApplyResources(Me.Label75, "Label75")
        Me.Label75.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label75.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label75, False)
        Me.Label75.Name = "Label75"
        '
        'DataGridViewRemap4
        '
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap4.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewRemap4.AutoFilter = False
        Me.DataGridViewRemap4.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewRemap4.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap4.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap4.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.DataGridViewRemap4, "DataGridViewRemap4")
        Me.DataGridViewRemap4.Name = "DataGridViewRemap4"
        Me.DataGridViewRemap4.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button4.FlatAppearance.BorderSize = 0
        Me.Button4.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button4.Image = Global.GaldeRel.My.Resources.Resources.Search32
        Me.Button4.Name = "Button4"
        Me.Button4.TabStop = False
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.CheckBox21)
        Me.TabPage4.Controls.Add(Me.TextBox37)
        Me.TabPage4.Controls.Add(Me.Label57)
        Me.TabPage4.Controls.Add(Me.CheckBox16)
        Me.TabPage4.Controls.Add(Me.TextBox38)
        Me.TabPage4.Controls.Add(Me.Label58)
        Me.TabPage4.Controls.Add(Me.TextBox39)
        Me.TabPage4.Controls.Add(Me.Label59)
        Me.TabPage4.Controls.Add(Me.TextBox40)
        Me.TabPage4.Controls.Add(Me.Label60)
        Me.TabPage4.Controls.Add(Me.Label56)
        Me.TabPage4.Controls.Add(Me.DataGridView4)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'CheckBox21
        '
        resources.ApplyResources(Me.CheckBox21, "CheckBox21")
        Me.CheckBox21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox21.Name = "CheckBox21"
        '
        'TextBox37
        '
        resources.ApplyResources(Me.TextBox37, "TextBox37")
        Me.TextBox37.Name = "TextBox37"
        '
        'Label57
        '
        resources.ApplyResources(Me.Label57, "Label57")
        Me.HelperButton1.SetHelperNoPopup(Me.Label57, False)
        Me.Label57.Name = "Label57"
        '
        'CheckBox16
        '
        resources.ApplyResources(Me.CheckBox16, "CheckBox16")
        Me.CheckBox16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox16.Name = "CheckBox16"
        '
        'TextBox38
        '
        resources.ApplyResources(Me.TextBox38, "TextBox38")
        Me.TextBox38.Name = "TextBox38"
        '
        'Label58
        '
        resources.ApplyResources(Me.Label58, "Label58")
        Me.HelperButton1.SetHelperNoPopup(Me.Label58, False)
        Me.Label58.Name = "Label58"
        '
        'TextBox39
        '
        resources.ApplyResources(Me.TextBox39, "TextBox39")
        Me.TextBox39.Name = "TextBox39"
        Me.TextBox39.ReadOnly = True
        Me.TextBox39.TabStop = False
        '
        'Label59
        '
        resources.ApplyResources(Me.Label59, "Label59")
        Me.HelperButton1.SetHelperNoPopup(Me.Label59, False)
        Me.Label59.Name = "Label59"
        '
        'TextBox40
        '
        resources.ApplyResources(Me.TextBox40, "TextBox40")
        Me.TextBox40.Name = "TextBox40"
        Me.TextBox40.ReadOnly = True
        Me.TextBox40.TabStop = False
        '
        'Label60
        '
        resources.ApplyResources(Me.Label60, "Label60")
        Me.HelperButton1.SetHelperNoPopup(Me.Label60, False)
        Me.Label60.Name = "Label60"
        '
        'Label56
        '
        resources.ApplyResources(Me.Label56, "Label56")
        Me.HelperButton1.SetHelperNoPopup(Me.Label56, False)
        Me.Label56.Name = "Label56"
        '
        'DataGridView4
        '
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridView4.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView4.AutoFilter = False
        Me.DataGridView4.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridView4.ControlToFocusOnEnter = Nothing
        resources.ApplyResources(Me.DataGridView4, "DataGridView4")
        Me.DataGridView4.Name = "DataGridView4"
        Me.DataGridView4.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.DataGridView1)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView1.AutoFilter = False
        Me.DataGridView1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.ControlToFocusOnEnter = Nothing
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Button24)
        Me.TabPage6.Controls.Add(Me.Label90)
        Me.TabPage6.Controls.Add(Me.DataGridViewRemap1)
        Me.TabPage6.Controls.Add(Me.CheckBox10)
        Me.TabPage6.Controls.Add(Me.DataGridView3)
        resources.ApplyResources(Me.TabPage6, "TabPage6")
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button24.FlatAppearance.BorderSize = 0
        Me.Button24.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Button24, "Button24")
        Me.Button24.Name = "Button24"
        Me.Button24.TabStop = False
        '
        'Label90
        '
        resources.ApplyResources(Me.Label90, "Label90")
        Me.HelperButton1.SetHelperNoPopup(Me.Label90, False)
        Me.Label90.Name = "Label90"
        '
        'DataGridViewRemap1
        '
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewRemap1.AutoFilter = False
        Me.DataGridViewRemap1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewRemap1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap1.ColumnHeadersVisible = False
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
        'CheckBox10
        '
        resources.ApplyResources(Me.CheckBox10, "CheckBox10")
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'DataGridView3
        '
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridView3.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridView3.AutoFilter = False
        Me.DataGridView3.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridView3.ControlToFocusOnEnter = Nothing
        resources.ApplyResources(Me.DataGridView3, "DataGridView3")
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.DataGridViewRemap3)
        Me.TabPage7.Controls.Add(Me.DataGridViewRemap2)
        Me.TabPage7.Controls.Add(Me.Label94)
        Me.TabPage7.Controls.Add(Me.Label93)
        resources.ApplyResources(Me.TabPage7, "TabPage7")
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'DataGridViewRemap3
        '
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap3.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewRemap3.AutoFilter = False
        Me.DataGridViewRemap3.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap3.ControlToFocusOnEnter = Nothing
        resources.ApplyResources(Me.DataGridViewRemap3, "DataGridViewRemap3")
        Me.DataGridViewRemap3.Name = "DataGridViewRemap3"
        Me.DataGridViewRemap3.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        '
        'DataGridViewRemap2
        '
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridViewRemap2.AutoFilter = False
        Me.DataGridViewRemap2.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap2.ControlToFocusOnEnter = Nothing
        resources.ApplyResources(Me.DataGridViewRemap2, "DataGridViewRemap2")
        Me.DataGridViewRemap2.Name = "DataGridViewRemap2"
        Me.DataGridViewRemap2.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        '
        'Label94
        '
        resources.ApplyResources(Me.Label94, "Label94")
        Me.HelperButton1.SetHelperNoPopup(Me.Label94, False)
        Me.Label94.Name = "Label94"
        '
        'Label93
        '
        resources.ApplyResources(Me.Label93, "Label93")
        Me.HelperButton1.SetHelperNoPopup(Me.Label93, False)
        Me.Label93.Name = "Label93"
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.ComboBox29)
        Me.TabPage8.Controls.Add(Me.Label113)
        Me.TabPage8.Controls.Add(Me.ComboBox30)
        Me.TabPage8.Controls.Add(Me.Label114)
        Me.TabPage8.Controls.Add(Me.ComboBox31)
        Me.TabPage8.Controls.Add(Me.Label115)
        Me.TabPage8.Controls.Add(Me.ComboBox32)
        Me.TabPage8.Controls.Add(Me.Label116)
        Me.TabPage8.Controls.Add(Me.ComboBox33)
        Me.TabPage8.Controls.Add(Me.Label117)
        Me.TabPage8.Controls.Add(Me.ComboBox34)
        Me.TabPage8.Controls.Add(Me.Label118)
        Me.TabPage8.Controls.Add(Me.ComboBox28)
        Me.TabPage8.Controls.Add(Me.Label112)
        Me.TabPage8.Controls.Add(Me.ComboBox27)
        Me.TabPage8.Controls.Add(Me.Label111)
        Me.TabPage8.Controls.Add(Me.ComboBox26)
        Me.TabPage8.Controls.Add(Me.Label110)
        Me.TabPage8.Controls.Add(Me.ComboBox25)
        Me.TabPage8.Controls.Add(Me.Label109)
        Me.TabPage8.Controls.Add(Me.ComboBox24)
        Me.TabPage8.Controls.Add(Me.Label108)
        Me.TabPage8.Controls.Add(Me.ComboBox23)
        Me.TabPage8.Controls.Add(Me.Label107)
        Me.TabPage8.Controls.Add(Me.ComboBox22)
        Me.TabPage8.Controls.Add(Me.Label106)
        resources.ApplyResources(Me.TabPage8, "TabPage8")
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'ComboBox29
        '
        Me.ComboBox29.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox29.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox29, "ComboBox29")
        Me.ComboBox29.Name = "ComboBox29"
        Me.ComboBox29.NewItemForm = Nothing
        Me.ComboBox29.NewItemString = Nothing
        Me.ComboBox29.NoSelectionString = Nothing
        '
        'Label113
        '
        Me.Label113.AutoEllipsis = True
        Me.HelperButton1.SetHelperNoPopup(Me.Label113, False)
        resources.ApplyResources(Me.Label113, "Label113")
        Me.Label113.Name = "Label113"
        '
        'ComboBox30
        '
        Me.ComboBox30.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox30.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox30, "ComboBox30")
        Me.ComboBox30.Name = "ComboBox30"
        Me.ComboBox30.NewItemForm = Nothing
        Me.ComboBox30.NewItemString = Nothing
        Me.ComboBox30.NoSelectionString = Nothing
        '
        'Label114
        '
        Me.Label114.AutoEllipsis = True
        Me.HelperButton1.SetHelperNoPopup(Me.Label114, False)
        resources.ApplyResources(Me.Label114, "Label114")
        Me.Label114.Name = "Label114"
        '
        'ComboBox31
        '
        Me.ComboBox31.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox31.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox31, "ComboBox31")
        Me.ComboBox31.Name = "ComboBox31"
        Me.ComboBox31.NewItemForm = Nothing
        Me.ComboBox31.NewItemString = Nothing
        Me.ComboBox31.NoSelectionString = Nothing
        '
        'Label115
        '
        Me.Label115.AutoEllipsis = True
        Me.HelperButton1.SetHelperNoPopup(Me.Label115, False)
        resources.ApplyResources(Me.Label115, "Label115")
        Me.Label115.Name = "Label115"
        '
        'ComboBox32
        '
        Me.ComboBox32.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox32.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox32, "ComboBox32")
        Me.ComboBox32.Name = "ComboBox32"
        Me.ComboBox32.NewItemForm = Nothing
        Me.ComboBox32.NewItemString = Nothing
        Me.ComboBox32.NoSelectionString = Nothing
        '
        'Label116
        '
        Me.Label116.AutoEllipsis = True
        Me.HelperButton1.SetHelperNoPopup(Me.Label116, False)
        resources.ApplyResources(Me.Label116, "Label116")
        Me.Label116.Name = "Label116"
        '
        'ComboBox33
        '
        Me.ComboBox33.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox33.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox33, "ComboBox33")
        Me.ComboBox33.Name = "ComboBox33"
        Me.ComboBox33.NewItemForm = Nothing
        Me.ComboBox33.NewItemString = Nothing
        Me.ComboBox33.NoSelectionString = Nothing
        '
        'Label117
        '
        Me.Label117.AutoEllipsis = True
        Me.HelperButton1.SetHelperNoPopup(Me.Label117, False)
        resources.ApplyResources(Me.Label117, "Label117")
        Me.Label117.Name = "Label117"
        '
        'ComboBox34
        '
        Me.ComboBox34.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox34.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox34, "ComboBox34")
        Me.ComboBox34.Name = "ComboBox34"
        Me.ComboBox34.NewItemForm = Nothing
        Me.ComboBox34.NewItemString = Nothing
        Me.ComboBox34.NoSelectionString = Nothing
        '
        'Label118
        '
        Me.Label118.AutoEllipsis = True
        Me.HelperButton1.SetHelperNoPopup(Me.Label118, False)
        resources.ApplyResources(Me.Label118, "Label118")
        Me.Label118.Name = "Label118"
        '
        'ComboBox28
        '
        Me.ComboBox28.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox28.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox28, "ComboBox28")
        Me.ComboBox28.Name = "ComboBox28"
        Me.ComboBox28.NewItemForm = Nothing
        Me.ComboBox28.NewItemString = Nothing
        Me.ComboBox28.NoSelectionString = Nothing
        '
        'Label112
        '
        Me.Label112.AutoEllipsis = True
        Me.HelperButton1.SetHelperNoPopup(Me.Label112, False)
        resources.ApplyResources(Me.Label112, "Label112")
        Me.Label112.Name = "Label112"
        '
        'ComboBox27
        '
        Me.ComboBox27.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox27.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox27, "ComboBox27")
        Me.ComboBox27.Name = "ComboBox27"
        Me.ComboBox27.NewItemForm = Nothing
        Me.ComboBox27.NewItemString = Nothing
        Me.ComboBox27.NoSelectionString = Nothing
        '
        'Label111
        '
        Me.Label111.AutoEllipsis = True
        Me.HelperButton1.SetHelperNoPopup(Me.Label111, False)
        resources.ApplyResources(Me.Label111, "Label111")
        Me.Label111.Name = "Label111"
        '
        'ComboBox26
        '
        Me.ComboBox26.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox26.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox26, "ComboBox26")
        Me.ComboBox26.Name = "ComboBox26"
        Me.ComboBox26.NewItemForm = Nothing
        Me.ComboBox26.NewItemString = Nothing
        Me.ComboBox26.NoSelectionString = Nothing
        '
        'Label110
        '
        Me.Label110.AutoEllipsis = True
        Me.HelperButton1.SetHelperNoPopup(Me.Label110, False)
        resources.ApplyResources(Me.Label110, "Label110")
        Me.Label110.Name = "Label110"
        '
        'ComboBox25
        '
        Me.ComboBox25.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox25.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox25, "ComboBox25")
        Me.ComboBox25.Name = "ComboBox25"
        Me.ComboBox25.NewItemForm = Nothing
        Me.ComboBox25.NewItemString = Nothing
        Me.ComboBox25.NoSelectionString = Nothing
        '
        'Label109
        '
        Me.Label109.AutoEllipsis = True
        Me.HelperButton1.SetHelperNoPopup(Me.Label109, False)
        resources.ApplyResources(Me.Label109, "Label109")
        Me.Label109.Name = "Label109"
        '
        'ComboBox24
        '
        Me.ComboBox24.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox24.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox24, "ComboBox24")
        Me.ComboBox24.Name = "ComboBox24"
        Me.ComboBox24.NewItemForm = Nothing
        Me.ComboBox24.NewItemString = Nothing
        Me.ComboBox24.NoSelectionString = Nothing
        '
        'Label108
        '
        Me.Label108.AutoEllipsis = True
        Me.HelperButton1.SetHelperNoPopup(Me.Label108, False)
        resources.ApplyResources(Me.Label108, "Label108")
        Me.Label108.Name = "Label108"
        '
        'ComboBox23
        '
        Me.ComboBox23.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox23.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox23, "ComboBox23")
        Me.ComboBox23.Name = "ComboBox23"
        Me.ComboBox23.NewItemForm = Nothing
        Me.ComboBox23.NewItemString = Nothing
        Me.ComboBox23.NoSelectionString = Nothing
        '
        'Label107
        '
        Me.Label107.AutoEllipsis = True
        Me.HelperButton1.SetHelperNoPopup(Me.Label107, False)
        resources.ApplyResources(Me.Label107, "Label107")
        Me.Label107.Name = "Label107"
        '
        'ComboBox22
        '
        Me.ComboBox22.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox22.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox22, "ComboBox22")
        Me.ComboBox22.Name = "ComboBox22"
        Me.ComboBox22.NewItemForm = Nothing
        Me.ComboBox22.NewItemString = Nothing
        Me.ComboBox22.NoSelectionString = Nothing
        '
        'Label106
        '
        Me.Label106.AutoEllipsis = True
        Me.HelperButton1.SetHelperNoPopup(Me.Label106, False)
        resources.ApplyResources(Me.Label106, "Label106")
        Me.Label106.Name = "Label106"
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.TextBox60)
        Me.TabPage9.Controls.Add(Me.TextBox58)
        Me.TabPage9.Controls.Add(Me.Label119)
        Me.TabPage9.Controls.Add(Me.Label120)
        Me.TabPage9.Controls.Add(Me.TextBox59)
        Me.TabPage9.Controls.Add(Me.Label121)
        resources.ApplyResources(Me.TabPage9, "TabPage9")
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'TextBox60
        '
        Me.TextBox60.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox60, "TextBox60")
        Me.TextBox60.Name = "TextBox60"
        '
        'TextBox58
        '
        Me.TextBox58.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox58, "TextBox58")
        Me.TextBox58.Name = "TextBox58"
        '
        'Label119
        '
        Me.Label119.AutoEllipsis = True
        resources.ApplyResources(Me.Label119, "Label119")
        Me.HelperButton1.SetHelperNoPopup(Me.Label119, False)
        Me.Label119.Name = "Label119"
        '
        'Label120
        '
        Me.Label120.AutoEllipsis = True
        resources.ApplyResources(Me.Label120, "Label120")
        Me.HelperButton1.SetHelperNoPopup(Me.Label120, False)
        Me.Label120.Name = "Label120"
        '
        'TextBox59
        '
        Me.TextBox59.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox59, "TextBox59")
        Me.TextBox59.Name = "TextBox59"
        '
        'Label121
        '
        Me.Label121.AutoEllipsis = True
        resources.ApplyResources(Me.Label121, "Label121")
        Me.HelperButton1.SetHelperNoPopup(Me.Label121, False)
        Me.Label121.Name = "Label121"
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.TextBox66)
        Me.TabPage10.Controls.Add(Me.Label35)
        Me.TabPage10.Controls.Add(Me.CheckBox8)
        Me.TabPage10.Controls.Add(Me.Label122)
        Me.TabPage10.Controls.Add(Me.CheckBox3)
        Me.TabPage10.Controls.Add(Me.ComboBox35)
        Me.TabPage10.Controls.Add(Me.CheckBox6)
        Me.TabPage10.Controls.Add(Me.Label89)
        Me.TabPage10.Controls.Add(Me.TextBox49)
        Me.TabPage10.Controls.Add(Me.TextBox36)
        Me.TabPage10.Controls.Add(Me.CheckBox18)
        Me.TabPage10.Controls.Add(Me.ComboBox7)
        Me.TabPage10.Controls.Add(Me.CheckBox4)
        Me.TabPage10.Controls.Add(Me.Label29)
        Me.TabPage10.Controls.Add(Me.Label42)
        Me.TabPage10.Controls.Add(Me.TextBox31)
        Me.TabPage10.Controls.Add(Me.CheckBox15)
        Me.TabPage10.Controls.Add(Me.TextBox32)
        Me.TabPage10.Controls.Add(Me.CheckBox1)
        Me.TabPage10.Controls.Add(Me.Button20)
        Me.TabPage10.Controls.Add(Me.CheckBox13)
        Me.TabPage10.Controls.Add(Me.CheckBox9)
        Me.TabPage10.Controls.Add(Me.CheckBox11)
        Me.TabPage10.Controls.Add(Me.CheckBox14)
        Me.TabPage10.Controls.Add(Me.Label25)
        Me.TabPage10.Controls.Add(Me.TextBox20)
        Me.TabPage10.Controls.Add(Me.TextBox21)
        Me.TabPage10.Controls.Add(Me.Button3)
        Me.TabPage10.Controls.Add(Me.Label50)
        resources.ApplyResources(Me.TabPage10, "TabPage10")
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'TextBox66
        '
        resources.ApplyResources(Me.TextBox66, "TextBox66")
        Me.TextBox66.Name = "TextBox66"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label35, False)
        Me.Label35.Name = "Label35"
        '
        'CheckBox8
        '
        resources.ApplyResources(Me.CheckBox8, "CheckBox8")
        Me.CheckBox8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'Label89
        '
        resources.ApplyResources(Me.Label89, "Label89")
        Me.HelperButton1.SetHelperNoPopup(Me.Label89, False)
        Me.Label89.Name = "Label89"
        '
        'TextBox49
        '
        resources.ApplyResources(Me.TextBox49, "TextBox49")
        Me.TextBox49.Name = "TextBox49"
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.Label87)
        Me.TabPage11.Controls.Add(Me.TextBox8)
        Me.TabPage11.Controls.Add(Me.Label129)
        Me.TabPage11.Controls.Add(Me.TextBox10)
        Me.TabPage11.Controls.Add(Me.TextBox62)
        Me.TabPage11.Controls.Add(Me.Label130)
        Me.TabPage11.Controls.Add(Me.Label101)
        Me.TabPage11.Controls.Add(Me.GroupBox13)
        Me.TabPage11.Controls.Add(Me.TextBox53)
        Me.TabPage11.Controls.Add(Me.GroupBox10)
        Me.TabPage11.Controls.Add(Me.Label9)
        Me.TabPage11.Controls.Add(Me.TextBox7)
        Me.TabPage11.Controls.Add(Me.Label88)
        Me.TabPage11.Controls.Add(Me.TextBox6)
        Me.TabPage11.Controls.Add(Me.Label10)
        Me.TabPage11.Controls.Add(Me.TextBox48)
        Me.TabPage11.Controls.Add(Me.TextBox30)
        Me.TabPage11.Controls.Add(Me.Label41)
        Me.TabPage11.Controls.Add(Me.TextBox46)
        Me.TabPage11.Controls.Add(Me.Label85)
        Me.TabPage11.Controls.Add(Me.CheckBox17)
        Me.TabPage11.Controls.Add(Me.TextBox47)
        Me.TabPage11.Controls.Add(Me.Label86)
        resources.ApplyResources(Me.TabPage11, "TabPage11")
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'Label87
        '
        resources.ApplyResources(Me.Label87, "Label87")
        Me.Label87.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label87, False)
        Me.Label87.Name = "Label87"
        '
        'TextBox8
        '
        resources.ApplyResources(Me.TextBox8, "TextBox8")
        Me.TextBox8.Name = "TextBox8"
        '
        'Label129
        '
        resources.ApplyResources(Me.Label129, "Label129")
        Me.Label129.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label129, False)
        Me.Label129.Name = "Label129"
        '
        'TextBox10
        '
        resources.ApplyResources(Me.TextBox10, "TextBox10")
        Me.TextBox10.Name = "TextBox10"
        '
        'TextBox62
        '
        resources.ApplyResources(Me.TextBox62, "TextBox62")
        Me.TextBox62.Name = "TextBox62"
        '
        'Label130
        '
        resources.ApplyResources(Me.Label130, "Label130")
        Me.Label130.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label130, False)
        Me.Label130.Name = "Label130"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Label78)
        Me.GroupBox13.Controls.Add(Me.TextBox45)
        Me.GroupBox13.Controls.Add(Me.Label79)
        Me.GroupBox13.Controls.Add(Me.Label80)
        Me.GroupBox13.Controls.Add(Me.Label73)
        Me.GroupBox13.Controls.Add(Me.Label74)
        Me.GroupBox13.Controls.Add(Me.Label71)
        Me.GroupBox13.Controls.Add(Me.TextBox43)
        Me.GroupBox13.Controls.Add(Me.Label72)
        Me.GroupBox13.Controls.Add(Me.Label69)
        Me.GroupBox13.Controls.Add(Me.Label68)
        Me.GroupBox13.Controls.Add(Me.Label70)
        Me.GroupBox13.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox13.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox13, "GroupBox13")
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.TabStop = False
        '
        'Label78
        '
        resources.ApplyResources(Me.Label78, "Label78")
        Me.Label78.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label78, False)
        Me.Label78.Name = "Label78"
        '
        'TextBox45
        '
        resources.ApplyResources(Me.TextBox45, "TextBox45")
        Me.TextBox45.Name = "TextBox45"
        '
        'Label79
        '
        resources.ApplyResources(Me.Label79, "Label79")
        Me.Label79.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label79, False)
        Me.Label79.Name = "Label79"
        '
        'Label80
        '
        resources.ApplyResources(Me.Label80, "Label80")
        Me.Label80.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label80, False)
        Me.Label80.Name = "Label80"
        '
        'Label73
        '
        resources.ApplyResources(Me.Label73, "Label73")
        Me.Label73.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label73, False)
        Me.Label73.Name = "Label73"
        '
        'Label74
        '
        resources.ApplyResources(Me.Label74, "Label74")
        Me.Label74.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label74, False)
        Me.Label74.Name = "Label74"
        '
        'Label71
        '
        resources.ApplyResources(Me.Label71, "Label71")
        Me.Label71.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label71, False)
        Me.Label71.Name = "Label71"
        '
        'TextBox43
        '
        resources.ApplyResources(Me.TextBox43, "TextBox43")
        Me.TextBox43.Name = "TextBox43"
        '
        'Label72
        '
        resources.ApplyResources(Me.Label72, "Label72")
        Me.Label72.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label72, False)
        Me.Label72.Name = "Label72"
        '
        'Label69
        '
        resources.ApplyResources(Me.Label69, "Label69")
        Me.Label69.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label69, False)
        Me.Label69.Name = "Label69"
        '
        'Label68
        '
        resources.ApplyResources(Me.Label68, "Label68")
        Me.Label68.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label68, False)
        Me.Label68.Name = "Label68"
        '
        'Label70
        '
        resources.ApplyResources(Me.Label70, "Label70")
        Me.Label70.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label70, False)
        Me.Label70.Name = "Label70"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label66)
        Me.GroupBox10.Controls.Add(Me.Label65)
        Me.GroupBox10.Controls.Add(Me.Label64)
        Me.GroupBox10.Controls.Add(Me.Label63)
        Me.GroupBox10.Controls.Add(Me.ComboBox16)
        Me.GroupBox10.Controls.Add(Me.Label61)
        Me.GroupBox10.Controls.Add(Me.TextBox42)
        Me.GroupBox10.Controls.Add(Me.Label62)
        Me.GroupBox10.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox10.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox10, "GroupBox10")
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.TabStop = False
        '
        'Label66
        '
        resources.ApplyResources(Me.Label66, "Label66")
        Me.Label66.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label66, False)
        Me.Label66.Name = "Label66"
        '
        'Label65
        '
        resources.ApplyResources(Me.Label65, "Label65")
        Me.Label65.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label65, False)
        Me.Label65.Name = "Label65"
        '
        'Label64
        '
        resources.ApplyResources(Me.Label64, "Label64")
        Me.Label64.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label64, False)
        Me.Label64.Name = "Label64"
        '
        'Label63
        '
        resources.ApplyResources(Me.Label63, "Label63")
        Me.Label63.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label63, False)
        Me.Label63.Name = "Label63"
        '
        'ComboBox16
        '
        Me.ComboBox16.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ComboBox16.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBox16.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBox16, "ComboBox16")
        Me.ComboBox16.Items.AddRange(New Object() {resources.GetString("ComboBox16.Items")})
        Me.ComboBox16.Name = "ComboBox16"
        Me.ComboBox16.NewItemForm = Nothing
        Me.ComboBox16.NewItemString = Nothing
        Me.ComboBox16.NoSelectionString = Nothing
        '
        'Label61
        '
        resources.ApplyResources(Me.Label61, "Label61")
        Me.Label61.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label61, False)
        Me.Label61.Name = "Label61"
        '
        'TextBox42
        '
        resources.ApplyResources(Me.TextBox42, "TextBox42")
        Me.TextBox42.Name = "TextBox42"
        '
        'Label62
        '
        resources.ApplyResources(Me.Label62, "Label62")
        Me.Label62.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label62, False)
        Me.Label62.Name = "Label62"
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.SyncStock)
        Me.TabPage12.Controls.Add(Me.TextBox67)
        Me.TabPage12.Controls.Add(Me.Label40)
        Me.TabPage12.Controls.Add(Me.CheckBox12)
        Me.TabPage12.Controls.Add(Me.TextBox61)
        Me.TabPage12.Controls.Add(Me.Label128)
        Me.TabPage12.Controls.Add(Me.CheckBox20)
        Me.TabPage12.Controls.Add(Me.Label33)
        Me.TabPage12.Controls.Add(Me.ComboBox36)
        Me.TabPage12.Controls.Add(Me.Label26)
        Me.TabPage12.Controls.Add(Me.TextBox57)
        Me.TabPage12.Controls.Add(Me.ComboBox21)
        Me.TabPage12.Controls.Add(Me.CheckBox5)
        Me.TabPage12.Controls.Add(Me.Label96)
        Me.TabPage12.Controls.Add(Me.ComboBox18)
        Me.TabPage12.Controls.Add(Me.Label99)
        Me.TabPage12.Controls.Add(Me.TextBox22)
        Me.TabPage12.Controls.Add(Me.Label105)
        Me.TabPage12.Controls.Add(Me.CheckBox19)
        Me.TabPage12.Controls.Add(Me.ComboBox20)
        Me.TabPage12.Controls.Add(Me.TextBox23)
        Me.TabPage12.Controls.Add(Me.Label98)
        Me.TabPage12.Controls.Add(Me.Label77)
        Me.TabPage12.Controls.Add(Me.TextBox44)
        Me.TabPage12.Controls.Add(Me.ComboBox19)
        Me.TabPage12.Controls.Add(Me.Label97)
        Me.TabPage12.Controls.Add(Me.Label92)
        Me.TabPage12.Controls.Add(Me.TextBox51)
        Me.TabPage12.Controls.Add(Me.Label100)
        Me.TabPage12.Controls.Add(Me.Label27)
        resources.ApplyResources(Me.TabPage12, "TabPage12")
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'SyncStock
        '
        resources.ApplyResources(Me.SyncStock, "SyncStock")
        Me.SyncStock.Name = "SyncStock"
        Me.SyncStock.UseVisualStyleBackColor = True
        '
        'TextBox67
        '
        resources.ApplyResources(Me.TextBox67, "TextBox67")
        Me.TextBox67.Name = "TextBox67"
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelperButton1.SetHelperNoPopup(Me.Label40, False)
        Me.Label40.Name = "Label40"
        '
        'CheckBox12
        '
        resources.ApplyResources(Me.CheckBox12, "CheckBox12")
        Me.CheckBox12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox12.Name = "CheckBox12"
        '
        'TextBox61
        '
        resources.ApplyResources(Me.TextBox61, "TextBox61")
        Me.TextBox61.Name = "TextBox61"
        '
        'Label128
        '
        resources.ApplyResources(Me.Label128, "Label128")
        Me.HelperButton1.SetHelperNoPopup(Me.Label128, False)
        Me.Label128.Name = "Label128"
        '
        'CheckBox20
        '
        resources.ApplyResources(Me.CheckBox20, "CheckBox20")
        Me.CheckBox20.Name = "CheckBox20"
        Me.CheckBox20.UseVisualStyleBackColor = True
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.HelperButton1.SetHelperNoPopup(Me.Label33, False)
        Me.Label33.Name = "Label33"
        '
        'ComboBox36
        '
        Me.ComboBox36.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox36.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox36, "ComboBox36")
        Me.ComboBox36.Name = "ComboBox36"
        '
        'ComboBox21
        '
        Me.ComboBox21.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox21.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox21, "ComboBox21")
        Me.ComboBox21.Name = "ComboBox21"
        Me.ComboBox21.NewItemForm = Nothing
        Me.ComboBox21.NewItemString = Nothing
        Me.ComboBox21.NoSelectionString = Nothing
        '
        'Label96
        '
        resources.ApplyResources(Me.Label96, "Label96")
        Me.HelperButton1.SetHelperNoPopup(Me.Label96, False)
        Me.Label96.Name = "Label96"
        '
        'ComboBox18
        '
        Me.ComboBox18.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox18.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox18, "ComboBox18")
        Me.ComboBox18.Name = "ComboBox18"
        '
        'Label99
        '
        resources.ApplyResources(Me.Label99, "Label99")
        Me.HelperButton1.SetHelperNoPopup(Me.Label99, False)
        Me.Label99.Name = "Label99"
        '
        'CheckBox19
        '
        resources.ApplyResources(Me.CheckBox19, "CheckBox19")
        Me.CheckBox19.Name = "CheckBox19"
        Me.CheckBox19.UseVisualStyleBackColor = True
        '
        'ComboBox20
        '
        Me.ComboBox20.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox20.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox20, "ComboBox20")
        Me.ComboBox20.Name = "ComboBox20"
        Me.ComboBox20.NewItemForm = Nothing
        Me.ComboBox20.NewItemString = Nothing
        Me.ComboBox20.NoSelectionString = Nothing
        '
        'Label98
        '
        resources.ApplyResources(Me.Label98, "Label98")
        Me.HelperButton1.SetHelperNoPopup(Me.Label98, False)
        Me.Label98.Name = "Label98"
        '
        'Label77
        '
        resources.ApplyResources(Me.Label77, "Label77")
        Me.HelperButton1.SetHelperNoPopup(Me.Label77, False)
        Me.Label77.Name = "Label77"
        '
        'TextBox44
        '
        resources.ApplyResources(Me.TextBox44, "TextBox44")
        Me.TextBox44.Name = "TextBox44"
        '
        'ComboBox19
        '
        Me.ComboBox19.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox19.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox19, "ComboBox19")
        Me.ComboBox19.Name = "ComboBox19"
        Me.ComboBox19.NewItemForm = Nothing
        Me.ComboBox19.NewItemString = Nothing
        Me.ComboBox19.NoSelectionString = Nothing
        '
        'Label97
        '
        resources.ApplyResources(Me.Label97, "Label97")
        Me.HelperButton1.SetHelperNoPopup(Me.Label97, False)
        Me.Label97.Name = "Label97"
        '
        'Label92
        '
        resources.ApplyResources(Me.Label92, "Label92")
        Me.HelperButton1.SetHelperNoPopup(Me.Label92, False)
        Me.Label92.Name = "Label92"
        '
        'TextBox51
        '
        resources.ApplyResources(Me.TextBox51, "TextBox51")
        Me.TextBox51.Name = "TextBox51"
        '
        'Label100
        '
        resources.ApplyResources(Me.Label100, "Label100")
        Me.Label100.ForeColor = Global.GaldeRel.My.MySettings.Default.InfoColor
        Me.HelperButton1.SetHelperNoPopup(Me.Label100, True)
        Me.Label100.Name = "Label100"
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.GroupBox21)
        Me.TabPage13.Controls.Add(Me.GroupBox20)
        Me.TabPage13.Controls.Add(Me.GroupBox19)
        Me.TabPage13.Controls.Add(Me.GroupBox18)
        Me.TabPage13.Controls.Add(Me.GroupBox14)
        resources.ApplyResources(Me.TabPage13, "TabPage13")
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.LabelShelfLifeType)
        Me.GroupBox21.Controls.Add(Me.ComboBoxShelfLifeType)
        Me.GroupBox21.Controls.Add(Me.TextBoxShelfLifeDays)
        Me.GroupBox21.Controls.Add(Me.LabelShelfLifeDays)
        Me.GroupBox21.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox21.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox21, "GroupBox21")
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.TabStop = False
        '
        'LabelShelfLifeType
        '
        resources.ApplyResources(Me.LabelShelfLifeType, "LabelShelfLifeType")
        Me.LabelShelfLifeType.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.LabelShelfLifeType, False)
        Me.LabelShelfLifeType.Name = "LabelShelfLifeType"
        '
        'ComboBoxShelfLifeType
        '
        Me.ComboBoxShelfLifeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxShelfLifeType.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.ComboBoxShelfLifeType.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxShelfLifeType, "ComboBoxShelfLifeType")
        Me.ComboBoxShelfLifeType.Name = "ComboBoxShelfLifeType"
        '
        'TextBoxShelfLifeDays
        '
        Me.TextBoxShelfLifeDays.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBoxShelfLifeDays, "TextBoxShelfLifeDays")
        Me.TextBoxShelfLifeDays.Name = "TextBoxShelfLifeDays"
        '
        'LabelShelfLifeDays
        '
        resources.ApplyResources(Me.LabelShelfLifeDays, "LabelShelfLifeDays")
        Me.LabelShelfLifeDays.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.LabelShelfLifeDays, False)
        Me.LabelShelfLifeDays.Name = "LabelShelfLifeDays"
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.TextBoxUsage)
        Me.GroupBox20.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox20.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox20, "GroupBox20")
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.TabStop = False
        '
        'TextBoxUsage
        '
        resources.ApplyResources(Me.TextBoxUsage, "TextBoxUsage")
        Me.TextBoxUsage.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.TextBoxUsage.Name = "TextBoxUsage"
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.TextBoxStorage)
        Me.GroupBox19.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox19.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox19, "GroupBox19")
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.TabStop = False
        '
        'TextBoxStorage
        '
        resources.ApplyResources(Me.TextBoxStorage, "TextBoxStorage")
        Me.TextBoxStorage.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.TextBoxStorage.Name = "TextBoxStorage"
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.Label143)
        Me.GroupBox18.Controls.Add(Me.TextBoxIngrediants)
        Me.GroupBox18.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox18.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox18, "GroupBox18")
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.TabStop = False
        '
        'Label143
        '
        Me.Label143.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.Label143.ForeColor = Global.GaldeRel.My.MySettings.Default.InfoColor
        Me.HelperButton1.SetHelperNoPopup(Me.Label143, False)
        resources.ApplyResources(Me.Label143, "Label143")
        Me.Label143.Name = "Label143"
        '
        'TextBoxIngrediants
        '
        Me.TextBoxIngrediants.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBoxIngrediants, "TextBoxIngrediants")
        Me.TextBoxIngrediants.Name = "TextBoxIngrediants"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.TextBoxSugars)
        Me.GroupBox14.Controls.Add(Me.LabelSugars)
        Me.GroupBox14.Controls.Add(Me.LabelSaturates)
        Me.GroupBox14.Controls.Add(Me.TextBoxSaturates)
        Me.GroupBox14.Controls.Add(Me.TextBoxSalt)
        Me.GroupBox14.Controls.Add(Me.TextBoxProteins)
        Me.GroupBox14.Controls.Add(Me.TextBoxCarbs)
        Me.GroupBox14.Controls.Add(Me.TextBoxFat)
        Me.GroupBox14.Controls.Add(Me.TextBoxEnergy)
        Me.GroupBox14.Controls.Add(Me.LabelSalt)
        Me.GroupBox14.Controls.Add(Me.LabelProteins)
        Me.GroupBox14.Controls.Add(Me.LabelCarbs)
        Me.GroupBox14.Controls.Add(Me.LabelFat)
        Me.GroupBox14.Controls.Add(Me.LabelEnergy)
        Me.GroupBox14.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox14.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox14, "GroupBox14")
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.TabStop = False
        '
        'TextBoxSugars
        '
        Me.TextBoxSugars.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBoxSugars, "TextBoxSugars")
        Me.TextBoxSugars.Name = "TextBoxSugars"
        '
        'LabelSugars
        '
        resources.ApplyResources(Me.LabelSugars, "LabelSugars")
        Me.LabelSugars.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.LabelSugars, False)
        Me.LabelSugars.Name = "LabelSugars"
        '
        'LabelSaturates
        '
        resources.ApplyResources(Me.LabelSaturates, "LabelSaturates")
        Me.LabelSaturates.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.LabelSaturates, False)
        Me.LabelSaturates.Name = "LabelSaturates"
        '
        'TextBoxSaturates
        '
        Me.TextBoxSaturates.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBoxSaturates, "TextBoxSaturates")
        Me.TextBoxSaturates.Name = "TextBoxSaturates"
        '
        'TextBoxSalt
        '
        Me.TextBoxSalt.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBoxSalt, "TextBoxSalt")
        Me.TextBoxSalt.Name = "TextBoxSalt"
        '
        'TextBoxProteins
        '
        Me.TextBoxProteins.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBoxProteins, "TextBoxProteins")
        Me.TextBoxProteins.Name = "TextBoxProteins"
        '
        'TextBoxCarbs
        '
        Me.TextBoxCarbs.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBoxCarbs, "TextBoxCarbs")
        Me.TextBoxCarbs.Name = "TextBoxCarbs"
        '
        'TextBoxFat
        '
        Me.TextBoxFat.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBoxFat, "TextBoxFat")
        Me.TextBoxFat.Name = "TextBoxFat"
        '
        'TextBoxEnergy
        '
        Me.TextBoxEnergy.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        resources.ApplyResources(Me.TextBoxEnergy, "TextBoxEnergy")
        Me.TextBoxEnergy.Name = "TextBoxEnergy"
        '
        'LabelSalt
        '
        resources.ApplyResources(Me.LabelSalt, "LabelSalt")
        Me.LabelSalt.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.LabelSalt, False)
        Me.LabelSalt.Name = "LabelSalt"
        '
        'LabelProteins
        '
        resources.ApplyResources(Me.LabelProteins, "LabelProteins")
        Me.LabelProteins.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.LabelProteins, False)
        Me.LabelProteins.Name = "LabelProteins"
        '
        'LabelCarbs
        '
        resources.ApplyResources(Me.LabelCarbs, "LabelCarbs")
        Me.LabelCarbs.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.LabelCarbs, False)
        Me.LabelCarbs.Name = "LabelCarbs"
        '
        'LabelFat
        '
        resources.ApplyResources(Me.LabelFat, "LabelFat")
        Me.LabelFat.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.LabelFat, False)
        Me.LabelFat.Name = "LabelFat"
        '
        'LabelEnergy
        '
        resources.ApplyResources(Me.LabelEnergy, "LabelEnergy")
        Me.LabelEnergy.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.LabelEnergy, False)
        Me.LabelEnergy.Name = "LabelEnergy"
        '
        'Button14
        '
        resources.ApplyResources(Me.Button14, "Button14")
        Me.Button14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button14.FlatAppearance.BorderSize = 0
        Me.Button14.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button14.Image = Global.GaldeRel.My.Resources.Resources.BluePin24
        Me.Button14.Name = "Button14"
        Me.Button14.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button14, resources.GetString("Button14.ToolTip"))
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 10
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 10
        Me.ToolTip1.ReshowDelay = 2
        '
        'Label123
        '
        Me.HelperButton1.SetHelperNoPopup(Me.Label123, False)
        resources.ApplyResources(Me.Label123, "Label123")
        Me.Label123.Name = "Label123"
        '
        'Label124
        '
        resources.ApplyResources(Me.Label124, "Label124")
        Me.HelperButton1.SetHelperNoPopup(Me.Label124, False)
        Me.Label124.Name = "Label124"
        '
        'Label125
        '
        resources.ApplyResources(Me.Label125, "Label125")
        Me.HelperButton1.SetHelperNoPopup(Me.Label125, False)
        Me.Label125.Name = "Label125"
        '
        'Label126
        '
        resources.ApplyResources(Me.Label126, "Label126")
        Me.HelperButton1.SetHelperNoPopup(Me.Label126, False)
        Me.Label126.Name = "Label126"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.DataGridView2)
        Me.GroupBox7.Font = Global.GaldeRel.My.MySettings.Default.GroupBoxFont
        Me.GroupBox7.ForeColor = Global.GaldeRel.My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'HelperButton1
        '
        Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.HelperButton1, "HelperButton1")
        Me.HelperButton1.Name = "HelperButton1"
        Me.HelperButton1.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'ArticleForm2
        '
        Me.AllowDrop = True
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.Label126)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Label125)
        Me.Controls.Add(Me.Label124)
        Me.Controls.Add(Me.Label123)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label49)
        Me.Controls.Add(Me.Label48)
        Me.Controls.Add(Me.Button21)
        Me.Controls.Add(Me.GroupBox12)
        Me.Controls.Add(Me.GroupBox11)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CheckBox7)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button2)
        Me.Font = Global.GaldeRel.My.MySettings.Default.DefaultFont
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "ArticleForm2"
        Me.ShowIcon = False
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        CType(Me.DataGridViewRemap1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        CType(Me.DataGridViewRemap3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage10.PerformLayout()
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage11.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage12.PerformLayout()
        Me.TabPage13.ResumeLayout(False)
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
