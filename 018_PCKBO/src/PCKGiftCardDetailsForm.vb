''' <summary>
''' Saldoen på et sentralt gavekort slik gavekorttjenesten oppgir den: opprinnelig beløp, brukt og
''' saldo.
''' </summary>
Public Class PCKGiftCardDetailsForm
    Inherits Form

    Public Sub New(ByVal gd As no.galderel.GaldeRelGiftCard.GiftCardDetails)
        ' Each row is a caption label on the left and a right-aligned value label, with rows 26
        ' pixels apart.
        Text = "Gavekort " & gd.GiftCardNo
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Drawing.Size(340, 170)
        Dim y = 12
        ' "Brukt" is not supplied; it is InitialAmount minus CurrentAmount. For example, 500 with
        ' 120 left shows 380 in the culture's "n" format.
        For Each row In {({"Gavekort nr.", gd.GiftCardNo}), ({"Opprinnelig beløp", gd.InitialAmount.ToString("n")}),
                         ({"Brukt", (gd.InitialAmount - gd.CurrentAmount).ToString("n")}), ({"Saldo", gd.CurrentAmount.ToString("n")})}
            Controls.Add(New Label With {.Text = row(0), .Location = New Point(12, y), .Size = New Drawing.Size(150, 22)})
            Controls.Add(New Label With {.Text = row(1), .Location = New Point(170, y), .Size = New Drawing.Size(155, 22), .TextAlign = ContentAlignment.MiddleRight})
            y += 26
        Next
        Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(175, y + 10), .Size = New Drawing.Size(150, 40)}
        ' OK serves as both AcceptButton and CancelButton, so Enter and Esc both close the dialog
        ' with DialogResult.OK.
        AcceptButton = ok
        CancelButton = ok
        Controls.Add(ok)
    End Sub
End Class
