' Copies company details between a database's setup and six text fields. Button3 opens a database
' picker and, on OK, fills the fields from a new setup before setting the current database back to
' its earlier value. Button1 writes the fields into a new setup, saves it and closes the form.
Imports PELLANOR

Public Class ConvertToExtraCompanyForm

    Public Sub New()
        InitializeComponent()
        ' Button1 has no Handles clause, so this line is the only wiring for its click handler.
        AddHandler Button1.Click, AddressOf Button1_Click
    End Sub

    ''' <summary>
    ''' Gir denne databasens oppsett firmaopplysningene i feltene.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Dim setup As New PCKBO.Setup
        setup.Name = TextBox1.Text
        setup.Name2 = TextBox2.Text
        setup.MailingAddress = TextBox3.Text
        setup.MailingZip = TextBox4.Text
        setup.MailingCity = TextBox5.Text
        setup.CompanyNo = TextBox6.Text
        setup.Save()
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Me.Close()

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        ' The current database is kept here so it can be set back after the fields are read.
        Dim db As String = Database.CurrentDatabase

        Using f As New GARSATOR.SelectDatabase
            If f.ShowDialog() = DialogResult.OK Then
                ' The setup is created only after the picker returns OK.
                Dim setup As New PCKBO.Setup
                Me.TextBox1.Text = setup.Name
                Me.TextBox2.Text = setup.Name2
                Me.TextBox3.Text = setup.MailingAddress
                Me.TextBox4.Text = setup.MailingZip
                Me.TextBox5.Text = setup.MailingCity
                Me.TextBox6.Text = setup.CompanyNo

                ' This runs only on the OK path, after all six fields are filled.
                Database.CurrentDatabase = db
            End If
        End Using
    End Sub
End Class
