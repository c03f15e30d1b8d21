<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GiftCardAmountForm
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
        Label1 = New Label()
        Button1 = New Button()
        Button2 = New Button()
        NewExNumPad1 = New Touch.NewExNumPad()
        Button3 = New Touch.NoFucusButton()
        GroupBox2 = New GroupBox()
        TextBox2 = New TextBox()
        GroupBox1 = New GroupBox()
        TextBox1 = New TextBox()
        HelperButton1 = New GARSATOR.HelperButton()
        GroupBox2.SuspendLayout()
        GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        HelperButton1.SetHelperNoPopup(CType(Label1, Control), False)
        Label1.Location = New Point(18, 15)
        Label1.Name = "Label1"
        Label1.Size = New Size(202, 26)
        Label1.TabIndex = 1
        Label1.Text = "Oppgi {0} nummer." & vbCrLf & "(Du kan overstyre beløp dersom ønskelig)"
        ' 
        ' Button1
        ' 
        Button1.Location = New Point(271, 66)
        Button1.Name = "Button1"
        Button1.Size = New Size(64, 64)
        Button1.TabIndex = 5
        Button1.TabStop = False
        Button1.Text = "OK"
        Button1.UseVisualStyleBackColor = True
        ' 
        ' Button2
        ' 
        Button2.DialogResult = DialogResult.Cancel
        Button2.Location = New Point(271, 143)
        Button2.Name = "Button2"
        Button2.Size = New Size(64, 64)
        Button2.TabIndex = 67
        Button2.TabStop = False
        Button2.Text = "Avbryt"
        Button2.UseVisualStyleBackColor = True
        ' 
        ' NewExNumPad1
        ' 
        NewExNumPad1.BackColor = SystemColors.Control
        NewExNumPad1.DataBindings.Add(New Binding("Visible", My.MySettings.Default, "GiftCardKeyboard", True, DataSourceUpdateMode.OnPropertyChanged))
        NewExNumPad1.DisableArithmeticKeys = False
        NewExNumPad1.HideArithmeticKeys = True
        NewExNumPad1.HideButtonVisible = True
        NewExNumPad1.HideEnterKey = False
        NewExNumPad1.Keyboard = Nothing
        NewExNumPad1.Location = New Point(11, 206)
        NewExNumPad1.Name = "NewExNumPad1"
        NewExNumPad1.ShowButton = Button3
        NewExNumPad1.Size = New Size(257, 257)
        NewExNumPad1.TabIndex = 0
        NewExNumPad1.TabStop = False
        NewExNumPad1.Visible = My.MySettings.Default.GiftCardKeyboard
        ' 
        ' Button3
        ' 
        Button3.BackgroundImage = My.Resources.Resources.KeyboardIconUp
        Button3.BackgroundImageLayout = ImageLayout.Zoom
        Button3.Font = My.MySettings.Default.DefaultFont
        Button3.ForeColor = SystemColors.ControlText
        Button3.ImeMode = ImeMode.NoControl
        Button3.Location = New Point(11, 206)
        Button3.Name = "Button3"
        Button3.Size = New Size(64, 64)
        Button3.TabIndex = 66
        Button3.TabStop = False
        Button3.UseVisualStyleBackColor = True
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Controls.Add(TextBox2)
        GroupBox2.Font = My.MySettings.Default.GroupBoxFont
        GroupBox2.ForeColor = My.MySettings.Default.GroupboxColor
        GroupBox2.Location = New Point(11, 58)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New Size(254, 68)
        GroupBox2.TabIndex = 4
        GroupBox2.TabStop = False
        GroupBox2.Text = "Gavekort"
        ' 
        ' TextBox2
        ' 
        TextBox2.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        TextBox2.Font = My.MySettings.Default.LargeInputFont
        TextBox2.Location = New Point(6, 28)
        TextBox2.Name = "TextBox2"
        TextBox2.Size = New Size(237, 29)
        TextBox2.TabIndex = 0
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(TextBox1)
        GroupBox1.Font = My.MySettings.Default.GroupBoxFont
        GroupBox1.ForeColor = My.MySettings.Default.GroupboxColor
        GroupBox1.Location = New Point(11, 132)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(254, 68)
        GroupBox1.TabIndex = 3
        GroupBox1.TabStop = False
        GroupBox1.Text = "Beløp"
        ' 
        ' TextBox1
        ' 
        TextBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        TextBox1.Font = My.MySettings.Default.LargeInputFont
        TextBox1.Location = New Point(6, 28)
        TextBox1.Name = "TextBox1"
        TextBox1.Size = New Size(237, 29)
        TextBox1.TabIndex = 1
        ' 
        ' HelperButton1
        ' 
        HelperButton1.Cursor = Cursors.Hand
        HelperButton1.Location = New Point(284, 218)
        HelperButton1.Name = "HelperButton1"
        HelperButton1.Size = New Size(40, 40)
        HelperButton1.TabIndex = 68
        HelperButton1.Text = "HelperButton1"
        HelperButton1.UseVisualStyleBackColor = True
        ' 
        ' GiftCardAmountForm
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        CancelButton = Button2
        ClientSize = New Size(346, 473)
        Controls.Add(HelperButton1)
        Controls.Add(Button2)
        Controls.Add(NewExNumPad1)
        Controls.Add(Button3)
        Controls.Add(Button1)
        Controls.Add(GroupBox2)
        Controls.Add(GroupBox1)
        Controls.Add(Label1)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        Name = "GiftCardAmountForm"
        Padding = New Padding(8)
        StartPosition = FormStartPosition.CenterParent
        Text = "Betaling med {0}"
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents NewExNumPad1 As Touch.NewExNumPad
    Friend WithEvents Label1 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button3 As Touch.NoFucusButton
    Friend WithEvents Button2 As Button
    Friend WithEvents HelperButton1 As GARSATOR.HelperButton
End Class
