<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DaysTakingCommentForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DaysTakingCommentForm))
        Me.Heading = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.NewKeyboard1 = New Touch.NewKeyboard()
        Me.NewExNumPad1 = New Touch.NewExNumPad()
        Me.NoFucusButton1 = New Touch.NoFucusButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Heading
        '
        resources.ApplyResources(Me.Heading, "Heading")
        Me.Heading.Name = "Heading"
        '
        'TextBox1
        '
        Me.TextBox1.AcceptsReturn = True
        Me.TextBox1.AcceptsTab = True
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'NewKeyboard1
        '
        Me.NewKeyboard1.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.NewKeyboard1, "NewKeyboard1")
        Me.NewKeyboard1.Name = "NewKeyboard1"
        '
        'NewExNumPad1
        '
        Me.NewExNumPad1.BackColor = System.Drawing.SystemColors.Control
        Me.NewExNumPad1.DataBindings.Add(New System.Windows.Forms.Binding("Visible", My.MySettings.Default, "DaystakingCommentKbVisible", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.NewExNumPad1.DisableArithmeticKeys = False
        Me.NewExNumPad1.HideArithmeticKeys = False
        Me.NewExNumPad1.HideButtonVisible = True
        Me.NewExNumPad1.HideEnterKey = False
        Me.NewExNumPad1.Keyboard = Me.NewKeyboard1
        resources.ApplyResources(Me.NewExNumPad1, "NewExNumPad1")
        Me.NewExNumPad1.Name = "NewExNumPad1"
        Me.NewExNumPad1.ShowButton = Me.NoFucusButton1
        Me.NewExNumPad1.Visible = My.MySettings.Default.DaystakingCommentKbVisible
        '
        'NoFucusButton1
        '
        Me.NoFucusButton1.BackgroundImage = My.Resources.Resources.KeyboardIconUp
        resources.ApplyResources(Me.NoFucusButton1, "NoFucusButton1")
        Me.NoFucusButton1.Name = "NoFucusButton1"
        Me.NoFucusButton1.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'DaysTakingCommentForm
        '
        Me.AcceptButton = Me.Button1
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ControlBox = False
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.NoFucusButton1)
        Me.Controls.Add(Me.NewExNumPad1)
        Me.Controls.Add(Me.NewKeyboard1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Heading)
        Me.Font = My.MySettings.Default.DefaultFont
        Me.Name = "DaysTakingCommentForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NewKeyboard1 As Touch.NewKeyboard
    Friend WithEvents NewExNumPad1 As Touch.NewExNumPad
    Friend WithEvents NoFucusButton1 As Touch.NoFucusButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents TextBox1 As TextBox
    Public WithEvents Heading As Label
    Friend WithEvents Button2 As Button
End Class
