<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewExNumPad
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewExNumPad))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.NumPadMinimize = New Touch.NoFucusButton()
        Me.NumPadEnter = New Touch.NoFucusButton()
        Me.NumPadAdd = New Touch.NoFucusButton()
        Me.NumPadSub = New Touch.NoFucusButton()
        Me.NumPadMul = New Touch.NoFucusButton()
        Me.NumPadPer = New Touch.NoFucusButton()
        Me.NumPadBS = New Touch.NoFucusButton()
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
        Me.Panel1.Controls.Add(Me.NumPadMinimize)
        Me.Panel1.Controls.Add(Me.NumPadEnter)
        Me.Panel1.Controls.Add(Me.NumPadAdd)
        Me.Panel1.Controls.Add(Me.NumPadSub)
        Me.Panel1.Controls.Add(Me.NumPadMul)
        Me.Panel1.Controls.Add(Me.NumPadPer)
        Me.Panel1.Controls.Add(Me.NumPadBS)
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
        Me.Panel1.Size = New System.Drawing.Size(257, 321)
        Me.Panel1.TabIndex = 34
        '
        'NumPadMinimize
        '
        Me.NumPadMinimize.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPadMinimize.BackgroundImage = CType(resources.GetObject("NumPadMinimize.BackgroundImage"), System.Drawing.Image)
        Me.NumPadMinimize.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.NumPadMinimize.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPadMinimize.Location = New System.Drawing.Point(192, 0)
        Me.NumPadMinimize.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPadMinimize.Name = "NumPadMinimize"
        Me.NumPadMinimize.Size = New System.Drawing.Size(64, 64)
        Me.NumPadMinimize.TabIndex = 83
        Me.NumPadMinimize.Tag = ""
        Me.NumPadMinimize.UseVisualStyleBackColor = True
        Me.NumPadMinimize.Visible = False
        '
        'NumPadEnter
        '
        Me.NumPadEnter.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPadEnter.Font = New System.Drawing.Font("Symbol", 30.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.NumPadEnter.Location = New System.Drawing.Point(192, 192)
        Me.NumPadEnter.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPadEnter.Name = "NumPadEnter"
        Me.NumPadEnter.Size = New System.Drawing.Size(64, 128)
        Me.NumPadEnter.TabIndex = 82
        Me.NumPadEnter.Tag = "~"
        Me.NumPadEnter.Text = "¿"
        Me.NumPadEnter.UseVisualStyleBackColor = True
        '
        'NumPadAdd
        '
        Me.NumPadAdd.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPadAdd.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPadAdd.Location = New System.Drawing.Point(192, 128)
        Me.NumPadAdd.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPadAdd.Name = "NumPadAdd"
        Me.NumPadAdd.Size = New System.Drawing.Size(64, 64)
        Me.NumPadAdd.TabIndex = 80
        Me.NumPadAdd.Tag = "{+}"
        Me.NumPadAdd.Text = "+"
        Me.NumPadAdd.UseVisualStyleBackColor = True
        '
        'NumPadSub
        '
        Me.NumPadSub.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPadSub.Font = New System.Drawing.Font("Segoe UI", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPadSub.Location = New System.Drawing.Point(192, 0)
        Me.NumPadSub.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPadSub.Name = "NumPadSub"
        Me.NumPadSub.Size = New System.Drawing.Size(64, 128)
        Me.NumPadSub.TabIndex = 79
        Me.NumPadSub.Tag = "-"
        Me.NumPadSub.Text = "-"
        Me.NumPadSub.UseVisualStyleBackColor = True
        '
        'NumPadMul
        '
        Me.NumPadMul.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPadMul.Font = New System.Drawing.Font("Segoe UI", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPadMul.Location = New System.Drawing.Point(128, 0)
        Me.NumPadMul.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPadMul.Name = "NumPadMul"
        Me.NumPadMul.Padding = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.NumPadMul.Size = New System.Drawing.Size(64, 64)
        Me.NumPadMul.TabIndex = 78
        Me.NumPadMul.Tag = "*"
        Me.NumPadMul.Text = "*"
        Me.NumPadMul.UseVisualStyleBackColor = True
        '
        'NumPadPer
        '
        Me.NumPadPer.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPadPer.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPadPer.Location = New System.Drawing.Point(64, 0)
        Me.NumPadPer.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPadPer.Name = "NumPadPer"
        Me.NumPadPer.Size = New System.Drawing.Size(64, 64)
        Me.NumPadPer.TabIndex = 77
        Me.NumPadPer.Tag = "{%}"
        Me.NumPadPer.Text = "%"
        Me.NumPadPer.UseVisualStyleBackColor = True
        '
        'NumPadBS
        '
        Me.NumPadBS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPadBS.BackgroundImage = CType(resources.GetObject("NumPadBS.BackgroundImage"), System.Drawing.Image)
        Me.NumPadBS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.NumPadBS.Location = New System.Drawing.Point(0, 0)
        Me.NumPadBS.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPadBS.Name = "NumPadBS"
        Me.NumPadBS.Size = New System.Drawing.Size(64, 64)
        Me.NumPadBS.TabIndex = 76
        Me.NumPadBS.Tag = "{BS}"
        Me.NumPadBS.UseVisualStyleBackColor = True
        '
        'NumPad0
        '
        Me.NumPad0.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPad0.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad0.Location = New System.Drawing.Point(0, 256)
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
        Me.NumPad7.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPad7.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad7.Location = New System.Drawing.Point(0, 64)
        Me.NumPad7.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPad7.Name = "NumPad7"
        Me.NumPad7.Size = New System.Drawing.Size(64, 64)
        Me.NumPad7.TabIndex = 74
        Me.NumPad7.Tag = "7"
        Me.NumPad7.Text = "7"
        Me.NumPad7.UseVisualStyleBackColor = True
        '
        'NumPadComma
        '
        Me.NumPadComma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPadComma.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPadComma.Location = New System.Drawing.Point(128, 256)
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
        Me.NumPad1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPad1.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad1.Location = New System.Drawing.Point(0, 192)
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
        Me.NumPad2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPad2.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad2.Location = New System.Drawing.Point(64, 192)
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
        Me.NumPad3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPad3.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad3.Location = New System.Drawing.Point(128, 192)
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
        Me.NumPad5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPad5.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad5.Location = New System.Drawing.Point(64, 128)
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
        Me.NumPad6.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPad6.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad6.Location = New System.Drawing.Point(128, 128)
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
        Me.NumPad4.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPad4.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad4.Location = New System.Drawing.Point(0, 128)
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
        Me.NumPad9.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPad9.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad9.Location = New System.Drawing.Point(128, 64)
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
        Me.NumPad8.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.NumPad8.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPad8.Location = New System.Drawing.Point(64, 64)
        Me.NumPad8.Margin = New System.Windows.Forms.Padding(0)
        Me.NumPad8.Name = "NumPad8"
        Me.NumPad8.Size = New System.Drawing.Size(64, 64)
        Me.NumPad8.TabIndex = 38
        Me.NumPad8.Tag = "8"
        Me.NumPad8.Text = "8"
        Me.NumPad8.UseVisualStyleBackColor = True
        '
        'NewExNumPad
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Panel1)
        Me.Location = New System.Drawing.Point(13, 13)
        Me.Name = "NewExNumPad"
        Me.Size = New System.Drawing.Size(257, 321)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents NumPad7 As NoFucusButton
    Friend WithEvents NumPad0 As NoFucusButton
    Friend WithEvents NumPad4 As NoFucusButton
    Friend WithEvents NumPad9 As NoFucusButton
    Friend WithEvents NumPad8 As NoFucusButton
    Friend WithEvents NumPadComma As NoFucusButton
    Friend WithEvents NumPad1 As NoFucusButton
    Friend WithEvents NumPad2 As NoFucusButton
    Friend WithEvents NumPad3 As NoFucusButton
    Friend WithEvents NumPad5 As NoFucusButton
    Friend WithEvents NumPad6 As NoFucusButton
    Friend WithEvents NumPadBS As NoFucusButton
    Friend WithEvents NumPadEnter As NoFucusButton
    Friend WithEvents NumPadAdd As NoFucusButton
    Friend WithEvents NumPadSub As NoFucusButton
    Friend WithEvents NumPadMul As NoFucusButton
    Friend WithEvents NumPadPer As NoFucusButton
    Friend WithEvents NumPadMinimize As NoFucusButton
End Class
