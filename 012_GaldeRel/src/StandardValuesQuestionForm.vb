''' <summary>
''' Spør hva som skal gjøres med standardverdiene for nye kunder på denne maskinen: OK lagrer
''' verdiene fra kunden som vises, Abort fjerner de lagrede verdiene, Cancel gjør ingenting.
''' </summary>
Public Class StandardValuesQuestionForm
    Inherits Form

    Private WithEvents Label1 As New Label
    Private WithEvents Button1 As New Button
    Private WithEvents Button2 As New Button
    Private WithEvents Button3 As New Button

    Public Sub New()
        Text = "Standardverdier"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New System.Drawing.Size(420, 120)
        Label1.SetBounds(12, 12, 396, 50)
        Label1.Text = "Vil du lagre verdiene på denne kunden som standardverdier for nye kunder, eller fjerne standardverdiene som er lagret?"
        Button1.SetBounds(84, 80, 104, 28)
        Button1.Text = "Lagre"
        Button1.DialogResult = DialogResult.OK
        Button2.SetBounds(194, 80, 104, 28)
        Button2.Text = "Fjern"
        Button2.DialogResult = DialogResult.Abort
        Button3.SetBounds(304, 80, 104, 28)
        Button3.Text = "Avbryt"
        Button3.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {Label1, Button1, Button2, Button3})
        AcceptButton = Button1
        CancelButton = Button3
    End Sub
End Class
