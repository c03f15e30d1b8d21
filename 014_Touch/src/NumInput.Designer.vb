<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NumInput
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NumInput))
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Answer = New System.Windows.Forms.TextBox()
        Me.Heading = New System.Windows.Forms.Label()
        Me.HelperButton1 = New GARSATOR.HelperButton()
        Me.Button7 = New NoFucusButton()
        Me.NewExNumPad1 = New NewExNumPad()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'Answer
        '
        resources.ApplyResources(Me.Answer, "Answer")
        Me.Answer.Name = "Answer"
        '
        'Heading
        '
        resources.ApplyResources(Me.Heading, "Heading")
        Me.HelperButton1.SetHelperNoPopup(Me.Heading, False)
        Me.Heading.Name = "Heading"
        '
        'HelperButton1
        '
        Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.HelperButton1, "HelperButton1")
        Me.HelperButton1.Name = "HelperButton1"
        Me.HelperButton1.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.BackgroundImage = My.Resources.Resources.KeyboardIconUp
        resources.ApplyResources(Me.Button7, "Button7")
        Me.Button7.Name = "Button7"
        Me.Button7.TabStop = False
        '
        'NewExNumPad1
        '
        Me.NewExNumPad1.BackColor = System.Drawing.SystemColors.Control
        Me.NewExNumPad1.DataBindings.Add(New System.Windows.Forms.Binding("Visible", My.MySettings.Default, "NumInputKeyboard", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.NewExNumPad1.DisableArithmeticKeys = True
        Me.NewExNumPad1.HideArithmeticKeys = True
        Me.NewExNumPad1.HideButtonVisible = True
        Me.NewExNumPad1.HideEnterKey = False
        Me.NewExNumPad1.Keyboard = Nothing
        resources.ApplyResources(Me.NewExNumPad1, "NewExNumPad1")
        Me.NewExNumPad1.Name = "NewExNumPad1"
        Me.NewExNumPad1.ShowButton = Me.Button7
        Me.NewExNumPad1.Visible = My.MySettings.Default.NumInputKeyboard
        '
        'NumInput
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Heading)
        Me.Controls.Add(Me.Answer)
        Me.Controls.Add(Me.NewExNumPad1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NumInput"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Answer As System.Windows.Forms.TextBox
    Friend WithEvents Heading As System.Windows.Forms.Label
    Friend WithEvents NewExNumPad1 As Touch.NewExNumPad
    Friend WithEvents Button7 As Touch.NoFucusButton
    Friend WithEvents HelperButton1 As GARSATOR.HelperButton
End Class
