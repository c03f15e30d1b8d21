Partial Public Class StatisticsForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.MoveToTop = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.MoveToBottom = New System.Windows.Forms.Button()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CheckedListBox2 = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.ToExcelBtn = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.HelperButton1 = New GARSATOR.HelperButton()
        Me.DataGridView1 = New GARSATOR.DataGridViewRemap()
        Me.KopierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SummerValgteCellerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FjernFormateringToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettSideskiftEtterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettSideskiftEtterSummerIDenneKolonneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FjernAllSideskiftToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.AutoSize = True
        Me.Label6.Text = "Grupper på"
        Me.Label6.Name = "Label6"
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.Location = New System.Drawing.Point(8, 26)
        Me.CheckedListBox1.Size = New System.Drawing.Size(200, 380)
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.Name = "CheckedListBox1"
        '
        'MoveToTop
        '
        Me.MoveToTop.Location = New System.Drawing.Point(8, 410)
        Me.MoveToTop.Size = New System.Drawing.Size(48, 23)
        Me.MoveToTop.Text = "Øverst"
        Me.MoveToTop.UseVisualStyleBackColor = True
        Me.MoveToTop.Name = "MoveToTop"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(58, 410)
        Me.Button2.Size = New System.Drawing.Size(48, 23)
        Me.Button2.Text = "Opp"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Name = "Button2"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(108, 410)
        Me.Button3.Size = New System.Drawing.Size(48, 23)
        Me.Button3.Text = "Ned"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Name = "Button3"
        '
        'MoveToBottom
        '
        Me.MoveToBottom.Location = New System.Drawing.Point(158, 410)
        Me.MoveToBottom.Size = New System.Drawing.Size(50, 23)
        Me.MoveToBottom.Text = "Nederst"
        Me.MoveToBottom.UseVisualStyleBackColor = True
        Me.MoveToBottom.Name = "MoveToBottom"
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(8, 438)
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Text = "Vis leverandørens varenr"
        Me.CheckBox2.UseVisualStyleBackColor = True
        Me.CheckBox2.Name = "CheckBox2"
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(8, 462)
        Me.Button12.Size = New System.Drawing.Size(200, 23)
        Me.Button12.Text = "Lagre oppsett"
        Me.Button12.UseVisualStyleBackColor = True
        Me.Button12.Name = "Button12"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 490)
        Me.Label3.AutoSize = True
        Me.Label3.Text = "Lagrede oppsett (Delete sletter)"
        Me.Label3.Name = "Label3"
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(8, 508)
        Me.ListBox1.Size = New System.Drawing.Size(200, 150)
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Name = "ListBox1"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(8, 662)
        Me.Button11.Size = New System.Drawing.Size(200, 23)
        Me.Button11.Text = "Lukk"
        Me.Button11.UseVisualStyleBackColor = True
        Me.Button11.Name = "Button11"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(216, 8)
        Me.Label7.AutoSize = True
        Me.Label7.Text = "Verdier"
        Me.Label7.Name = "Label7"
        '
        'CheckedListBox2
        '
        Me.CheckedListBox2.Location = New System.Drawing.Point(216, 26)
        Me.CheckedListBox2.Size = New System.Drawing.Size(180, 380)
        Me.CheckedListBox2.FormattingEnabled = True
        Me.CheckedListBox2.CheckOnClick = True
        Me.CheckedListBox2.Name = "CheckedListBox2"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(216, 410)
        Me.GroupBox1.Size = New System.Drawing.Size(180, 70)
        Me.GroupBox1.Text = "Pakker"
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Name = "GroupBox1"
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(8, 18)
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Text = "Vis pakkene"
        Me.RadioButton1.UseVisualStyleBackColor = True
        Me.RadioButton1.Name = "RadioButton1"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(8, 42)
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Text = "Vis komponentene"
        Me.RadioButton2.UseVisualStyleBackColor = True
        Me.RadioButton2.Name = "RadioButton2"
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(216, 486)
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Text = "Ta med det som er unntatt omsetning"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Name = "CheckBox1"
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(216, 508)
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Text = "Ufakturert"
        Me.CheckBox3.UseVisualStyleBackColor = True
        Me.CheckBox3.ThreeState = True
        Me.CheckBox3.Name = "CheckBox3"
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(216, 530)
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Text = "Pivot"
        Me.CheckBox4.UseVisualStyleBackColor = True
        Me.CheckBox4.Name = "CheckBox4"
        '
        'CheckBox5
        '
        Me.CheckBox5.Location = New System.Drawing.Point(216, 552)
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Text = "Samme periode hvert år"
        Me.CheckBox5.UseVisualStyleBackColor = True
        Me.CheckBox5.Name = "CheckBox5"
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(216, 576)
        Me.Button13.Size = New System.Drawing.Size(88, 23)
        Me.Button13.Text = "Filter"
        Me.Button13.UseVisualStyleBackColor = True
        Me.Button13.Name = "Button13"
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(308, 576)
        Me.Button18.Size = New System.Drawing.Size(88, 23)
        Me.Button18.Text = "Tallfilter"
        Me.Button18.UseVisualStyleBackColor = True
        Me.Button18.Name = "Button18"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(216, 604)
        Me.Button1.Size = New System.Drawing.Size(180, 30)
        Me.Button1.Text = "Vis statistikk"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Name = "Button1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(404, 8)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Fra"
        Me.Label1.Name = "Label1"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(404, 26)
        Me.DateTimePicker1.Size = New System.Drawing.Size(150, 20)
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.CustomFormat = "dd.MM.yyyy HH:mm"
        Me.DateTimePicker1.Name = "DateTimePicker1"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(560, 8)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Til"
        Me.Label2.Name = "Label2"
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Location = New System.Drawing.Point(560, 26)
        Me.DateTimePicker2.Size = New System.Drawing.Size(150, 20)
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker2.CustomFormat = "dd.MM.yyyy HH:mm"
        Me.DateTimePicker2.Name = "DateTimePicker2"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(716, 8)
        Me.Label4.AutoSize = True
        Me.Label4.Text = "Dato fra"
        Me.Label4.Name = "Label4"
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(716, 26)
        Me.ComboBox1.Size = New System.Drawing.Size(130, 21)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"Fakturadato", "Ordredato", "Leveringsdato", "Ordrelinjedato"})
        Me.ComboBox1.Name = "ComboBox1"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(852, 8)
        Me.Label5.AutoSize = True
        Me.Label5.Text = "Tidsforskyvning (t)"
        Me.Label5.Name = "Label5"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(852, 26)
        Me.NumericUpDown1.Size = New System.Drawing.Size(60, 20)
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {24, 0, 0, -2147483648})
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(404, 52)
        Me.Label8.AutoSize = True
        Me.Label8.Text = "Forrige:"
        Me.Label8.Name = "Label8"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(460, 48)
        Me.Button4.Size = New System.Drawing.Size(70, 23)
        Me.Button4.Text = "Uke"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Name = "Button4"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(532, 48)
        Me.Button5.Size = New System.Drawing.Size(70, 23)
        Me.Button5.Text = "Måned"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Name = "Button5"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(604, 48)
        Me.Button6.Size = New System.Drawing.Size(70, 23)
        Me.Button6.Text = "År"
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Name = "Button6"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(680, 52)
        Me.Label9.AutoSize = True
        Me.Label9.Text = "Inneværende:"
        Me.Label9.Name = "Label9"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(756, 48)
        Me.Button7.Size = New System.Drawing.Size(70, 23)
        Me.Button7.Text = "Uke"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Name = "Button7"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(828, 48)
        Me.Button8.Size = New System.Drawing.Size(70, 23)
        Me.Button8.Text = "Måned"
        Me.Button8.UseVisualStyleBackColor = True
        Me.Button8.Name = "Button8"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(900, 48)
        Me.Button9.Size = New System.Drawing.Size(70, 23)
        Me.Button9.Text = "År"
        Me.Button9.UseVisualStyleBackColor = True
        Me.Button9.Name = "Button9"
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(404, 78)
        Me.Button17.Size = New System.Drawing.Size(80, 23)
        Me.Button17.Text = "Diagram"
        Me.Button17.UseVisualStyleBackColor = True
        Me.Button17.Name = "Button17"
        '
        'ToExcelBtn
        '
        Me.ToExcelBtn.Location = New System.Drawing.Point(488, 78)
        Me.ToExcelBtn.Size = New System.Drawing.Size(80, 23)
        Me.ToExcelBtn.Text = "Til Excel"
        Me.ToExcelBtn.UseVisualStyleBackColor = True
        Me.ToExcelBtn.Name = "ToExcelBtn"
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(572, 78)
        Me.Button10.Size = New System.Drawing.Size(80, 23)
        Me.Button10.Text = "Skriv ut"
        Me.Button10.UseVisualStyleBackColor = True
        Me.Button10.Name = "Button10"
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(656, 78)
        Me.Button14.Size = New System.Drawing.Size(80, 23)
        Me.Button14.Text = "E-post"
        Me.Button14.UseVisualStyleBackColor = True
        Me.Button14.Name = "Button14"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(744, 82)
        Me.Label10.AutoSize = True
        Me.Label10.Text = "Til kundene:"
        Me.Label10.Name = "Label10"
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(820, 78)
        Me.Button15.Size = New System.Drawing.Size(80, 23)
        Me.Button15.Text = "E-post"
        Me.Button15.UseVisualStyleBackColor = True
        Me.Button15.Name = "Button15"
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(904, 78)
        Me.Button16.Size = New System.Drawing.Size(66, 23)
        Me.Button16.Text = "SMS"
        Me.Button16.UseVisualStyleBackColor = True
        Me.Button16.Name = "Button16"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(404, 106)
        Me.Label11.AutoSize = True
        Me.Label11.Text = "Høyreklikk i tabellen for sideskift og summer"
        Me.Label11.Name = "Label11"
        '
        'HelperButton1
        '
        Me.HelperButton1.Location = New System.Drawing.Point(976, 4)
        Me.HelperButton1.Size = New System.Drawing.Size(20, 20)
        Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelperButton1.Name = "HelperButton1"
        '
        'DataGridView1
        '
        Me.DataGridView1.Location = New System.Drawing.Point(404, 126)
        Me.DataGridView1.Size = New System.Drawing.Size(590, 560)
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Name = "DataGridView1"
        '
        'KopierToolStripMenuItem
        '
        Me.KopierToolStripMenuItem.Text = "Kopier"
        Me.KopierToolStripMenuItem.Name = "KopierToolStripMenuItem"
        '
        'SummerValgteCellerToolStripMenuItem
        '
        Me.SummerValgteCellerToolStripMenuItem.Text = "Summer valgte celler"
        Me.SummerValgteCellerToolStripMenuItem.Name = "SummerValgteCellerToolStripMenuItem"
        '
        'FjernFormateringToolStripMenuItem
        '
        Me.FjernFormateringToolStripMenuItem.Text = "Fjern formatering"
        Me.FjernFormateringToolStripMenuItem.Name = "FjernFormateringToolStripMenuItem"
        '
        'SettSideskiftEtterToolStripMenuItem
        '
        Me.SettSideskiftEtterToolStripMenuItem.Text = "Sett sideskift før denne linjen"
        Me.SettSideskiftEtterToolStripMenuItem.Name = "SettSideskiftEtterToolStripMenuItem"
        '
        'SettSideskiftEtterSummerIDenneKolonneToolStripMenuItem
        '
        Me.SettSideskiftEtterSummerIDenneKolonneToolStripMenuItem.Text = "Sett sideskift etter summer i denne kolonnen"
        Me.SettSideskiftEtterSummerIDenneKolonneToolStripMenuItem.Name = "SettSideskiftEtterSummerIDenneKolonneToolStripMenuItem"
        '
        'FjernAllSideskiftToolStripMenuItem
        '
        Me.FjernAllSideskiftToolStripMenuItem.Text = "Fjern alle sideskift"
        Me.FjernAllSideskiftToolStripMenuItem.Name = "FjernAllSideskiftToolStripMenuItem"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KopierToolStripMenuItem, Me.SummerValgteCellerToolStripMenuItem, Me.FjernFormateringToolStripMenuItem, Me.SettSideskiftEtterToolStripMenuItem, Me.SettSideskiftEtterSummerIDenneKolonneToolStripMenuItem, Me.FjernAllSideskiftToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'StatisticsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 692)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Controls.Add(Me.MoveToTop)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.MoveToBottom)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.CheckedListBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DateTimePicker2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.ToExcelBtn)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.DataGridView1)
        Me.ToolTip1.SetToolTip(Me.Button13, "Velg hva statistikken skal begrenses til")
        Me.ToolTip1.SetToolTip(Me.Button18, "Begrens linjene på antall, rabatt eller DG")
        Me.MinimumSize = New System.Drawing.Size(1016, 500)
        Me.Name = "StatisticsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Statistikk"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
