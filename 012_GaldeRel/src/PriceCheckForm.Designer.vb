<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PriceCheckForm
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
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NewKeyboard1 = New Touch.NewKeyboard()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.NewExNumPad1 = New Touch.NewExNumPad()
        Me.Favourites1 = New Touch.Favourites()
        Me.HelperButton1 = New GARSATOR.HelperButton()
        Me.SuspendLayout
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.TextBox1.Location = New System.Drawing.Point(142, 24)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(309, 29)
        Me.TextBox1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.HelperButton1.SetHelperNoPopup(Me.Label1, false)
        Me.Label1.Location = New System.Drawing.Point(12, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Varenummer / strekkode"
        '
        'NewKeyboard1
        '
        Me.NewKeyboard1.BackColor = System.Drawing.SystemColors.Control
        Me.NewKeyboard1.DataBindings.Add(New System.Windows.Forms.Binding("Visible", My.MySettings.Default, "PriceCheckKeyboardVisible", true, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.NewKeyboard1.Location = New System.Drawing.Point(15, 82)
        Me.NewKeyboard1.MinimumSize = New System.Drawing.Size(717, 256)
        Me.NewKeyboard1.Name = "NewKeyboard1"
        Me.NewKeyboard1.Size = New System.Drawing.Size(719, 261)
        Me.NewKeyboard1.TabIndex = 2
        Me.NewKeyboard1.TabStop = false
        Me.NewKeyboard1.Visible = My.MySettings.Default.PriceCheckKeyboardVisible
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(457, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 64)
        Me.Button1.TabIndex = 5
        Me.Button1.TabStop = false
        Me.Button1.Text = "Slå opp"
        Me.Button1.UseVisualStyleBackColor = true
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(527, 12)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 64)
        Me.Button2.TabIndex = 6
        Me.Button2.TabStop = false
        Me.Button2.Text = "Lukk"
        Me.Button2.UseVisualStyleBackColor = true
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(660, 12)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(64, 64)
        Me.Button3.TabIndex = 7
        Me.Button3.TabStop = false
        Me.Button3.Text = "Vis Favoritter"
        Me.Button3.UseVisualStyleBackColor = true
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(764, 353)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(64, 64)
        Me.Button4.TabIndex = 8
        Me.Button4.TabStop = false
        Me.Button4.Text = "Skjul Favoritter"
        Me.Button4.UseVisualStyleBackColor = true
        '
        'Button5
        '
        Me.Button5.BackgroundImage = My.Resources.Resources.KeyboardIconUp
        Me.Button5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button5.Location = New System.Drawing.Point(740, 12)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(64, 64)
        Me.Button5.TabIndex = 9
        Me.Button5.TabStop = false
        Me.Button5.UseVisualStyleBackColor = true
        '
        'NewExNumPad1
        '
        Me.NewExNumPad1.BackColor = System.Drawing.SystemColors.Control
        Me.NewExNumPad1.DataBindings.Add(New System.Windows.Forms.Binding("Visible", My.MySettings.Default, "PriceCheckKeyboardVisible", true, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.NewExNumPad1.DisableArithmeticKeys = false
        Me.NewExNumPad1.HideArithmeticKeys = false
        Me.NewExNumPad1.HideButtonVisible = true
        Me.NewExNumPad1.HideEnterKey = false
        Me.NewExNumPad1.Keyboard = Me.NewKeyboard1
        Me.NewExNumPad1.Location = New System.Drawing.Point(740, 12)
        Me.NewExNumPad1.Name = "NewExNumPad1"
        Me.NewExNumPad1.ShowButton = Me.Button5
        Me.NewExNumPad1.Size = New System.Drawing.Size(257, 321)
        Me.NewExNumPad1.TabIndex = 3
        Me.NewExNumPad1.TabStop = false
        Me.NewExNumPad1.Visible = My.MySettings.Default.PriceCheckKeyboardVisible
        '
        'Favourites1
        '
        Me.Favourites1.ControlToSetInFocus = Nothing
        Me.Favourites1.DataBindings.Add(New System.Windows.Forms.Binding("Visible", My.MySettings.Default, "PriceCheckFavourites", true, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Favourites1.Group = 0
        Me.Favourites1.Location = New System.Drawing.Point(15, 353)
        Me.Favourites1.MinimumSize = New System.Drawing.Size(740, 260)
        Me.Favourites1.Name = "Favourites1"
        Me.Favourites1.Size = New System.Drawing.Size(743, 261)
        Me.Favourites1.TabIndex = 4
        Me.Favourites1.TabStop = false
        Me.Favourites1.Visible = My.MySettings.Default.PriceCheckFavourites
        '
        'HelperButton1
        '
        Me.HelperButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelperButton1.Location = New System.Drawing.Point(605, 24)
        Me.HelperButton1.Name = "HelperButton1"
        Me.HelperButton1.Size = New System.Drawing.Size(40, 40)
        Me.HelperButton1.TabIndex = 10
        Me.HelperButton1.UseVisualStyleBackColor = true
        '
        'PriceCheckForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96!, 96!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = true
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(1008, 626)
        Me.Controls.Add(Me.HelperButton1)
        Me.Controls.Add(Me.NewExNumPad1)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.NewKeyboard1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Favourites1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "PriceCheckForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Prissjekk"
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents NewKeyboard1 As Touch.NewKeyboard
    Friend WithEvents NewExNumPad1 As Touch.NewExNumPad
    Friend WithEvents Favourites1 As Touch.Favourites
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents HelperButton1 As GARSATOR.HelperButton
End Class
