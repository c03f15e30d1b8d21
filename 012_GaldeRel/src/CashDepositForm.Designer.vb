<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CashDepositForm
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
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(130, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Dagsoppgjørsgruppe"
        Me.ComboBox1.Location = New System.Drawing.Point(150, 12)
        Me.ComboBox1.Size = New System.Drawing.Size(250, 24)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label2.Location = New System.Drawing.Point(12, 47)
        Me.Label2.Size = New System.Drawing.Size(130, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Medarbeider"
        Me.ComboBox2.Location = New System.Drawing.Point(150, 44)
        Me.ComboBox2.Size = New System.Drawing.Size(250, 24)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label3.Location = New System.Drawing.Point(12, 79)
        Me.Label3.Size = New System.Drawing.Size(130, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Beløp"
        Me.TextBox1.Location = New System.Drawing.Point(150, 76)
        Me.TextBox1.Size = New System.Drawing.Size(120, 24)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Label4.Location = New System.Drawing.Point(12, 111)
        Me.Label4.Size = New System.Drawing.Size(130, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Posenr/referanse"
        Me.TextBox2.Location = New System.Drawing.Point(150, 108)
        Me.TextBox2.Size = New System.Drawing.Size(250, 24)
        Me.TextBox2.Name = "TextBox2"
        Me.Label5.Location = New System.Drawing.Point(12, 143)
        Me.Label5.Size = New System.Drawing.Size(130, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Kommentar"
        Me.TextBox3.Location = New System.Drawing.Point(150, 140)
        Me.TextBox3.Size = New System.Drawing.Size(250, 60)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Multiline = True
        Me.CheckBox1.Location = New System.Drawing.Point(150, 206)
        Me.CheckBox1.Size = New System.Drawing.Size(250, 24)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Text = "Skriv ut bong"
        Me.CheckBox1.Checked = True
        Me.Label6.Location = New System.Drawing.Point(12, 236)
        Me.Label6.Size = New System.Drawing.Size(390, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = ""
        Me.Button1.Location = New System.Drawing.Point(190, 262)
        Me.Button1.Size = New System.Drawing.Size(100, 30)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Registrer"
        Me.Button2.Location = New System.Drawing.Point(300, 262)
        Me.Button2.Size = New System.Drawing.Size(100, 30)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Lukk"
        Me.ClientSize = New System.Drawing.Size(420, 300)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Name = "CashDepositForm"
        Me.Text = "Innskudd"

        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
