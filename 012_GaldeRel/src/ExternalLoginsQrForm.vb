''' <summary>
''' Viser en app-innlogging (server, kode og passord) som QR-kode, så appen kan lese den inn.
''' Passordet står bare i koden.
''' </summary>
Public Class ExternalLoginsQrForm
    Inherits Form

    Private WithEvents PictureBox1 As PictureBox
    Private WithEvents Label1 As Label
    Private WithEvents Button1 As Button

    ''' <summary>
    ''' The whole text goes into the QR code. The name appears only in the label.
    ''' </summary>
    Public Sub New(ByVal text As String, ByVal name As String)
        Me.Text = "Innlogging for app"
        Me.ClientSize = New Drawing.Size(360, 430)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Label1 = New Label With {.Location = New Point(12, 12), .Size = New Drawing.Size(336, 36),
            .Text = "Les av koden med appen for å logge inn som """ & name & """."}
        PictureBox1 = New PictureBox With {.Location = New Point(30, 52), .Size = New Drawing.Size(300, 300),
            .SizeMode = PictureBoxSizeMode.Zoom, .Image = New PELLANOR.QrCode().Encode(text, 8, 4)}
        ' DialogResult OK closes the modal form. Since it is also the AcceptButton, Enter closes
        ' the form too.
        Button1 = New Button With {.Text = "Lukk", .Location = New Point(266, 390), .Size = New Drawing.Size(82, 28), .DialogResult = DialogResult.OK}
        Me.Controls.AddRange(New Control() {Label1, PictureBox1, Button1})
        Me.AcceptButton = Button1
    End Sub
End Class
