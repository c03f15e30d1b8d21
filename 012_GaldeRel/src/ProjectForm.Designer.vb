<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProjectForm))
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.ComboBox10 = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.HelperButton1 = New GARSATOR.HelperButton
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Button6 = New System.Windows.Forms.Button
        Me.C1DateEdit1 = New C1.Win.C1Input.C1DateEdit
        Me.C1DateEdit2 = New C1.Win.C1Input.C1DateEdit
        Me.C1DateEdit3 = New C1.Win.C1Input.C1DateEdit
        Me.TextBox9 = New System.Windows.Forms.TextBox
        CType(Me.C1DateEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1DateEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1DateEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.HelperButton1.SetHelperNoPopup(Me.Label1, False)
        Me.Label1.Name = "Label1"
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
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
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.HelperButton1.SetHelperNoPopup(Me.Label2, False)
        Me.Label2.Name = "Label2"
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
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.FlatAppearance.BorderSize = 0
        Me.Button3.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button3.Image = My.Resources.Resources.Search32
        Me.Button3.Name = "Button3"
        Me.Button3.TabStop = False
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.TabStop = False
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.TabStop = False
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.TabStop = False
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.Button5.TabStop = False
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.BackgroundImage = My.Resources.Resources.Column_Chart_48
        resources.ApplyResources(Me.Button9, "Button9")
        Me.Button9.FlatAppearance.BorderSize = 0
        Me.Button9.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.Button9.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button9.Name = "Button9"
        Me.Button9.TabStop = False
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
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.HelperButton1.SetHelperNoPopup(Me.Label6, False)
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.HelperButton1.SetHelperNoPopup(Me.Label7, False)
        Me.Label7.Name = "Label7"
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
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.HelperButton1.SetHelperNoPopup(Me.Label10, False)
        Me.Label10.Name = "Label10"
        '
        'TextBox8
        '
        resources.ApplyResources(Me.TextBox8, "TextBox8")
        Me.TextBox8.Name = "TextBox8"
        '
        'HelperButton1
        '
        Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.HelperButton1, "HelperButton1")
        Me.HelperButton1.Name = "HelperButton1"
        Me.HelperButton1.TabStop = False
        Me.HelperButton1.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.HelperButton1.SetHelperNoPopup(Me.Label11, False)
        Me.Label11.Name = "Label11"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.HelperButton1.SetHelperNoPopup(Me.Label12, False)
        Me.Label12.Name = "Label12"
        '
        'Button6
        '
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.FlatAppearance.BorderSize = 0
        Me.Button6.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.Button6.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button6.Image = My.Resources.Resources.Excel_24
        Me.Button6.Name = "Button6"
        Me.Button6.TabStop = False
        Me.Button6.UseVisualStyleBackColor = True
        '
        'C1DateEdit1
        '
        Me.C1DateEdit1.ButtonImages.DropImage = My.Resources.Resources.CalendarDropDown
        resources.ApplyResources(Me.C1DateEdit1, "C1DateEdit1")
        Me.C1DateEdit1.Calendar.ClearText = "&Fjern"
        Me.C1DateEdit1.Calendar.DayNameLength = 1
        Me.C1DateEdit1.Calendar.DayNamesFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1DateEdit1.Calendar.Font = CType(resources.GetObject("C1DateEdit1.Calendar.Font"), System.Drawing.Font)
        Me.C1DateEdit1.Calendar.RightToLeft = CType(resources.GetObject("C1DateEdit1.Calendar.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.C1DateEdit1.Calendar.ShowWeekNumbers = CType(resources.GetObject("C1DateEdit1.Calendar.ShowWeekNumbers"), Boolean)
        Me.C1DateEdit1.Calendar.TitleFont = New System.Drawing.Font("Tahoma", 8.0!)
        Me.C1DateEdit1.Calendar.TodayText = "&I dag"
        Me.C1DateEdit1.Font = My.MySettings.Default.DefaultFont
        Me.C1DateEdit1.Name = "C1DateEdit1"
        '
        'C1DateEdit2
        '
        Me.C1DateEdit2.ButtonImages.DropImage = My.Resources.Resources.CalendarDropDown
        resources.ApplyResources(Me.C1DateEdit2, "C1DateEdit2")
        Me.C1DateEdit2.Calendar.ClearText = "&Fjern"
        Me.C1DateEdit2.Calendar.DayNameLength = 1
        Me.C1DateEdit2.Calendar.DayNamesFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1DateEdit2.Calendar.Font = CType(resources.GetObject("C1DateEdit2.Calendar.Font"), System.Drawing.Font)
        Me.C1DateEdit2.Calendar.RightToLeft = CType(resources.GetObject("C1DateEdit2.Calendar.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.C1DateEdit2.Calendar.ShowWeekNumbers = CType(resources.GetObject("C1DateEdit2.Calendar.ShowWeekNumbers"), Boolean)
        Me.C1DateEdit2.Calendar.TitleFont = New System.Drawing.Font("Tahoma", 8.0!)
        Me.C1DateEdit2.Calendar.TodayText = "&I dag"
        Me.C1DateEdit2.Font = My.MySettings.Default.DefaultFont
        Me.C1DateEdit2.Name = "C1DateEdit2"
        '
        'C1DateEdit3
        '
        Me.C1DateEdit3.ButtonImages.DropImage = My.Resources.Resources.CalendarDropDown
        resources.ApplyResources(Me.C1DateEdit3, "C1DateEdit3")
        Me.C1DateEdit3.Calendar.ClearText = "&Fjern"
        Me.C1DateEdit3.Calendar.DayNameLength = 1
        Me.C1DateEdit3.Calendar.DayNamesFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1DateEdit3.Calendar.Font = CType(resources.GetObject("C1DateEdit3.Calendar.Font"), System.Drawing.Font)
        Me.C1DateEdit3.Calendar.RightToLeft = CType(resources.GetObject("C1DateEdit3.Calendar.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.C1DateEdit3.Calendar.ShowWeekNumbers = CType(resources.GetObject("C1DateEdit3.Calendar.ShowWeekNumbers"), Boolean)
        Me.C1DateEdit3.Calendar.TitleFont = New System.Drawing.Font("Tahoma", 8.0!)
        Me.C1DateEdit3.Calendar.TodayText = "&I dag"
        Me.C1DateEdit3.Font = My.MySettings.Default.DefaultFont
        Me.C1DateEdit3.Name = "C1DateEdit3"
        '
        'TextBox9
        '
        resources.ApplyResources(Me.TextBox9, "TextBox9")
        Me.TextBox9.Name = "TextBox9"
        '
        'ProjectForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.C1DateEdit3)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.C1DateEdit2)
        Me.Controls.Add(Me.C1DateEdit1)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label46)
        Me.Controls.Add(Me.ComboBox10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button3)
        Me.Font = My.MySettings.Default.DefaultFont
        Me.KeyPreview = True
        Me.Name = "ProjectForm"
        CType(Me.C1DateEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1DateEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1DateEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents ComboBox10 As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents HelperButton1 As GARSATOR.HelperButton
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents C1DateEdit1 As C1.Win.C1Input.C1DateEdit
    Friend WithEvents C1DateEdit2 As C1.Win.C1Input.C1DateEdit
    Friend WithEvents C1DateEdit3 As C1.Win.C1Input.C1DateEdit
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
