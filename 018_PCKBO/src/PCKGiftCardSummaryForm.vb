''' <summary>
''' Oversikt over et gavekort etter bruk: opprinnelig beløp, brukt tidligere, brukt nå og saldo etter.
''' Med en grense (threshold) over null er resten under grensen, og dialogen spør om resten skal
''' brukes også (OK = bruk resten).
''' </summary>
Public Class PCKGiftCardSummaryForm
    Inherits Form

    ''' <summary>
    ''' The amounts are shown exactly as passed in and never checked against each other, so the
    ''' caller must make them consistent. A threshold above zero turns the dialog into a question
    ''' and makes it 30 pixels taller.
    ''' </summary>
    Public Sub New(ByVal giftCardNo As String, ByVal initialAmount As Decimal, ByVal previousAmount As Decimal, ByVal amount As Decimal, ByVal currentAmount As Decimal, ByVal threshold As Decimal)
        Text = "Gavekort " & giftCardNo
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Drawing.Size(340, If(threshold > 0, 230, 200))
        Dim y = 12
        For Each row In {({"Gavekort nr.", giftCardNo}), ({"Opprinnelig beløp", initialAmount.ToString("n")}),
                         ({"Brukt tidligere", previousAmount.ToString("n")}), ({"Brukt nå", amount.ToString("n")}),
                         ({"Saldo etter", currentAmount.ToString("n")})}
            Controls.Add(New Label With {.Text = row(0), .Location = New Point(12, y), .Size = New Drawing.Size(150, 22)})
            Controls.Add(New Label With {.Text = row(1), .Location = New Point(170, y), .Size = New Drawing.Size(155, 22), .TextAlign = ContentAlignment.MiddleRight})
            y += 26
        Next
        ' This button starts with no text; which branch runs below decides its caption and role.
        Dim ok As New Button With {.DialogResult = DialogResult.OK, .Location = New Point(12, y + 10), .Size = New Drawing.Size(150, 40)}
        AcceptButton = ok
        Controls.Add(ok)
        If threshold > 0 Then
            ' Five rows leave y at 12+5·26=142. The question label goes at 138, and both buttons
            ' at 142+10+14=166, below the label.
            Controls.Add(New Label With {.Text = "Resten er under " & threshold.ToString("n") & ". Bruke hele saldoen?", .Location = New Point(12, y - 4), .Size = New Drawing.Size(320, 18)})
            ok.Top += 14
            ok.Text = "Bruk resten"
            ' Nei returns Cancel and is the CancelButton, so Esc declines. Enter triggers "Bruk
            ' resten", which accepts using the remaining balance.
            Dim no As New Button With {.Text = "Nei", .DialogResult = DialogResult.Cancel, .Location = New Point(175, ok.Top), .Size = New Drawing.Size(150, 40)}
            CancelButton = no
            Controls.Add(no)
        Else
            ' Without a threshold there is only one button, used for both accept and cancel, so
            ' the result is always OK.
            ok.Text = "OK"
            CancelButton = ok
        End If
    End Sub
End Class
