<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DaysTakingsForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(130, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Dagsoppgjørsgruppe"
        Me.ComboBox1.Location = New System.Drawing.Point(150, 12)
        Me.ComboBox1.Size = New System.Drawing.Size(250, 24)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label2.Location = New System.Drawing.Point(12, 50)
        Me.Label2.Size = New System.Drawing.Size(380, 260)
        Me.Label2.Name = "Label2"
        Me.Label3.Location = New System.Drawing.Point(12, 322)
        Me.Label3.Size = New System.Drawing.Size(130, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Bankterminal total"
        Me.TextBox1.Location = New System.Drawing.Point(150, 319)
        Me.TextBox1.Size = New System.Drawing.Size(120, 24)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.CheckBox1.Location = New System.Drawing.Point(12, 350)
        Me.CheckBox1.Size = New System.Drawing.Size(260, 24)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Text = "Bruk beregnede verdier"
        Me.CheckBox2.Location = New System.Drawing.Point(290, 350)
        Me.CheckBox2.Size = New System.Drawing.Size(200, 24)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Text = "Skriv ut med ordre"
        Me.Button1.Location = New System.Drawing.Point(420, 50)
        Me.Button1.Size = New System.Drawing.Size(128, 30)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Bekreft beholdning"
        Me.Button2.Location = New System.Drawing.Point(420, 90)
        Me.Button2.Size = New System.Drawing.Size(128, 30)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Tell opp kassen"
        Me.Button3.Location = New System.Drawing.Point(420, 130)
        Me.Button3.Size = New System.Drawing.Size(128, 30)
        Me.Button3.Name = "Button3"
        Me.Button3.Text = "Avslutt oppgjør"
        Me.Button5.Location = New System.Drawing.Point(420, 170)
        Me.Button5.Size = New System.Drawing.Size(128, 30)
        Me.Button5.Name = "Button5"
        Me.Button5.Text = "Skriv ut"
        Me.Button4.Location = New System.Drawing.Point(420, 380)
        Me.Button4.Size = New System.Drawing.Size(128, 30)
        Me.Button4.Name = "Button4"
        Me.Button4.Text = "Lukk"
        Me.Button4.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.ClientSize = New System.Drawing.Size(560, 420)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Name = "DaysTakingsForm"
        Me.Text = "Dagsoppgjør"

        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
End Class
