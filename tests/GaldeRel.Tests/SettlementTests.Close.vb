Imports PELLANOR
Imports PCKBO

''' <summary>
''' Dagsoppgjøret lukkes fra skjemaet: beholdningen bekreftes med Nei, og kommentaren skrives ut.
''' </summary>
Public Class SettlementCloseTests

    <Fact>
    Public Sub DaysTakingsForm_keeps_the_balance_on_No_and_prints_from_the_comment()
        ' The group's balance of 1000 is saved before the form opens, so the form and the later
        ' asserts both start from that figure.
        TestDatabase.NewDatabase()
        DaysTakingGroup.MatchMachineToDtg()
        DaysTakingGroup.MachineDtg.MachineType = MachineType.Cash_register_with_integrated_cashdrawer
        DaysTakingGroup.MachineDtg.CashBalance = 1000
        DaysTakingGroup.MachineDtg.Save()
        Dim shown As New List(Of String)
        Dim printed As String = Nothing
        Using f As New GaldeRel.DaysTakingsForm
            f.Show()
            Pump()
            ' Registered before Button1 is clicked, so the handler is already in place when the
            ' balance window opens during that click. Button2 gives the No answer, which must
            ' leave the 1000 untouched.
            WhenShown(Of GaldeRel.VerifyCashBalanceForm)(Sub(v) Find(Of Button)(v, "Button2").PerformClick())
            Find(Of Button)(f, "Button1").PerformClick()
            ' Checked in two places, the stored group and the form's days taking, because the No
            ' answer must change neither of them.
            Assert.Equal(1000D, New DaysTakingGroup(DaysTakingGroup.MachineDtg.ID).CashBalance)
            Assert.Equal(1000D, f.DaysTaking.Balance)
            ' One queued Yes answers the closing question that Button3 raises further down.
            AnswerMessageBoxes(shown, DialogResult.Yes)
            WhenShown(Of GaldeRel.DaysTakingCommentForm)(Sub(c)
                                                             Find(Of TextBox)(c, "TextBox1").Text = "Greit"
                                                             ' Registered inside the comment handler, so it waits
                                                             ' for a preview only once the comment window is up
                                                             ' and before that window's Button2 opens one.
                                                             WhenShown(Of PrintPreviewDialog)(Sub(p)
                                                                                                  ' Document is held as Object so that ToText, which
                                                                                                  ' is not a member of its declared type, is called
                                                                                                  ' late-bound.
                                                                                                  Dim doc As Object = p.Document
                                                                                                  printed = doc.ToText()
                                                                                                  p.Close()
                                                                                              End Sub)
                                                             Find(Of Button)(c, "Button2").PerformClick()
                                                             Find(Of Button)(c, "Button1").PerformClick()
                                                         End Sub)
            Find(Of Button)(f, "Button3").PerformClick()
            ' The first close of the day gives cash specification number 1.
            Assert.Equal(1, f.DaysTaking.CashSpecificationNo)
        End Using
        Assert.Equal({"Avslutte dagsoppgjør"}, shown)
        ' The printed opening balance must be the kept 1000. It is formatted with n2 so the check
        ' matches the culture the test runs in.
        Assert.Contains("Inngående beholdning" & vbTab & 1000D.ToString("n2"), printed)
        Assert.Contains("Kommentar: Greit", printed)
    End Sub
End Class
