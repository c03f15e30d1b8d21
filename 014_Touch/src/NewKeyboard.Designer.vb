<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewKeyboard
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.KeyboardShift = New Touch.NoFocusCheckBox()
        Me.KeyboardAdd = New Touch.NoFucusButton()
        Me.KeyboardQ = New Touch.NoFucusButton()
        Me.KeyboardSpace = New Touch.NoFucusButton()
        Me.KeyboardExcl = New Touch.NoFucusButton()
        Me.KeyboardQues = New Touch.NoFucusButton()
        Me.KeyboardQuote = New Touch.NoFucusButton()
        Me.KeyboardAt = New Touch.NoFucusButton()
        Me.KeyboardSub = New Touch.NoFucusButton()
        Me.KeyboardDot = New Touch.NoFucusButton()
        Me.KeyboardComma = New Touch.NoFucusButton()
        Me.KeyboardN = New Touch.NoFucusButton()
        Me.KeyboardM = New Touch.NoFucusButton()
        Me.KeyboardB = New Touch.NoFucusButton()
        Me.KeyboardZ = New Touch.NoFucusButton()
        Me.KeyboardX = New Touch.NoFucusButton()
        Me.KeyboardC = New Touch.NoFucusButton()
        Me.KeyboardV = New Touch.NoFucusButton()
        Me.KeyboardAE = New Touch.NoFucusButton()
        Me.KeyboardS = New Touch.NoFucusButton()
        Me.KeyboardD = New Touch.NoFucusButton()
        Me.KeyboardF = New Touch.NoFucusButton()
        Me.KeyboardG = New Touch.NoFucusButton()
        Me.KeyboardOE = New Touch.NoFucusButton()
        Me.KeyboardL = New Touch.NoFucusButton()
        Me.KeyboardK = New Touch.NoFucusButton()
        Me.KeyboardJ = New Touch.NoFucusButton()
        Me.KeyboardH = New Touch.NoFucusButton()
        Me.KeyboardU = New Touch.NoFucusButton()
        Me.KeyboardI = New Touch.NoFucusButton()
        Me.KeyboardO = New Touch.NoFucusButton()
        Me.KeyboardP = New Touch.NoFucusButton()
        Me.KeyboardAA = New Touch.NoFucusButton()
        Me.KeyboardA = New Touch.NoFucusButton()
        Me.KeyboardE = New Touch.NoFucusButton()
        Me.KeyboardR = New Touch.NoFucusButton()
        Me.KeyboardT = New Touch.NoFucusButton()
        Me.KeyboardY = New Touch.NoFucusButton()
        Me.KeyboardW = New Touch.NoFucusButton()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.Controls.Add(Me.KeyboardShift)
        Me.Panel1.Controls.Add(Me.KeyboardAdd)
        Me.Panel1.Controls.Add(Me.KeyboardQ)
        Me.Panel1.Controls.Add(Me.KeyboardSpace)
        Me.Panel1.Controls.Add(Me.KeyboardExcl)
        Me.Panel1.Controls.Add(Me.KeyboardQues)
        Me.Panel1.Controls.Add(Me.KeyboardQuote)
        Me.Panel1.Controls.Add(Me.KeyboardAt)
        Me.Panel1.Controls.Add(Me.KeyboardSub)
        Me.Panel1.Controls.Add(Me.KeyboardDot)
        Me.Panel1.Controls.Add(Me.KeyboardComma)
        Me.Panel1.Controls.Add(Me.KeyboardN)
        Me.Panel1.Controls.Add(Me.KeyboardM)
        Me.Panel1.Controls.Add(Me.KeyboardB)
        Me.Panel1.Controls.Add(Me.KeyboardZ)
        Me.Panel1.Controls.Add(Me.KeyboardX)
        Me.Panel1.Controls.Add(Me.KeyboardC)
        Me.Panel1.Controls.Add(Me.KeyboardV)
        Me.Panel1.Controls.Add(Me.KeyboardAE)
        Me.Panel1.Controls.Add(Me.KeyboardS)
        Me.Panel1.Controls.Add(Me.KeyboardD)
        Me.Panel1.Controls.Add(Me.KeyboardF)
        Me.Panel1.Controls.Add(Me.KeyboardG)
        Me.Panel1.Controls.Add(Me.KeyboardOE)
        Me.Panel1.Controls.Add(Me.KeyboardL)
        Me.Panel1.Controls.Add(Me.KeyboardK)
        Me.Panel1.Controls.Add(Me.KeyboardJ)
        Me.Panel1.Controls.Add(Me.KeyboardH)
        Me.Panel1.Controls.Add(Me.KeyboardU)
        Me.Panel1.Controls.Add(Me.KeyboardI)
        Me.Panel1.Controls.Add(Me.KeyboardO)
        Me.Panel1.Controls.Add(Me.KeyboardP)
        Me.Panel1.Controls.Add(Me.KeyboardAA)
        Me.Panel1.Controls.Add(Me.KeyboardA)
        Me.Panel1.Controls.Add(Me.KeyboardE)
        Me.Panel1.Controls.Add(Me.KeyboardR)
        Me.Panel1.Controls.Add(Me.KeyboardT)
        Me.Panel1.Controls.Add(Me.KeyboardY)
        Me.Panel1.Controls.Add(Me.KeyboardW)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(717, 256)
        Me.Panel1.TabIndex = 34
        '
        'KeyboardShift
        '
        Me.KeyboardShift.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardShift.Appearance = System.Windows.Forms.Appearance.Button
        Me.KeyboardShift.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardShift.Location = New System.Drawing.Point(0, 192)
        Me.KeyboardShift.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardShift.Name = "KeyboardShift"
        Me.KeyboardShift.Size = New System.Drawing.Size(92, 64)
        Me.KeyboardShift.TabIndex = 77
        Me.KeyboardShift.Text = "Shift"
        Me.KeyboardShift.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.KeyboardShift.UseVisualStyleBackColor = True
        '
        'KeyboardAdd
        '
        Me.KeyboardAdd.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardAdd.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardAdd.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardAdd.Location = New System.Drawing.Point(448, 192)
        Me.KeyboardAdd.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardAdd.Name = "KeyboardAdd"
        Me.KeyboardAdd.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardAdd.TabIndex = 76
        Me.KeyboardAdd.Tag = "{+}"
        Me.KeyboardAdd.Text = "+"
        Me.KeyboardAdd.UseVisualStyleBackColor = True
        '
        'KeyboardQ
        '
        Me.KeyboardQ.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardQ.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardQ.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardQ.Location = New System.Drawing.Point(0, 0)
        Me.KeyboardQ.Name = "KeyboardQ"
        Me.KeyboardQ.Size = New System.Drawing.Size(67, 64)
        Me.KeyboardQ.TabIndex = 74
        Me.KeyboardQ.Tag = "q"
        Me.KeyboardQ.Text = "q"
        Me.KeyboardQ.UseVisualStyleBackColor = True
        '
        'KeyboardSpace
        '
        Me.KeyboardSpace.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardSpace.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardSpace.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardSpace.Location = New System.Drawing.Point(156, 192)
        Me.KeyboardSpace.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardSpace.Name = "KeyboardSpace"
        Me.KeyboardSpace.Size = New System.Drawing.Size(292, 64)
        Me.KeyboardSpace.TabIndex = 73
        Me.KeyboardSpace.Tag = " "
        Me.KeyboardSpace.UseVisualStyleBackColor = True
        '
        'KeyboardExcl
        '
        Me.KeyboardExcl.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardExcl.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardExcl.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardExcl.Location = New System.Drawing.Point(512, 192)
        Me.KeyboardExcl.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardExcl.Name = "KeyboardExcl"
        Me.KeyboardExcl.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardExcl.TabIndex = 72
        Me.KeyboardExcl.Tag = "!"
        Me.KeyboardExcl.Text = "!"
        Me.KeyboardExcl.UseVisualStyleBackColor = True
        '
        'KeyboardQues
        '
        Me.KeyboardQues.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardQues.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardQues.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardQues.Location = New System.Drawing.Point(576, 192)
        Me.KeyboardQues.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardQues.Name = "KeyboardQues"
        Me.KeyboardQues.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardQues.TabIndex = 71
        Me.KeyboardQues.Tag = "?"
        Me.KeyboardQues.Text = "?"
        Me.KeyboardQues.UseVisualStyleBackColor = True
        '
        'KeyboardQuote
        '
        Me.KeyboardQuote.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardQuote.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardQuote.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardQuote.Location = New System.Drawing.Point(640, 192)
        Me.KeyboardQuote.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardQuote.Name = "KeyboardQuote"
        Me.KeyboardQuote.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardQuote.TabIndex = 70
        Me.KeyboardQuote.Tag = "{""}"
        Me.KeyboardQuote.Text = """"
        Me.KeyboardQuote.UseVisualStyleBackColor = True
        '
        'KeyboardAt
        '
        Me.KeyboardAt.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardAt.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardAt.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardAt.Location = New System.Drawing.Point(92, 192)
        Me.KeyboardAt.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardAt.Name = "KeyboardAt"
        Me.KeyboardAt.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardAt.TabIndex = 69
        Me.KeyboardAt.Tag = "@"
        Me.KeyboardAt.Text = "@"
        Me.KeyboardAt.UseVisualStyleBackColor = True
        '
        'KeyboardSub
        '
        Me.KeyboardSub.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardSub.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardSub.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardSub.Location = New System.Drawing.Point(604, 128)
        Me.KeyboardSub.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardSub.Name = "KeyboardSub"
        Me.KeyboardSub.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardSub.TabIndex = 68
        Me.KeyboardSub.Tag = "-"
        Me.KeyboardSub.Text = "-"
        Me.KeyboardSub.UseVisualStyleBackColor = True
        '
        'KeyboardDot
        '
        Me.KeyboardDot.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardDot.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardDot.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardDot.Location = New System.Drawing.Point(540, 128)
        Me.KeyboardDot.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardDot.Name = "KeyboardDot"
        Me.KeyboardDot.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardDot.TabIndex = 67
        Me.KeyboardDot.Tag = "."
        Me.KeyboardDot.Text = "."
        Me.KeyboardDot.UseVisualStyleBackColor = True
        '
        'KeyboardComma
        '
        Me.KeyboardComma.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardComma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardComma.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardComma.Location = New System.Drawing.Point(476, 128)
        Me.KeyboardComma.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardComma.Name = "KeyboardComma"
        Me.KeyboardComma.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardComma.TabIndex = 66
        Me.KeyboardComma.Tag = ","
        Me.KeyboardComma.Text = ","
        Me.KeyboardComma.UseVisualStyleBackColor = True
        '
        'KeyboardN
        '
        Me.KeyboardN.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardN.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardN.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardN.Location = New System.Drawing.Point(348, 128)
        Me.KeyboardN.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardN.Name = "KeyboardN"
        Me.KeyboardN.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardN.TabIndex = 65
        Me.KeyboardN.Tag = "n"
        Me.KeyboardN.Text = "n"
        Me.KeyboardN.UseVisualStyleBackColor = True
        '
        'KeyboardM
        '
        Me.KeyboardM.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardM.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardM.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardM.Location = New System.Drawing.Point(412, 128)
        Me.KeyboardM.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardM.Name = "KeyboardM"
        Me.KeyboardM.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardM.TabIndex = 64
        Me.KeyboardM.Tag = "m"
        Me.KeyboardM.Text = "m"
        Me.KeyboardM.UseVisualStyleBackColor = True
        '
        'KeyboardB
        '
        Me.KeyboardB.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardB.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardB.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardB.Location = New System.Drawing.Point(284, 128)
        Me.KeyboardB.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardB.Name = "KeyboardB"
        Me.KeyboardB.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardB.TabIndex = 63
        Me.KeyboardB.Tag = "b"
        Me.KeyboardB.Text = "b"
        Me.KeyboardB.UseVisualStyleBackColor = True
        '
        'KeyboardZ
        '
        Me.KeyboardZ.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardZ.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardZ.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardZ.Location = New System.Drawing.Point(28, 128)
        Me.KeyboardZ.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardZ.Name = "KeyboardZ"
        Me.KeyboardZ.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardZ.TabIndex = 62
        Me.KeyboardZ.Tag = "z"
        Me.KeyboardZ.Text = "z"
        Me.KeyboardZ.UseVisualStyleBackColor = True
        '
        'KeyboardX
        '
        Me.KeyboardX.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardX.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardX.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardX.Location = New System.Drawing.Point(92, 128)
        Me.KeyboardX.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardX.Name = "KeyboardX"
        Me.KeyboardX.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardX.TabIndex = 61
        Me.KeyboardX.Tag = "x"
        Me.KeyboardX.Text = "x"
        Me.KeyboardX.UseVisualStyleBackColor = True
        '
        'KeyboardC
        '
        Me.KeyboardC.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardC.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardC.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardC.Location = New System.Drawing.Point(156, 128)
        Me.KeyboardC.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardC.Name = "KeyboardC"
        Me.KeyboardC.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardC.TabIndex = 60
        Me.KeyboardC.Tag = "c"
        Me.KeyboardC.Text = "c"
        Me.KeyboardC.UseVisualStyleBackColor = True
        '
        'KeyboardV
        '
        Me.KeyboardV.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardV.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardV.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardV.Location = New System.Drawing.Point(220, 128)
        Me.KeyboardV.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardV.Name = "KeyboardV"
        Me.KeyboardV.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardV.TabIndex = 59
        Me.KeyboardV.Tag = "v"
        Me.KeyboardV.Text = "v"
        Me.KeyboardV.UseVisualStyleBackColor = True
        '
        'KeyboardAE
        '
        Me.KeyboardAE.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardAE.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardAE.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardAE.Location = New System.Drawing.Point(653, 64)
        Me.KeyboardAE.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardAE.Name = "KeyboardAE"
        Me.KeyboardAE.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardAE.TabIndex = 58
        Me.KeyboardAE.Tag = "æ"
        Me.KeyboardAE.Text = "æ"
        Me.KeyboardAE.UseVisualStyleBackColor = True
        '
        'KeyboardS
        '
        Me.KeyboardS.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardS.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardS.Location = New System.Drawing.Point(77, 64)
        Me.KeyboardS.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardS.Name = "KeyboardS"
        Me.KeyboardS.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardS.TabIndex = 57
        Me.KeyboardS.Tag = "s"
        Me.KeyboardS.Text = "s"
        Me.KeyboardS.UseVisualStyleBackColor = True
        '
        'KeyboardD
        '
        Me.KeyboardD.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardD.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardD.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardD.Location = New System.Drawing.Point(141, 64)
        Me.KeyboardD.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardD.Name = "KeyboardD"
        Me.KeyboardD.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardD.TabIndex = 56
        Me.KeyboardD.Tag = "d"
        Me.KeyboardD.Text = "d"
        Me.KeyboardD.UseVisualStyleBackColor = True
        '
        'KeyboardF
        '
        Me.KeyboardF.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardF.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardF.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardF.Location = New System.Drawing.Point(205, 64)
        Me.KeyboardF.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardF.Name = "KeyboardF"
        Me.KeyboardF.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardF.TabIndex = 55
        Me.KeyboardF.Tag = "f"
        Me.KeyboardF.Text = "f"
        Me.KeyboardF.UseVisualStyleBackColor = True
        '
        'KeyboardG
        '
        Me.KeyboardG.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardG.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardG.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardG.Location = New System.Drawing.Point(269, 64)
        Me.KeyboardG.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardG.Name = "KeyboardG"
        Me.KeyboardG.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardG.TabIndex = 54
        Me.KeyboardG.Tag = "g"
        Me.KeyboardG.Text = "g"
        Me.KeyboardG.UseVisualStyleBackColor = True
        '
        'KeyboardOE
        '
        Me.KeyboardOE.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardOE.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardOE.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardOE.Location = New System.Drawing.Point(589, 64)
        Me.KeyboardOE.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardOE.Name = "KeyboardOE"
        Me.KeyboardOE.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardOE.TabIndex = 53
        Me.KeyboardOE.Tag = "ø"
        Me.KeyboardOE.Text = "ø"
        Me.KeyboardOE.UseVisualStyleBackColor = True
        '
        'KeyboardL
        '
        Me.KeyboardL.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardL.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardL.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardL.Location = New System.Drawing.Point(525, 64)
        Me.KeyboardL.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardL.Name = "KeyboardL"
        Me.KeyboardL.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardL.TabIndex = 52
        Me.KeyboardL.Tag = "l"
        Me.KeyboardL.Text = "l"
        Me.KeyboardL.UseVisualStyleBackColor = True
        '
        'KeyboardK
        '
        Me.KeyboardK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardK.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardK.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardK.Location = New System.Drawing.Point(461, 64)
        Me.KeyboardK.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardK.Name = "KeyboardK"
        Me.KeyboardK.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardK.TabIndex = 51
        Me.KeyboardK.Tag = "k"
        Me.KeyboardK.Text = "k"
        Me.KeyboardK.UseVisualStyleBackColor = True
        '
        'KeyboardJ
        '
        Me.KeyboardJ.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardJ.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardJ.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardJ.Location = New System.Drawing.Point(397, 64)
        Me.KeyboardJ.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardJ.Name = "KeyboardJ"
        Me.KeyboardJ.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardJ.TabIndex = 50
        Me.KeyboardJ.Tag = "j"
        Me.KeyboardJ.Text = "j"
        Me.KeyboardJ.UseVisualStyleBackColor = True
        '
        'KeyboardH
        '
        Me.KeyboardH.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardH.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardH.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardH.Location = New System.Drawing.Point(333, 64)
        Me.KeyboardH.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardH.Name = "KeyboardH"
        Me.KeyboardH.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardH.TabIndex = 49
        Me.KeyboardH.Tag = "h"
        Me.KeyboardH.Text = "h"
        Me.KeyboardH.UseVisualStyleBackColor = True
        '
        'KeyboardU
        '
        Me.KeyboardU.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardU.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardU.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardU.Location = New System.Drawing.Point(387, 0)
        Me.KeyboardU.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardU.Name = "KeyboardU"
        Me.KeyboardU.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardU.TabIndex = 48
        Me.KeyboardU.Tag = "u"
        Me.KeyboardU.Text = "u"
        Me.KeyboardU.UseVisualStyleBackColor = True
        '
        'KeyboardI
        '
        Me.KeyboardI.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardI.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardI.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardI.Location = New System.Drawing.Point(451, 0)
        Me.KeyboardI.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardI.Name = "KeyboardI"
        Me.KeyboardI.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardI.TabIndex = 47
        Me.KeyboardI.Tag = "i"
        Me.KeyboardI.Text = "i"
        Me.KeyboardI.UseVisualStyleBackColor = True
        '
        'KeyboardO
        '
        Me.KeyboardO.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardO.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardO.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardO.Location = New System.Drawing.Point(515, 0)
        Me.KeyboardO.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardO.Name = "KeyboardO"
        Me.KeyboardO.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardO.TabIndex = 46
        Me.KeyboardO.Tag = "o"
        Me.KeyboardO.Text = "o"
        Me.KeyboardO.UseVisualStyleBackColor = True
        '
        'KeyboardP
        '
        Me.KeyboardP.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardP.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardP.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardP.Location = New System.Drawing.Point(579, 0)
        Me.KeyboardP.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardP.Name = "KeyboardP"
        Me.KeyboardP.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardP.TabIndex = 45
        Me.KeyboardP.Tag = "p"
        Me.KeyboardP.Text = "p"
        Me.KeyboardP.UseVisualStyleBackColor = True
        '
        'KeyboardAA
        '
        Me.KeyboardAA.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardAA.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardAA.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardAA.Location = New System.Drawing.Point(643, 0)
        Me.KeyboardAA.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardAA.Name = "KeyboardAA"
        Me.KeyboardAA.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardAA.TabIndex = 44
        Me.KeyboardAA.Tag = "å"
        Me.KeyboardAA.Text = "å"
        Me.KeyboardAA.UseVisualStyleBackColor = True
        '
        'KeyboardA
        '
        Me.KeyboardA.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardA.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardA.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardA.Location = New System.Drawing.Point(13, 64)
        Me.KeyboardA.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardA.Name = "KeyboardA"
        Me.KeyboardA.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardA.TabIndex = 43
        Me.KeyboardA.Tag = "a"
        Me.KeyboardA.Text = "a"
        Me.KeyboardA.UseVisualStyleBackColor = True
        '
        'KeyboardE
        '
        Me.KeyboardE.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardE.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardE.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardE.Location = New System.Drawing.Point(131, 0)
        Me.KeyboardE.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardE.Name = "KeyboardE"
        Me.KeyboardE.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardE.TabIndex = 42
        Me.KeyboardE.Tag = "e"
        Me.KeyboardE.Text = "e"
        Me.KeyboardE.UseVisualStyleBackColor = True
        '
        'KeyboardR
        '
        Me.KeyboardR.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardR.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardR.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardR.Location = New System.Drawing.Point(195, 0)
        Me.KeyboardR.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardR.Name = "KeyboardR"
        Me.KeyboardR.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardR.TabIndex = 41
        Me.KeyboardR.Tag = "r"
        Me.KeyboardR.Text = "r"
        Me.KeyboardR.UseVisualStyleBackColor = True
        '
        'KeyboardT
        '
        Me.KeyboardT.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardT.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardT.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardT.Location = New System.Drawing.Point(259, 0)
        Me.KeyboardT.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardT.Name = "KeyboardT"
        Me.KeyboardT.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardT.TabIndex = 40
        Me.KeyboardT.Tag = "t"
        Me.KeyboardT.Text = "t"
        Me.KeyboardT.UseVisualStyleBackColor = True
        '
        'KeyboardY
        '
        Me.KeyboardY.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardY.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardY.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardY.Location = New System.Drawing.Point(323, 0)
        Me.KeyboardY.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardY.Name = "KeyboardY"
        Me.KeyboardY.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardY.TabIndex = 39
        Me.KeyboardY.Tag = "y"
        Me.KeyboardY.Text = "y"
        Me.KeyboardY.UseVisualStyleBackColor = True
        '
        'KeyboardW
        '
        Me.KeyboardW.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeyboardW.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.KeyboardW.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyboardW.Location = New System.Drawing.Point(67, 0)
        Me.KeyboardW.Margin = New System.Windows.Forms.Padding(0)
        Me.KeyboardW.Name = "KeyboardW"
        Me.KeyboardW.Size = New System.Drawing.Size(64, 64)
        Me.KeyboardW.TabIndex = 38
        Me.KeyboardW.Tag = "w"
        Me.KeyboardW.Text = "w"
        Me.KeyboardW.UseVisualStyleBackColor = True
        '
        'NewKeyboard
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Panel1)
        Me.Location = New System.Drawing.Point(13, 13)
        Me.MinimumSize = New System.Drawing.Size(717, 256)
        Me.Name = "NewKeyboard"
        Me.Size = New System.Drawing.Size(717, 256)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents KeyboardQ As NoFucusButton
    Friend WithEvents KeyboardU As NoFucusButton
    Friend WithEvents KeyboardI As NoFucusButton
    Friend WithEvents KeyboardO As NoFucusButton
    Friend WithEvents KeyboardP As NoFucusButton
    Friend WithEvents KeyboardAA As NoFucusButton
    Friend WithEvents KeyboardA As NoFucusButton
    Friend WithEvents KeyboardE As NoFucusButton
    Friend WithEvents KeyboardR As NoFucusButton
    Friend WithEvents KeyboardT As NoFucusButton
    Friend WithEvents KeyboardY As NoFucusButton
    Friend WithEvents KeyboardW As NoFucusButton
    Friend WithEvents KeyboardExcl As NoFucusButton
    Friend WithEvents KeyboardQues As NoFucusButton
    Friend WithEvents KeyboardQuote As NoFucusButton
    Friend WithEvents KeyboardAt As NoFucusButton
    Friend WithEvents KeyboardSub As NoFucusButton
    Friend WithEvents KeyboardDot As NoFucusButton
    Friend WithEvents KeyboardComma As NoFucusButton
    Friend WithEvents KeyboardN As NoFucusButton
    Friend WithEvents KeyboardM As NoFucusButton
    Friend WithEvents KeyboardB As NoFucusButton
    Friend WithEvents KeyboardZ As NoFucusButton
    Friend WithEvents KeyboardX As NoFucusButton
    Friend WithEvents KeyboardC As NoFucusButton
    Friend WithEvents KeyboardV As NoFucusButton
    Friend WithEvents KeyboardAE As NoFucusButton
    Friend WithEvents KeyboardS As NoFucusButton
    Friend WithEvents KeyboardD As NoFucusButton
    Friend WithEvents KeyboardF As NoFucusButton
    Friend WithEvents KeyboardG As NoFucusButton
    Friend WithEvents KeyboardOE As NoFucusButton
    Friend WithEvents KeyboardL As NoFucusButton
    Friend WithEvents KeyboardK As NoFucusButton
    Friend WithEvents KeyboardJ As NoFucusButton
    Friend WithEvents KeyboardH As NoFucusButton
    Friend WithEvents KeyboardSpace As NoFucusButton
    Friend WithEvents KeyboardAdd As NoFucusButton
    Friend WithEvents KeyboardShift As NoFocusCheckBox
End Class
