Imports PCKBO

''' <summary>
''' Viser et lokalt gavekort (serienummeret på gavekortvaren): hva det ble solgt for, hva som er
''' brukt og saldoen som står igjen.
''' </summary>
Public Class GiftCardSummaryForm
    Inherits Form

    Private WithEvents Label1 As New Label
    Private WithEvents Button1 As New Button

    ''' <summary>
    ''' Må settes før skjemaet vises.
    ''' </summary>
    Public Property SerialNo As String

    Public Sub New()
        Text = "Gavekort"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New System.Drawing.Size(300, 150)
        Label1.SetBounds(12, 12, 276, 90)
        Button1.SetBounds(196, 112, 92, 28)
        Button1.Text = "OK"
        Button1.DialogResult = DialogResult.OK
        Controls.AddRange(New Control() {Label1, Button1})
        AcceptButton = Button1
        CancelButton = Button1
    End Sub

    Private Sub GiftCardSummaryForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim sale = GiftCard.GetSale(SerialNo)
        Dim balance = GiftCard.GetBalance(SerialNo)
        Text = "Gavekort " & SerialNo
        Label1.Text = String.Format("Solgt for: {0:n}" & vbCrLf & "Brukt: {1:n}" & vbCrLf & vbCrLf & "Saldo: {2:n}", sale, sale - balance, balance)
    End Sub
End Class
