<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ItuPaymentAmountForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ItuPaymentAmountForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New Touch.NoFucusButton()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.NewExNumPad1 = New Touch.NewExNumPad()
        Me.HelperButton1 = New GARSATOR.HelperButton()
        Me.CheckBoxButton1 = New GARSATOR.CheckBoxButton()
        Me.CheckBoxButton2 = New GARSATOR.CheckBoxButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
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
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBox2)
        Me.GroupBox2.Font = My.MySettings.Default.GroupBoxFont
        Me.GroupBox2.ForeColor = My.MySettings.Default.GroupboxColor
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'TextBox2
        '
        resources.ApplyResources(Me.TextBox2, "TextBox2")
        Me.TextBox2.Font = My.MySettings.Default.LargeInputFont
        Me.TextBox2.Name = "TextBox2"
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
        Me.Button3.BackgroundImage = My.Resources.Resources.KeyboardIconUp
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
        'CheckBoxButton1
        '
        Me.CheckBoxButton1.BackColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.CheckBoxButton1, "CheckBoxButton1")
        Me.CheckBoxButton1.CheckPadding = New System.Windows.Forms.Padding(0)
        Me.CheckBoxButton1.Name = "CheckBoxButton1"
        Me.CheckBoxButton1.UseVisualStyleBackColor = False
        '
        'CheckBoxButton2
        '
        Me.CheckBoxButton2.BackColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.CheckBoxButton2, "CheckBoxButton2")
        Me.CheckBoxButton2.CheckPadding = New System.Windows.Forms.Padding(0)
        Me.CheckBoxButton2.Name = "CheckBoxButton2"
        Me.CheckBoxButton2.UseVisualStyleBackColor = False
        '
        'ItuPaymentAmountForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button2
        Me.Controls.Add(Me.CheckBoxButton2)
        Me.Controls.Add(Me.CheckBoxButton1)
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.NewExNumPad1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "ItuPaymentAmountForm"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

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
    Friend WithEvents CheckBoxButton1 As GARSATOR.CheckBoxButton
    Friend WithEvents CheckBoxButton2 As GARSATOR.CheckBoxButton
End Class
