<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReadWeightForm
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReadWeightForm))
		Me.OK_Button = New System.Windows.Forms.Button()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.NewExNumPad1 = New Touch.NewExNumPad()
		Me.TextBox1 = New System.Windows.Forms.TextBox()
		Me.Button1 = New System.Windows.Forms.Button()
		Me.HelperButton1 = New GARSATOR.HelperButton()
		Me.SuspendLayout()
		'
		'OK_Button
		'
		resources.ApplyResources(Me.OK_Button, "OK_Button")
		Me.OK_Button.Name = "OK_Button"
		Me.OK_Button.TabStop = False
		'
		'Label1
		'
		resources.ApplyResources(Me.Label1, "Label1")
		Me.HelperButton1.SetHelperNoPopup(Me.Label1, False)
		Me.Label1.Name = "Label1"
		'
		'NewExNumPad1
		'
		Me.NewExNumPad1.BackColor = System.Drawing.SystemColors.Control
		Me.NewExNumPad1.DisableArithmeticKeys = False
		Me.NewExNumPad1.HideArithmeticKeys = True
		Me.NewExNumPad1.HideButtonVisible = False
		Me.NewExNumPad1.HideEnterKey = False
		Me.NewExNumPad1.Keyboard = Nothing
		resources.ApplyResources(Me.NewExNumPad1, "NewExNumPad1")
		Me.NewExNumPad1.Name = "NewExNumPad1"
		Me.NewExNumPad1.ShowButton = Nothing
		Me.NewExNumPad1.TabStop = False
		'
		'TextBox1
		'
		resources.ApplyResources(Me.TextBox1, "TextBox1")
		Me.TextBox1.Name = "TextBox1"
		'
		'Button1
		'
		resources.ApplyResources(Me.Button1, "Button1")
		Me.Button1.Name = "Button1"
		Me.Button1.TabStop = False
		'
		'HelperButton1
		'
		Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
		resources.ApplyResources(Me.HelperButton1, "HelperButton1")
		Me.HelperButton1.Name = "HelperButton1"
		Me.HelperButton1.UseVisualStyleBackColor = True
		'
		'ReadWeightForm
		'
		Me.AcceptButton = Me.OK_Button
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.HelperButton1)
		Me.Controls.Add(Me.NewExNumPad1)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.OK_Button)
		Me.Controls.Add(Me.TextBox1)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "ReadWeightForm"
		Me.ShowInTaskbar = False
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents OK_Button As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents NewExNumPad1 As Touch.NewExNumPad
	Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents HelperButton1 As GARSATOR.HelperButton

End Class
