<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewNumPad
    Inherits System.Windows.Forms.UserControl

    'UserControl 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.NumPad0 = New Touch.NoFucusButton()
        Me.NumPad7 = New Touch.NoFucusButton()
        Me.NumPadComma = New Touch.NoFucusButton()
        Me.NumPad1 = New Touch.NoFucusButton()
        Me.NumPad2 = New Touch.NoFucusButton()
        Me.NumPad3 = New Touch.NoFucusButton()
        Me.NumPad5 = New Touch.NoFucusButton()
        Me.NumPad6 = New Touch.NoFucusButton()
        Me.NumPad4 = New Touch.NoFucusButton()
        Me.NumPad9 = New Touch.NoFucusButton()
        Me.NumPad8 = New Touch.NoFucusButton()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.Controls.Add(Me.NumPad0)
        Me.Panel1.Controls.Add(Me.NumPad7)
        Me.Panel1.Controls.Add(Me.NumPadComma)
        Me.Panel1.Controls.Add(Me.NumPad1)
        Me.Panel1.Controls.Add(Me.NumPad2)
        Me.Panel1.Controls.Add(Me.NumPad3)
        Me.Panel1.Controls.Add(Me.NumPad5)
        Me.Panel1.Controls.Add(Me.NumPad6)
        Me.Panel1.Controls.Add(Me.NumPad4)
        Me.Panel1.Controls.Add(Me.NumPad9)
        Me.Panel1.Controls.Add(Me.NumPad8)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(193, 257)
        Me.Panel1.TabIndex = 34
        '
        'NumPad0
        '
        Me.NumPad0.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad0.Location = New System.Drawing.Point(0, 192)
        Me.NumPad0.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPad0.Name = "NumPad0"
        Me.NumPad0.Size = New System.Drawing.Size(128, 64)
        Me.NumPad0.TabIndex = 75
        Me.NumPad0.Tag = "0"
        Me.NumPad0.Text = "0"
        Me.NumPad0.UseVisualStyleBackColor = True
        '
        'NumPad7
        '
        Me.NumPad7.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad7.Location = New System.Drawing.Point(0, 0)
        Me.NumPad7.Name = "NumPad7"
        Me.NumPad7.Size = New System.Drawing.Size(64, 64)
        Me.NumPad7.TabIndex = 74
        Me.NumPad7.Tag = "7"
        Me.NumPad7.Text = "7"
        Me.NumPad7.UseVisualStyleBackColor = True
        '
        'NumPadComma
        '
        Me.NumPadComma.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPadComma.Location = New System.Drawing.Point(128, 192)
        Me.NumPadComma.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPadComma.Name = "NumPadComma"
        Me.NumPadComma.Size = New System.Drawing.Size(64, 64)
        Me.NumPadComma.TabIndex = 69
        Me.NumPadComma.Tag = ","
        Me.NumPadComma.Text = ","
        Me.NumPadComma.UseVisualStyleBackColor = True
        '
        'NumPad1
        '
        Me.NumPad1.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad1.Location = New System.Drawing.Point(0, 128)
        Me.NumPad1.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPad1.Name = "NumPad1"
        Me.NumPad1.Size = New System.Drawing.Size(64, 64)
        Me.NumPad1.TabIndex = 62
        Me.NumPad1.Tag = "1"
        Me.NumPad1.Text = "1"
        Me.NumPad1.UseVisualStyleBackColor = True
        '
        'NumPad2
        '
        Me.NumPad2.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad2.Location = New System.Drawing.Point(64, 128)
        Me.NumPad2.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPad2.Name = "NumPad2"
        Me.NumPad2.Size = New System.Drawing.Size(64, 64)
        Me.NumPad2.TabIndex = 61
        Me.NumPad2.Tag = "2"
        Me.NumPad2.Text = "2"
        Me.NumPad2.UseVisualStyleBackColor = True
        '
        'NumPad3
        '
        Me.NumPad3.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad3.Location = New System.Drawing.Point(128, 128)
        Me.NumPad3.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPad3.Name = "NumPad3"
        Me.NumPad3.Size = New System.Drawing.Size(64, 64)
        Me.NumPad3.TabIndex = 60
        Me.NumPad3.Tag = "3"
        Me.NumPad3.Text = "3"
        Me.NumPad3.UseVisualStyleBackColor = True
        '
        'NumPad5
        '
        Me.NumPad5.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad5.Location = New System.Drawing.Point(64, 64)
        Me.NumPad5.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPad5.Name = "NumPad5"
        Me.NumPad5.Size = New System.Drawing.Size(64, 64)
        Me.NumPad5.TabIndex = 57
        Me.NumPad5.Tag = "5"
        Me.NumPad5.Text = "5"
        Me.NumPad5.UseVisualStyleBackColor = True
        '
        'NumPad6
        '
        Me.NumPad6.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad6.Location = New System.Drawing.Point(128, 64)
        Me.NumPad6.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPad6.Name = "NumPad6"
        Me.NumPad6.Size = New System.Drawing.Size(64, 64)
        Me.NumPad6.TabIndex = 56
        Me.NumPad6.Tag = "6"
        Me.NumPad6.Text = "6"
        Me.NumPad6.UseVisualStyleBackColor = True
        '
        'NumPad4
        '
        Me.NumPad4.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad4.Location = New System.Drawing.Point(0, 64)
        Me.NumPad4.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPad4.Name = "NumPad4"
        Me.NumPad4.Size = New System.Drawing.Size(64, 64)
        Me.NumPad4.TabIndex = 43
        Me.NumPad4.Tag = "4"
        Me.NumPad4.Text = "4"
        Me.NumPad4.UseVisualStyleBackColor = True
        '
        'NumPad9
        '
        Me.NumPad9.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad9.Location = New System.Drawing.Point(128, 0)
        Me.NumPad9.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPad9.Name = "NumPad9"
        Me.NumPad9.Size = New System.Drawing.Size(64, 64)
        Me.NumPad9.TabIndex = 42
        Me.NumPad9.Tag = "9"
        Me.NumPad9.Text = "9"
        Me.NumPad9.UseVisualStyleBackColor = True
        '
        'NumPad8
        '
        Me.NumPad8.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad8.Location = New System.Drawing.Point(64, 0)
        Me.NumPad8.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPad8.Name = "NumPad8"
        Me.NumPad8.Size = New System.Drawing.Size(64, 64)
        Me.NumPad8.TabIndex = 38
        Me.NumPad8.Tag = "8"
        Me.NumPad8.Text = "8"
        Me.NumPad8.UseVisualStyleBackColor = True
        '
        'NewNumPad
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Panel1)
        Me.Location = New System.Drawing.Point(13, 13)
        Me.Name = "NewNumPad"
        Me.Size = New System.Drawing.Size(193, 257)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents NumPad7 As Touch.NoFucusButton
    Friend WithEvents NumPad0 As Touch.NoFucusButton
    Friend WithEvents NumPad4 As Touch.NoFucusButton
    Friend WithEvents NumPad9 As Touch.NoFucusButton
    Friend WithEvents NumPad8 As Touch.NoFucusButton
    Friend WithEvents NumPadComma As Touch.NoFucusButton
    Friend WithEvents NumPad1 As Touch.NoFucusButton
    Friend WithEvents NumPad2 As Touch.NoFucusButton
    Friend WithEvents NumPad3 As Touch.NoFucusButton
    Friend WithEvents NumPad5 As Touch.NoFucusButton
    Friend WithEvents NumPad6 As Touch.NoFucusButton
End Class
