' Lets the user edit valid gift cards in a grid bound to a SmartList created on load; the buttons
' either accept the list's changes when it reports itself valid or close the form.
Imports PCKBO
Imports PELLANOR
Public Class ValidGiftCardsForm

    Private mValidGiftCards As SmartList(Of ValidGiftCard)

    Private Sub ValidGiftCardsForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        mValidGiftCards = New SmartList(Of ValidGiftCard)(True)
        ' Auto-generation is off so only columns added by GenerateColumns appear.
        Me.DataGridViewRemap1.AutoGenerateColumns = False
        Me.DataGridViewRemap1.DataSource = mValidGiftCards
        GARSATOR.DataGridViewMaker.GenerateColumns("", DataGridViewRemap1)
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' The form closes only after a valid list is accepted; otherwise it stays open for
        ' corrections.
        If (mValidGiftCards.IsValid) Then
            mValidGiftCards.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("Det finnes feilmeldinger i lista", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Closes without calling AcceptChanges.
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Same check as Button3, but the form stays open.
        If (mValidGiftCards.IsValid) Then
            mValidGiftCards.AcceptChanges()
        Else
            MessageBox.Show("Det finnes feilmeldinger i lista", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub
End Class
