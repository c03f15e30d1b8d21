<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ArticleCategoriesForm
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
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.DataGridViewRemap3 = New GARSATOR.DataGridViewRemap
        Me.DataGridViewCommands1 = New GARSATOR.DataGridViewCommands
        Me.DataGridViewRemap2 = New GARSATOR.DataGridViewRemap
        Me.DataGridViewRemap1 = New GARSATOR.DataGridViewRemap
        Me.Label4 = New System.Windows.Forms.Label
        Me.DataGridViewRemap4 = New GARSATOR.DataGridViewRemap
        Me.Label5 = New System.Windows.Forms.Label
        Me.DataGridViewRemap5 = New GARSATOR.DataGridViewRemap
        Me.Label6 = New System.Windows.Forms.Label
        Me.DataGridViewRemap6 = New GARSATOR.DataGridViewRemap
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.DataGridViewRemap8 = New GARSATOR.DataGridViewRemap
        Me.Label9 = New System.Windows.Forms.Label
        Me.DataGridViewRemap9 = New GARSATOR.DataGridViewRemap
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.DataGridViewRemap10 = New GARSATOR.DataGridViewRemap
        Me.DataGridViewRemap11 = New GARSATOR.DataGridViewRemap
        Me.DataGridViewRemap12 = New GARSATOR.DataGridViewRemap
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.DataGridViewRemap7 = New GARSATOR.DataGridViewRemap
        Me.Label13 = New System.Windows.Forms.Label
        Me.DataGridViewRemap13 = New GARSATOR.DataGridViewRemap
        Me.Button3 = New System.Windows.Forms.Button
        Me.HelperButton1 = New GARSATOR.HelperButton
        CType(Me.DataGridViewRemap3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.DataGridViewRemap7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewRemap13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = My.MySettings.Default.DefaultFont
        Me.Button1.Location = New System.Drawing.Point(672, 541)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Font = My.MySettings.Default.DefaultFont
        Me.Button2.Location = New System.Drawing.Point(753, 541)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Avbryt"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label1, False)
        Me.Label1.Location = New System.Drawing.Point(27, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 15)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Varekategori1"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label2.AutoSize = True
        Me.Label2.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label2, False)
        Me.Label2.Location = New System.Drawing.Point(159, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Varekategori2"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label3.AutoSize = True
        Me.Label3.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label3, False)
        Me.Label3.Location = New System.Drawing.Point(291, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 15)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Varekategori3"
        '
        'DataGridViewRemap3
        '
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap3.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle22
        Me.DataGridViewRemap3.AutoFilter = False
        Me.DataGridViewRemap3.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap3.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap3.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewRemap3.Location = New System.Drawing.Point(267, 23)
        Me.DataGridViewRemap3.Name = "DataGridViewRemap3"
        Me.DataGridViewRemap3.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap3.Size = New System.Drawing.Size(126, 235)
        Me.DataGridViewRemap3.TabIndex = 2
        '
        'DataGridViewCommands1
        '
        Me.DataGridViewCommands1.BackColor = System.Drawing.SystemColors.Control
        Me.DataGridViewCommands1.DocumentName = Nothing
        Me.DataGridViewCommands1.Firmname = Nothing
        Me.DataGridViewCommands1.Name = "DataGridViewCommands1"
        Me.DataGridViewCommands1.Size = New System.Drawing.Size(257, 433)
        '
        'DataGridViewRemap2
        '
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle19
        Me.DataGridViewRemap2.AutoFilter = False
        Me.DataGridViewRemap2.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap2.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap2.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewRemap2.Location = New System.Drawing.Point(135, 23)
        Me.DataGridViewRemap2.Name = "DataGridViewRemap2"
        Me.DataGridViewRemap2.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap2.Size = New System.Drawing.Size(126, 235)
        Me.DataGridViewRemap2.TabIndex = 1
        '
        'DataGridViewRemap1
        '
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle20
        Me.DataGridViewRemap1.AutoFilter = False
        Me.DataGridViewRemap1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap1.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap1.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewRemap1.Location = New System.Drawing.Point(3, 23)
        Me.DataGridViewRemap1.Name = "DataGridViewRemap1"
        Me.DataGridViewRemap1.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap1.Size = New System.Drawing.Size(126, 235)
        Me.DataGridViewRemap1.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label4.AutoSize = True
        Me.Label4.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label4, False)
        Me.Label4.Location = New System.Drawing.Point(423, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 15)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Varekategori4"
        '
        'DataGridViewRemap4
        '
        DataGridViewCellStyle21.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap4.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle21
        Me.DataGridViewRemap4.AutoFilter = False
        Me.DataGridViewRemap4.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap4.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap4.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewRemap4.Location = New System.Drawing.Point(399, 23)
        Me.DataGridViewRemap4.Name = "DataGridViewRemap4"
        Me.DataGridViewRemap4.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap4.Size = New System.Drawing.Size(126, 235)
        Me.DataGridViewRemap4.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label5.AutoSize = True
        Me.Label5.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label5, False)
        Me.Label5.Location = New System.Drawing.Point(555, 2)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 15)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Varekategori5"
        '
        'DataGridViewRemap5
        '
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap5.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridViewRemap5.AutoFilter = False
        Me.DataGridViewRemap5.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap5.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap5.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewRemap5.Location = New System.Drawing.Point(531, 23)
        Me.DataGridViewRemap5.Name = "DataGridViewRemap5"
        Me.DataGridViewRemap5.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap5.Size = New System.Drawing.Size(126, 235)
        Me.DataGridViewRemap5.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label6.AutoSize = True
        Me.Label6.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label6, False)
        Me.Label6.Location = New System.Drawing.Point(687, 2)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(78, 15)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Varekategori6"
        '
        'DataGridViewRemap6
        '
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap6.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewRemap6.AutoFilter = False
        Me.DataGridViewRemap6.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap6.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap6.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap6.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewRemap6.Location = New System.Drawing.Point(663, 23)
        Me.DataGridViewRemap6.Name = "DataGridViewRemap6"
        Me.DataGridViewRemap6.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap6.Size = New System.Drawing.Size(126, 235)
        Me.DataGridViewRemap6.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label7.AutoSize = True
        Me.Label7.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label7, False)
        Me.Label7.Location = New System.Drawing.Point(821, 2)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(78, 15)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "Varekategori7"
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label8.AutoSize = True
        Me.Label8.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label8, False)
        Me.Label8.Location = New System.Drawing.Point(27, 263)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(78, 15)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "Varekategori8"
        '
        'DataGridViewRemap8
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap8.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewRemap8.AutoFilter = False
        Me.DataGridViewRemap8.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap8.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap8.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap8.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewRemap8.Location = New System.Drawing.Point(3, 284)
        Me.DataGridViewRemap8.Name = "DataGridViewRemap8"
        Me.DataGridViewRemap8.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap8.Size = New System.Drawing.Size(126, 236)
        Me.DataGridViewRemap8.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label9.AutoSize = True
        Me.Label9.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label9, False)
        Me.Label9.Location = New System.Drawing.Point(159, 263)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(78, 15)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Varekategori9"
        '
        'DataGridViewRemap9
        '
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap9.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewRemap9.AutoFilter = False
        Me.DataGridViewRemap9.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap9.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap9.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap9.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewRemap9.Location = New System.Drawing.Point(135, 284)
        Me.DataGridViewRemap9.Name = "DataGridViewRemap9"
        Me.DataGridViewRemap9.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap9.Size = New System.Drawing.Size(126, 236)
        Me.DataGridViewRemap9.TabIndex = 20
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label10.AutoSize = True
        Me.Label10.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label10, False)
        Me.Label10.Location = New System.Drawing.Point(288, 263)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(84, 15)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "Varekategori10"
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label11.AutoSize = True
        Me.Label11.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label11, False)
        Me.Label11.Location = New System.Drawing.Point(420, 263)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 15)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Varekategori11"
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label12.AutoSize = True
        Me.Label12.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label12, False)
        Me.Label12.Location = New System.Drawing.Point(552, 263)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(84, 15)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "Varekategori12"
        '
        'DataGridViewRemap10
        '
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap10.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewRemap10.AutoFilter = False
        Me.DataGridViewRemap10.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap10.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap10.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap10.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewRemap10.Location = New System.Drawing.Point(267, 284)
        Me.DataGridViewRemap10.Name = "DataGridViewRemap10"
        Me.DataGridViewRemap10.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap10.Size = New System.Drawing.Size(126, 236)
        Me.DataGridViewRemap10.TabIndex = 14
        '
        'DataGridViewRemap11
        '
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap11.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewRemap11.AutoFilter = False
        Me.DataGridViewRemap11.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap11.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap11.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap11.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewRemap11.Location = New System.Drawing.Point(399, 284)
        Me.DataGridViewRemap11.Name = "DataGridViewRemap11"
        Me.DataGridViewRemap11.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap11.Size = New System.Drawing.Size(126, 236)
        Me.DataGridViewRemap11.TabIndex = 16
        '
        'DataGridViewRemap12
        '
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap12.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewRemap12.AutoFilter = False
        Me.DataGridViewRemap12.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap12.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap12.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap12.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewRemap12.Location = New System.Drawing.Point(531, 284)
        Me.DataGridViewRemap12.Name = "DataGridViewRemap12"
        Me.DataGridViewRemap12.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap12.Size = New System.Drawing.Size(126, 236)
        Me.DataGridViewRemap12.TabIndex = 15
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 7
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridViewRemap3, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridViewRemap4, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridViewRemap5, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridViewRemap6, 5, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridViewRemap2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridViewRemap1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridViewRemap7, 6, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label13, 5, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridViewRemap8, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridViewRemap9, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridViewRemap10, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridViewRemap11, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridViewRemap12, 4, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridViewRemap13, 5, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 6, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label12, 4, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 2, 2)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(929, 523)
        Me.TableLayoutPanel1.TabIndex = 26
        '
        'DataGridViewRemap7
        '
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap7.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewRemap7.AutoFilter = False
        Me.DataGridViewRemap7.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap7.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap7.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap7.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewRemap7.Location = New System.Drawing.Point(795, 23)
        Me.DataGridViewRemap7.Name = "DataGridViewRemap7"
        Me.DataGridViewRemap7.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap7.Size = New System.Drawing.Size(131, 235)
        Me.DataGridViewRemap7.TabIndex = 24
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label13.AutoSize = True
        Me.Label13.Font = My.MySettings.Default.DefaultFont
        Me.HelperButton1.SetHelperNoPopup(Me.Label13, False)
        Me.Label13.Location = New System.Drawing.Point(684, 263)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(84, 15)
        Me.Label13.TabIndex = 26
        Me.Label13.Text = "Varekategori13"
        '
        'DataGridViewRemap13
        '
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DataGridViewRemap13.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridViewRemap13.AutoFilter = False
        Me.DataGridViewRemap13.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DataGridViewRemap13.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewRemap13.ContextMenuStrip = Me.DataGridViewCommands1
        Me.DataGridViewRemap13.ControlToFocusOnEnter = Nothing
        Me.DataGridViewRemap13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewRemap13.Location = New System.Drawing.Point(663, 284)
        Me.DataGridViewRemap13.Name = "DataGridViewRemap13"
        Me.DataGridViewRemap13.RowTemplate.DefaultHeaderCellType = GetType(GARSATOR.NumberedHeaderCell)
        Me.DataGridViewRemap13.Size = New System.Drawing.Size(126, 236)
        Me.DataGridViewRemap13.TabIndex = 27
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Font = My.MySettings.Default.DefaultFont
        Me.Button3.Location = New System.Drawing.Point(834, 541)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 27
        Me.Button3.Text = "Bruk"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'HelperButton1
        '
        Me.HelperButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelperButton1.Location = New System.Drawing.Point(915, 541)
        Me.HelperButton1.Name = "HelperButton1"
        Me.HelperButton1.Size = New System.Drawing.Size(23, 23)
        Me.HelperButton1.TabIndex = 28
        Me.HelperButton1.UseVisualStyleBackColor = True
        '
        'ArticleCategoriesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(953, 576)
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Name = "ArticleCategoriesForm"
        Me.Text = "Varekategorier"
        CType(Me.DataGridViewRemap3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.DataGridViewRemap7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewRemap13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridViewRemap1 As GARSATOR.DataGridViewRemap
    Friend WithEvents DataGridViewRemap2 As GARSATOR.DataGridViewRemap
    Friend WithEvents DataGridViewRemap3 As GARSATOR.DataGridViewRemap
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewCommands1 As GARSATOR.DataGridViewCommands
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewRemap4 As GARSATOR.DataGridViewRemap
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewRemap5 As GARSATOR.DataGridViewRemap
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewRemap6 As GARSATOR.DataGridViewRemap
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewRemap8 As GARSATOR.DataGridViewRemap
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewRemap9 As GARSATOR.DataGridViewRemap
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewRemap10 As GARSATOR.DataGridViewRemap
    Friend WithEvents DataGridViewRemap11 As GARSATOR.DataGridViewRemap
    Friend WithEvents DataGridViewRemap12 As GARSATOR.DataGridViewRemap
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents DataGridViewRemap7 As GARSATOR.DataGridViewRemap
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewRemap13 As GARSATOR.DataGridViewRemap
    Friend WithEvents HelperButton1 As GARSATOR.HelperButton
End Class
