<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetupDillerForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetupDillerForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ClientId = New System.Windows.Forms.TextBox()
        Me.ClientSecret = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DepartmentID = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.WarningEmail = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CreateCustomers = New System.Windows.Forms.CheckBox()
        Me.UpdateCustomers = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(30, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Klient Id"
        '
        'ClientId
        '
        Me.ClientId.Location = New System.Drawing.Point(108, 37)
        Me.ClientId.Name = "ClientId"
        Me.ClientId.Size = New System.Drawing.Size(282, 20)
        Me.ClientId.TabIndex = 1
        '
        'ClientSecret
        '
        Me.ClientSecret.Location = New System.Drawing.Point(108, 63)
        Me.ClientSecret.Name = "ClientSecret"
        Me.ClientSecret.Size = New System.Drawing.Size(282, 20)
        Me.ClientSecret.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(30, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Passord"
        '
        'DepartmentID
        '
        Me.DepartmentID.Location = New System.Drawing.Point(108, 89)
        Me.DepartmentID.Name = "DepartmentID"
        Me.DepartmentID.Size = New System.Drawing.Size(282, 20)
        Me.DepartmentID.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(30, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Avdeling"
        '
        'WarningEmail
        '
        Me.WarningEmail.Location = New System.Drawing.Point(108, 140)
        Me.WarningEmail.Name = "WarningEmail"
        Me.WarningEmail.Size = New System.Drawing.Size(282, 20)
        Me.WarningEmail.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(30, 143)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Varsel e-post"
        '
        'CreateCustomers
        '
        Me.CreateCustomers.AutoSize = True
        Me.CreateCustomers.Checked = True
        Me.CreateCustomers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CreateCustomers.Location = New System.Drawing.Point(108, 166)
        Me.CreateCustomers.Name = "CreateCustomers"
        Me.CreateCustomers.Size = New System.Drawing.Size(97, 17)
        Me.CreateCustomers.TabIndex = 8
        Me.CreateCustomers.Text = "Opprett kunder"
        Me.CreateCustomers.UseVisualStyleBackColor = True
        '
        'UpdateCustomers
        '
        Me.UpdateCustomers.AutoSize = True
        Me.UpdateCustomers.Checked = True
        Me.UpdateCustomers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UpdateCustomers.Location = New System.Drawing.Point(108, 189)
        Me.UpdateCustomers.Name = "UpdateCustomers"
        Me.UpdateCustomers.Size = New System.Drawing.Size(106, 17)
        Me.UpdateCustomers.TabIndex = 9
        Me.UpdateCustomers.Text = "Oppdater kunder"
        Me.UpdateCustomers.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = My.MySettings.Default.InfoColor
        Me.Label5.Location = New System.Drawing.Point(396, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Fås av Diller"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = My.MySettings.Default.InfoColor
        Me.Label6.Location = New System.Drawing.Point(396, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Fås av Diller"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = My.MySettings.Default.InfoColor
        Me.Label7.Location = New System.Drawing.Point(396, 92)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Fås av Diller"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = My.MySettings.Default.InfoColor
        Me.Label8.Location = New System.Drawing.Point(396, 143)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(315, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "E-post som får varsel dersom en ordre ikke kan lastes opp til Diller"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = My.MySettings.Default.InfoColor
        Me.Label9.Location = New System.Drawing.Point(396, 167)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(328, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Huk av dersom kunder fra Diller skal opprettes automatisk i Galderel"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = My.MySettings.Default.InfoColor
        Me.Label10.Location = New System.Drawing.Point(396, 190)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(336, 13)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Huk av dersom kunder fra Diller skal oppdateres med info fra Galderel"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(108, 255)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(126, 23)
        Me.Button1.TabIndex = 16
        Me.Button1.Text = "Sett opp integrasjon"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = My.MySettings.Default.InfoColor
        Me.Label11.Location = New System.Drawing.Point(105, 300)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(409, 39)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = resources.GetString("Label11.Text")
        '
        'SetupDillerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.UpdateCustomers)
        Me.Controls.Add(Me.CreateCustomers)
        Me.Controls.Add(Me.WarningEmail)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DepartmentID)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ClientSecret)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ClientId)
        Me.Controls.Add(Me.Label1)
        Me.Name = "SetupDillerForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SetupDillerForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents ClientId As TextBox
    Friend WithEvents ClientSecret As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents DepartmentID As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents WarningEmail As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents CreateCustomers As CheckBox
    Friend WithEvents UpdateCustomers As CheckBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents Label11 As Label
End Class
