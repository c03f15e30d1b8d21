<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SnSeriesForm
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
Me.Label1 = New System.Windows.Forms.Label()
Me.Label2 = New System.Windows.Forms.Label()
Me.ComboBox1 = New System.Windows.Forms.ComboBox()
Me.StartNoLabel = New System.Windows.Forms.Label()
Me.TextBox1 = New System.Windows.Forms.TextBox()
Me.NewExNumPad1 = New Touch.NewExNumPad()
Me.Button7 = New Touch.NoFucusButton()
Me.Cancel_Button = New System.Windows.Forms.Button()
Me.OK_Button = New System.Windows.Forms.Button()
Me.NoOfDigitsLabel = New System.Windows.Forms.Label()
Me.NoOfCharsLabel = New System.Windows.Forms.Label()
Me.HelperButton1 = New GARSATOR.HelperButton()
Me.SuspendLayout()
'
'Label1
'
Me.Label1.AutoSize = True
Me.Label1.Font = My.MySettings.Default.LargeBoldFont
Me.HelperButton1.SetHelperNoPopup(Me.Label1, False)
Me.Label1.Location = New System.Drawing.Point(15, 20)
Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
Me.Label1.Name = "Label1"
Me.Label1.Size = New System.Drawing.Size(301, 21)
Me.Label1.TabIndex = 0
Me.Label1.Text = "Oppsett for generering av serienummer"
'
'Label2
'
Me.Label2.AutoSize = True
Me.Label2.Location = New System.Drawing.Point(16, 60)
Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
Me.Label2.Name = "Label2"
Me.Label2.Size = New System.Drawing.Size(259, 15)
Me.Label2.TabIndex = 1
Me.Label2.Text = "Hvilken type serienummer ønsker du å generere"
'
'ComboBox1
'
Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.ComboBox1.Font = My.MySettings.Default.ExLargeInputFont
Me.ComboBox1.FormattingEnabled = True
Me.ComboBox1.Items.AddRange(New Object() {"Løpende serie", "Tilfeldig nummer", "Tilfeldig bokstaver og tall", "Tilfeldig store bokstaver og tall"})
Me.ComboBox1.Location = New System.Drawing.Point(16, 78)
Me.ComboBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
Me.ComboBox1.Name = "ComboBox1"
Me.ComboBox1.Size = New System.Drawing.Size(397, 36)
Me.ComboBox1.TabIndex = 1
'
'StartNoLabel
'
Me.StartNoLabel.AutoSize = True
Me.HelperButton1.SetHelperNoPopup(Me.StartNoLabel, False)
Me.StartNoLabel.Location = New System.Drawing.Point(16, 142)
Me.StartNoLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
Me.StartNoLabel.Name = "StartNoLabel"
Me.StartNoLabel.Size = New System.Drawing.Size(77, 15)
Me.StartNoLabel.TabIndex = 3
Me.StartNoLabel.Text = "Startnummer"
'
'TextBox1
'
Me.TextBox1.Font = My.MySettings.Default.ExLargeInputFont
Me.TextBox1.Location = New System.Drawing.Point(107, 128)
Me.TextBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
Me.TextBox1.Name = "TextBox1"
Me.TextBox1.Size = New System.Drawing.Size(166, 34)
Me.TextBox1.TabIndex = 0
'
'NewExNumPad1
'
Me.NewExNumPad1.BackColor = System.Drawing.SystemColors.Control
Me.NewExNumPad1.DataBindings.Add(New System.Windows.Forms.Binding("Visible", My.MySettings.Default, "SnSeriesNumPad", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
Me.NewExNumPad1.DisableArithmeticKeys = False
Me.NewExNumPad1.HideArithmeticKeys = True
Me.NewExNumPad1.HideButtonVisible = True
Me.NewExNumPad1.HideEnterKey = False
Me.NewExNumPad1.Keyboard = Nothing
Me.NewExNumPad1.Location = New System.Drawing.Point(16, 190)
Me.NewExNumPad1.Name = "NewExNumPad1"
Me.NewExNumPad1.ShowButton = Me.Button7
Me.NewExNumPad1.Size = New System.Drawing.Size(257, 257)
Me.NewExNumPad1.TabIndex = 2
Me.NewExNumPad1.Visible = My.MySettings.Default.SnSeriesNumPad
'
'Button7
'
Me.Button7.BackgroundImage = My.Resources.Resources.KeyboardIconUp
Me.Button7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
Me.Button7.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.Button7.Location = New System.Drawing.Point(209, 190)
Me.Button7.Name = "Button7"
Me.Button7.Size = New System.Drawing.Size(64, 64)
Me.Button7.TabIndex = 3
Me.Button7.TabStop = False
'
'Cancel_Button
'
Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
Me.Cancel_Button.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.Cancel_Button.Location = New System.Drawing.Point(279, 190)
Me.Cancel_Button.Name = "Cancel_Button"
Me.Cancel_Button.Size = New System.Drawing.Size(64, 64)
Me.Cancel_Button.TabIndex = 5
Me.Cancel_Button.Text = "Avbryt"
'
'OK_Button
'
Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
Me.OK_Button.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.OK_Button.Location = New System.Drawing.Point(349, 190)
Me.OK_Button.Name = "OK_Button"
Me.OK_Button.Size = New System.Drawing.Size(64, 64)
Me.OK_Button.TabIndex = 4
Me.OK_Button.Text = "OK"
'
'NoOfDigitsLabel
'
Me.NoOfDigitsLabel.AutoSize = True
Me.HelperButton1.SetHelperNoPopup(Me.NoOfDigitsLabel, False)
Me.NoOfDigitsLabel.Location = New System.Drawing.Point(16, 142)
Me.NoOfDigitsLabel.Name = "NoOfDigitsLabel"
Me.NoOfDigitsLabel.Size = New System.Drawing.Size(67, 15)
Me.NoOfDigitsLabel.TabIndex = 6
Me.NoOfDigitsLabel.Text = "Antall siffer"
Me.NoOfDigitsLabel.Visible = False
'
'NoOfCharsLabel
'
Me.NoOfCharsLabel.AutoSize = True
Me.HelperButton1.SetHelperNoPopup(Me.NoOfCharsLabel, False)
Me.NoOfCharsLabel.Location = New System.Drawing.Point(16, 142)
Me.NoOfCharsLabel.Name = "NoOfCharsLabel"
Me.NoOfCharsLabel.Size = New System.Drawing.Size(65, 15)
Me.NoOfCharsLabel.TabIndex = 7
Me.NoOfCharsLabel.Text = "Antall tegn"
Me.NoOfCharsLabel.Visible = False
'
'HelperButton1
'
Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
Me.HelperButton1.Location = New System.Drawing.Point(371, 128)
Me.HelperButton1.Name = "HelperButton1"
Me.HelperButton1.Size = New System.Drawing.Size(40, 40)
Me.HelperButton1.TabIndex = 8
Me.HelperButton1.Text = "HelperButton1"
Me.HelperButton1.UseVisualStyleBackColor = True
'
'SnSeriesForm
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.AutoSize = True
Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
Me.ClientSize = New System.Drawing.Size(426, 459)
Me.Controls.Add(Me.HelperButton1)
Me.Controls.Add(Me.NoOfCharsLabel)
Me.Controls.Add(Me.NoOfDigitsLabel)
Me.Controls.Add(Me.Cancel_Button)
Me.Controls.Add(Me.OK_Button)
Me.Controls.Add(Me.Button7)
Me.Controls.Add(Me.NewExNumPad1)
Me.Controls.Add(Me.TextBox1)
Me.Controls.Add(Me.StartNoLabel)
Me.Controls.Add(Me.ComboBox1)
Me.Controls.Add(Me.Label2)
Me.Controls.Add(Me.Label1)
Me.Font = My.MySettings.Default.DefaultFont
Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
Me.Name = "SnSeriesForm"
Me.Padding = New System.Windows.Forms.Padding(12)
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
Me.Text = "Serienummergenerering"
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents StartNoLabel As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents NewExNumPad1 As Touch.NewExNumPad
    Friend WithEvents Button7 As Touch.NoFucusButton
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents NoOfDigitsLabel As System.Windows.Forms.Label
    Friend WithEvents NoOfCharsLabel As System.Windows.Forms.Label
    Friend WithEvents HelperButton1 As GARSATOR.HelperButton
End Class
