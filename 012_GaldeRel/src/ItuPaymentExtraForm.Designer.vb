<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ItuPaymentExtraForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ItuPaymentExtraForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New Touch.NoFucusButton()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.NewExNumPad1 = New Touch.NewExNumPad()
        Me.HelperButton1 = New GARSATOR.HelperButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = My.MySettings.Default.InfoColor
        Me.HelperButton1.SetHelperNoPopup(Me.Label1, True)
        Me.Label1.Name = "Label1"
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Font = My.MySettings.Default.LargeInputFont
        Me.TextBox1.Name = "TextBox1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox1.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.TabStop = False
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.BackgroundImage = My.Resources.KeyboardIconUp
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Font = My.MySettings.Default.DefaultFont
        Me.Button3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button3.Name = "Button3"
        Me.Button3.TabStop = False
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.TabStop = False
        Me.Button2.UseVisualStyleBackColor = True
        '
        'NewExNumPad1
        '
        Me.NewExNumPad1.BackColor = System.Drawing.SystemColors.Control
        Me.NewExNumPad1.DataBindings.Add(New System.Windows.Forms.Binding("Visible", My.MySettings.Default, "ItuAmountKeyboard", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.NewExNumPad1.DisableArithmeticKeys = False
        Me.NewExNumPad1.HideArithmeticKeys = True
        Me.NewExNumPad1.HideButtonVisible = True
        Me.NewExNumPad1.HideEnterKey = False
        Me.NewExNumPad1.Keyboard = Nothing
        resources.ApplyResources(Me.NewExNumPad1, "NewExNumPad1")
        Me.NewExNumPad1.Name = "NewExNumPad1"
        Me.NewExNumPad1.ShowButton = Me.Button3
        Me.NewExNumPad1.TabStop = False
        Me.NewExNumPad1.Visible = My.MySettings.Default.ItuAmountKeyboard
        '
        'HelperButton1
        '
        Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.HelperButton1, "HelperButton1")
        Me.HelperButton1.Name = "HelperButton1"
        Me.HelperButton1.UseVisualStyleBackColor = True
        '
        'ItuPaymentExtraForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button2
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.NewExNumPad1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "ItuPaymentExtraForm"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents NewExNumPad1 As Touch.NewExNumPad
    Friend WithEvents Label1 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button3 As Touch.NoFucusButton
    Friend WithEvents Button2 As Button
    Friend WithEvents HelperButton1 As GARSATOR.HelperButton
End Class
