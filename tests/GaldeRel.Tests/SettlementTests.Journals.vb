Imports PELLANOR
Imports PCKBO

''' <summary>
''' Journalene fra skjemaene: webjournalen, kopi i CopyJournalForm, kassejournalen med tips og
''' eksporten til regnskapet (stubs/UniMicro). Forhåndsvisningene lukkes og telles.
''' </summary>
Public Class SettlementJournalTests

    ''' <summary>Ny database med mva 25 % (salgskonto 3000, mva-konto 2700) og varen 100.</summary>
    Private Shared Sub NewDatabase()
        TestDatabase.NewDatabase()
        DaysTakingGroup.MatchMachineToDtg()
        DaysTakingGroup.MachineDtg.MachineType = MachineType.Cash_register_with_integrated_cashdrawer
        DaysTakingGroup.MachineDtg.Save()
        ' SalesAccount 3000 and AccountSale 2700 are the accounts that the export test later
        ' expects among the draft lines.
        Dim v As New Vat With {.Name = "Mva 25", .Percentage = 25, .SalesAccount = 3000, .AccountSale = 2700}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare 100", .NetPrice = 100}
        a.PostingGroup.ID = pg.ID
        a.Save()
    End Sub

    ''' <summary>Lukker hver forhåndsvisning som vises, og gir teksten i dokumentene.</summary>
    Private Shared Function ClosePreviews(ByVal texts As List(Of String)) As Timer
        ' The timer ticks every 50 ms on the UI thread, so previews that open while a click is
        ' still running are caught. The caller must Stop it.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' ToList takes a snapshot first, because closing a preview removes
                               ' it from the open forms being enumerated. Hidden previews are
                               ' skipped.
                               For Each p In OpenForms().OfType(Of PrintPreviewDialog).Where(Function(x) x.Visible).ToList
                                   Dim doc As Object = p.Document
                                   ' Texts are added in the order the previews close, which is why
                                   ' the tests pick the journal body by its index.
                                   texts.Add(doc.ToText())
                                   p.Close()
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>En nettordre på 2 x vare 100 (250 med mva) til Kunde AS, levert.</summary>
    Private Shared Function DeliveredWebOrder() As Order
        Dim c As New Customer With {.Name = "Kunde AS"}
        c.Save()
        Dim o As New Order
        o.SetOrderType(OrderType.Webshop)
        o.Customer.ID = c.ID
        ' Two of article 100 at net 100 with 25 % VAT give 200 + 50 = 250. That is the debit and
        ' credit the web journal reports.
        o.AddOrderLine("100", 2)
        o.Save()
        ' The order is delivered because the journal is checked against the shipment row, whose
        ' JournalNo must become 1.
        OrderShipment.Deliver(o, 0, String.Empty, String.Empty, 0)
        Return o
    End Function

    <Fact>
    Public Sub WebJournalForm_makes_the_journal_of_the_shipped_web_orders()
        NewDatabase()
        Dim o = DeliveredWebOrder()
        Dim texts As New List(Of String)
        ' Started before the form opens, so any preview raised by Button1 is closed and its text
        ' captured.
        Dim t = ClosePreviews(texts)
        Using f As New GaldeRel.WebJournalForm
            f.Show()
            Pump()
            Find(Of CheckBox)(f, "CheckBox2").Checked = True
            Find(Of Button)(f, "Button1").PerformClick()
            ' Debit and credit are both 250, so the single delivered order balances.
            Assert.Equal("Webjournal nr 1: debet " & 250D.ToString("n2") & ", kredit " & 250D.ToString("n2"), Find(Of Label)(f, "Label3").Text)
        End Using
        t.Stop()
        ' Two previews are closed, and the second holds the order line, so index 1 is the one
        ' searched.
        Assert.Equal(2, texts.Count)
        Assert.Contains("Webordre " & o.ID & " Kunde AS", texts(1))
        ' The shipment row itself must carry journal number 1, and not only the printed text.
        Assert.Equal(1, CInt(Scalar("select JournalNo from OrderShipments")))
    End Sub

    <Fact>
    Public Sub CopyJournalForm_is_laid_out_and_copies_a_web_journal_by_its_number()
        NewDatabase()
        Dim o = DeliveredWebOrder()
        Dim j As New PrintWebJournal
        ' The journal is calculated directly first, so that journal 1 exists before the copy form
        ' looks it up by number.
        j.CalculateVouchers(Today, Today, True)
        Assert.Equal(1, j.JournalNo)
        Dim texts As New List(Of String)
        Dim t = ClosePreviews(texts)
        Using f As New GaldeRel.CopyJournalForm
            f.Show()
            Pump()
            Dim make = Find(Of Button)(f, "Button4")
            Assert.Equal("Lag kopi", make.Text)
            ' Bounds are in parent coordinates, so the button must fit inside the client area of
            ' its group or it would be cut off.
            Assert.True(make.Parent.ClientRectangle.Contains(make.Bounds), "the button lies outside its group")
            Assert.Equal("Webjournal", make.Parent.Text)
            ' The number typed in is the journal 1 asserted above.
            Find(Of TextBox)(f, "TextBox3").Text = "1"
            make.PerformClick()
        End Using
        t.Stop()
        Assert.Equal(2, texts.Count)
        Assert.Contains("Webjournal nr 1", texts(1))
        Assert.Contains("Webordre " & o.ID & " Kunde AS", texts(1))
    End Sub

    <Fact>
    Public Sub CashJournalForm_books_the_cash_and_card_tips_and_balances()
        NewDatabase()
        ' The accounts are 1900 for cash, 1920 for bank card, 2990 for tips and 7790 for rounding.
        ' The asserts look for the bank and tips lines and check that no rounding line appears.
        Dim s As New Setup With {.CashAccount = 1900, .StandardAccountingBankAccount = 1920, .ExtraAccount = 2990, .RoundingAccount = 7790}
        s.Save()
        ' 250 kontant med 10 i tips, 250 med kort med 20 i tips.
        For Each card In {False, True}
            Dim o As New Order
            o.SetOrderType(OrderType.Invoice)
            o.DaysTakingGroup.ID = DaysTakingGroup.MachineDtg.ID
            o.AddOrderLine("100", 2)
            ' Cash pays 260 against a 250 sale with a tip of 10, and the card pays 270 with a tip
            ' of 20. Each payment therefore exceeds the sale by exactly its tip.
            o.CashPayments.Add(If(card, New CashPayment(1, o, 270D, "kort", 0, 20D, String.Empty), New CashPayment(CashPayment.CashPaymentTypeEnum.Cash, 260D, o) With {.Tip = 10D}))
            o.Save()
        Next
        Dim d As New DaysTaking(DaysTakingGroup.MachineDtg)
        d.Calculate()
        d.UseCalculatedValues = True
        ' Close must return True so that the cash journal has a closed day to book.
        Assert.True(d.Close(New Setup))
        Dim texts As New List(Of String)
        Dim t = ClosePreviews(texts)
        Using f As New GaldeRel.CashJournalForm
            f.Show()
            Pump()
            Find(Of CheckBox)(f, "CheckBox2").Checked = True
            Find(Of Button)(f, "Button1").PerformClick()
            ' The debit of 530 is 260 in cash plus 270 by card, and the credit matches it.
            Assert.Equal("Kassejournal nr 1: debet " & 530D.ToString("n2") & ", kredit " & 530D.ToString("n2"), Find(Of Label)(f, "Label3").Text)
        End Using
        t.Stop()
        Assert.Single(texts)
        Assert.Contains("1920" & vbTab & "Dagsoppgjør 1 bankkort" & vbTab & 270D.ToString("n2"), texts(0))
        ' The tips of 10 + 20 = 30 appear as −30 on 2990, on the credit side.
        Assert.Contains("2990" & vbTab & "Dagsoppgjør 1 tips" & vbTab & (-30D).ToString("n2"), texts(0))
        ' All the amounts are whole, so no rounding line is expected.
        Assert.DoesNotContain("avrunding", texts(0))
    End Sub

    <Fact>
    Public Sub CashJournalForm_exports_the_journal_to_UniMicro()
        NewDatabase()
        ' Only the cash account is set here. The journal type and username are what the export
        ' uses.
        Dim s As New Setup With {.CashAccount = 1900, .AccountingJournalType = AccountingJournalTypeEnum.UniMicro, .AccountingJournalUsername = "regnskap"}
        s.Save()
        Dim o As New Order
        o.SetOrderType(OrderType.Invoice)
        o.DaysTakingGroup.ID = DaysTakingGroup.MachineDtg.ID
        o.AddOrderLine("100", 2)
        o.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.Cash, 250D, o))
        o.Save()
        ' UseCalculatedValues is set in the initializer, and Calculate is not called before Close,
        ' unlike the previous test.
        Dim d As New DaysTaking(DaysTakingGroup.MachineDtg) With {.UseCalculatedValues = True}
        Assert.True(d.Close(New Setup))
        ' The server listens on a free port, and the URL setting below points the export at it.
        Dim port = FreePort()
        Dim um As New UniMicro.Server(port)
        um.Start()
        PCKBO.Settings.Default("UniMicroUrl") = "http://127.0.0.1:" & port & "/unimicro/api/"
        Dim shown As New List(Of String)
        Try
            Using f As New GaldeRel.CashJournalForm
                f.Show()
                Pump()
                Find(Of CheckBox)(f, "CheckBox2").Checked = True
                ' CheckBox4 is the only form box ticked here beyond those of the previous test.
                Find(Of CheckBox)(f, "CheckBox4").Checked = True
                Dim t = ClosePreviews(New List(Of String))
                ' OK answers the one message, recorded as Kassejournal.
                AnswerMessageBoxes(shown, DialogResult.OK)
                Find(Of Button)(f, "Button1").PerformClick()
                t.Stop()
            End Using
        Finally
            ' Stopped in Finally, so the server does not outlive a failed assert inside the form.
            um.Stop()
        End Try
        Assert.Equal({"Kassejournal"}, shown)
        Dim e = Assert.Single(um.Entries)
        ' The entry number is journal 1 joined to the current year, for example 1- followed by the
        ' year.
        Assert.Equal("1-" & Today.Year, e.Number)
        Assert.Equal("Kassejournal nr 1 bilag 1", e.Description)
        ' The account numbers are sorted, so the check does not depend on the order of the draft
        ' lines.
        Assert.Equal({1900, 2700, 3000}, e.DraftLines.Select(Function(l) l.AccountNumber).OrderBy(Function(a) a))
        Assert.Equal(250D, e.DraftLines.Single(Function(l) l.AccountNumber = 1900).Amount)
    End Sub
End Class
