<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class JournalForm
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
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Fra dato"
        Me.DateTimePicker1.Location = New System.Drawing.Point(120, 12)
        Me.DateTimePicker1.Size = New System.Drawing.Size(150, 24)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Label2.Location = New System.Drawing.Point(12, 47)
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Til dato"
        Me.DateTimePicker2.Location = New System.Drawing.Point(120, 44)
        Me.DateTimePicker2.Size = New System.Drawing.Size(150, 24)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.CheckBox1.Location = New System.Drawing.Point(120, 76)
        Me.CheckBox1.Size = New System.Drawing.Size(280, 24)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Text = "Samlet (ikke spesifisert)"
        Me.CheckBox2.Location = New System.Drawing.Point(120, 100)
        Me.CheckBox2.Size = New System.Drawing.Size(280, 24)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Text = "Forhåndsvis"
        Me.CheckBox2.Checked = True
        Me.CheckBox3.Location = New System.Drawing.Point(120, 124)
        Me.CheckBox3.Size = New System.Drawing.Size(280, 24)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Text = "Send på e-post til regnskapsfører"
        Me.CheckBox4.Location = New System.Drawing.Point(120, 148)
        Me.CheckBox4.Size = New System.Drawing.Size(280, 24)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Text = "Eksporter til regnskap"
        Me.Label3.Location = New System.Drawing.Point(12, 180)
        Me.Label3.Size = New System.Drawing.Size(390, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = ""
        Me.Button1.Location = New System.Drawing.Point(170, 210)
        Me.Button1.Size = New System.Drawing.Size(110, 30)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Lag journal"
        Me.Button2.Location = New System.Drawing.Point(290, 210)
        Me.Button2.Size = New System.Drawing.Size(110, 30)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Lukk"
        Me.ClientSize = New System.Drawing.Size(420, 250)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DateTimePicker2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Name = "JournalForm"
        Me.Text = "Journal"

        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
