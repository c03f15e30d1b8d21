Imports PELLANOR
Imports PCKBO

''' <summary>
''' Dagsoppgjør, kassejournal, fakturajournal og OCR-innbetalinger, i en ny database hver.
''' </summary>
Public Class DaysTakingTests

    ''' <summary>
    ''' The group's CashBalance is the opening cash the days taking starts from.
    ''' </summary>
    Private Shared Function NewGroup(ByVal Balance As Decimal) As DaysTakingGroup
        Dim g As New DaysTakingGroup With {.Name = "Kasse 1", .MachineId = "K1", .MachineType = MachineType.Cash_register_with_integrated_cashdrawer, .CashBalance = Balance}
        g.Save()
        Return g
    End Function

    ''' <summary>
    ''' Vare "100" til 125 kr med mva (100 + 25 %).
    ''' </summary>
    Private Shared Sub NewArticle()
        ' Sales are posted to account 3000 and VAT to 2700, the accounts checked in the journal
        ' tests.
        Dim v As New Vat With {.Name = "Mva 25", .Percentage = 25, .SalesAccount = 3000, .AccountSale = 2700}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare 100", .NetPrice = 100}
        a.PostingGroup.ID = pg.ID
        a.Save()
    End Sub

    ''' <summary>
    ''' Builds an invoice-type order of Count × article 100 in the group, adds one cash payment per
    ''' tuple and saves it.
    ''' </summary>
    Private Shared Function Sale(ByVal g As DaysTakingGroup, ByVal Count As Decimal, ByVal ParamArray Payments As Tuple(Of CashPayment.CashPaymentTypeEnum, Decimal)()) As Order
        Dim o As New Order
        o.SetOrderType(OrderType.Invoice)
        o.DaysTakingGroup.ID = g.ID
        o.AddOrderLine("100", Count)
        For Each p In Payments
            o.CashPayments.Add(New CashPayment(p.Item1, p.Item2, o))
        Next
        o.Save()
        Return o
    End Function

    ''' <summary>
    ''' Takes the type as an Integer so tests can also pass a raw value such as 0, converted to the
    ''' payment enum.
    ''' </summary>
    Private Shared Function Pay(ByVal Type As Integer, ByVal Amount As Decimal) As Tuple(Of CashPayment.CashPaymentTypeEnum, Decimal)
        Return Tuple.Create(CType(Type, CashPayment.CashPaymentTypeEnum), Amount)
    End Function

    Private Shared Sub NewDatabase()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        ' Som programmets første start: oppsettet får sin rad.
        Call New Setup().Save()
        NewArticle()
    End Sub

    <Fact>
    Public Sub A_days_taking_totals_the_sales_and_payments_of_the_day_and_closes_once()
        NewDatabase()
        Dim g = NewGroup(1000)
        ' Sales: 2 × 125 = 250 in cash, 1 × 125 with type 0, and 2 × 125 split into 50 cash and
        ' 200 gift card, 625 in all.
        Sale(g, 2, Pay(CashPayment.CashPaymentTypeEnum.Cash, 250))
        Sale(g, 1, Pay(0, 125))
        Sale(g, 2, Pay(CashPayment.CashPaymentTypeEnum.Cash, 50), Pay(CashPayment.CashPaymentTypeEnum.GiftCard, 200))
        Dim w As New CashWithdrawal With {.Amount = 80, .Description = "Blomster"}
        w.DaysTakingGroup.ID = g.ID
        w.Save()

        Dim d As New DaysTaking(g)
        d.Calculate()
        Assert.Equal(3, d.Orders.Count)
        Assert.Equal(625D, d.SalesAmount)
        ' Cash is 250 + 50 = 300; type 0 counts as card, 125; the gift card is other payment, 200;
        ' the three add up to the 625 sold.
        Assert.Equal(300D, d.CorrectSalesCash)
        Assert.Equal(125D, d.CardSales)
        Assert.Equal(200D, d.OtherPayments)
        Assert.Equal(d.SalesAmount, d.CorrectSalesCash + d.CardSales + d.OtherPayments)
        Assert.Equal(125D, d.SumLineAmounts)
        ' New balance = opening 1000 + cash 300 − withdrawal 80 = 1220.
        Assert.Equal(1000D + 300D - 80D, d.CalculatedNewBalance)

        d.CountedCash = 1210
        ' Difference is counted minus calculated: 1210 − 1220 = −10.
        Assert.Equal(-10D, d.Difference)
        Dim s As New Setup
        Assert.True(d.Close(s))
        Assert.True(d.CashSpecificationNo > 0)
        Assert.Equal(0, d.AccountingJournalNo)
        ' Closing gives a cash specification number, leaves the accounting journal at 0, and sets
        ' the group's balance to the counted 1210, not the calculated 1220.
        Assert.Equal(1210D, New DaysTakingGroup(g.ID).CashBalance)

        ' Ordrene og uttaket er nå i oppgjøret; et nytt oppgjør for gruppen er tomt.
        Dim read As New DaysTaking(d.ID)
        Assert.Equal(3, read.Orders.Count)
        Assert.Single(read.CashWithDrawals)
        Assert.Equal(-10D, read.Difference)
        Assert.Empty(New DaysTaking(New DaysTakingGroup(g.ID)).Orders)

        ' Et avsluttet oppgjør kan ikke avsluttes på nytt.
        Dim no = read.CashSpecificationNo
        Assert.False(read.Close(s))
        ' The refused second Close leaves the stored specification number as it was.
        Assert.Equal(no, New DaysTaking(d.ID).CashSpecificationNo)
    End Sub

    <Fact>
    Public Sub A_days_taking_waits_for_approval_when_setup_asks_for_it()
        NewDatabase()
        Dim s As New Setup
        s.ApproveDaystakings = True
        s.Save()
        Dim g = NewGroup(0)
        Sale(g, 1, Pay(CashPayment.CashPaymentTypeEnum.Cash, 125))
        ' UseCalculatedValues lets Close take the calculated cash, 0 + 125, as counted.
        Dim d As New DaysTaking(g) With {.UseCalculatedValues = True}
        Assert.True(d.Close(New Setup))
        Assert.Equal(DaysTaking.AwaitingApproval, New DaysTaking(d.ID).AccountingJournalNo)
        Assert.Equal(125D, New DaysTaking(d.ID).CountedCash)
        ' The filter's -1337 is the AwaitingApproval value read back on the line above.
        Assert.Single(New SmartList(Of DaysTaking)("CashSpecificationNo>0 and AccountingJournalNo=-1337"))
    End Sub

    <Fact>
    Public Sub The_cash_journal_of_a_period_adds_up_and_a_copy_gives_the_same_vouchers()
        NewDatabase()
        Dim s As New Setup
        s.CashAccount = 1900
        s.StandardAccountingBankAccount = 1920
        s.DaysTakingDifferenceAccount = 7790
        s.Save()
        Dim g = NewGroup(500)
        Sale(g, 2, Pay(CashPayment.CashPaymentTypeEnum.Cash, 250))
        Sale(g, 1, Pay(0, 125))
        ' Opening 500 + cash 250 = 750 calculated, 760 counted: a difference of +10.
        Dim d As New DaysTaking(g) With {.CountedCash = 760, .SumLineAmounts = 125}
        d.Close(New Setup)

        Dim j As New PrintCashJournal
        j.CalculateVouchers(Now.Date.AddDays(-1), Now.Date, False)
        Assert.True(j.JournalNo > 0)
        ' The vouchers balance: −300 sales (3 × 100 net), −75 VAT (25 %), +260 cash (250 + the 10
        ' difference), +125 bank for the card and −10 difference give 0.
        Assert.Equal(0D, j.Vouchers.Sum(Function(l) l.Amount))
        Assert.Equal(-300D, j.Vouchers.Where(Function(l) l.Account = 3000).Sum(Function(l) l.Amount))
        Assert.Equal(-75D, j.Vouchers.Where(Function(l) l.Account = 2700).Sum(Function(l) l.Amount))
        Assert.Equal(250D + 10D, j.Vouchers.Where(Function(l) l.Account = 1900).Sum(Function(l) l.Amount))
        Assert.Equal(125D, j.Vouchers.Where(Function(l) l.Account = 1920).Sum(Function(l) l.Amount))
        Assert.Equal(-10D, j.Vouchers.Where(Function(l) l.Account = 7790).Sum(Function(l) l.Amount))

        ' Perioden er journalført; kopien med journalnummeret gir de samme bilagene.
        Dim again As New PrintCashJournal
        again.CalculateVouchers(Now.Date.AddDays(-1), Now.Date, False)
        ' A period already journalised gives no new journal number on a second run; a copy is
        ' asked for by the first journal number instead.
        Assert.Equal(0, again.JournalNo)
        Dim copy As New PrintCashJournal
        copy.CalculateVouchers(j.JournalNo, False)
        Assert.Equal(j.Vouchers.Debit, copy.Vouchers.Debit)
        Assert.Equal(j.Vouchers.Count, copy.Vouchers.Count)
    End Sub

    ''' <summary>
    ''' Makes a customer and an order template of Count × article 100, invoices it through
    ''' PrintInvoice and reloads the order so InvoiceNo is read back.
    ''' </summary>
    Private Shared Function Invoiced(ByVal Count As Decimal) As Order
        Dim c As New Customer With {.Name = "Kunde AS"}
        c.Save()
        Dim o As New Order
        o.SetOrderType(OrderType.OrderTemplate)
        o.Customer.ID = c.ID
        o.AddOrderLine("100", Count)
        o.Save()
        Dim p As New PrintInvoice With {.Printer = "ingen-skriver"}
        p.MakeInvoices({o}, True)
        Return New Order(o.ID)
    End Function

    <Fact>
    Public Sub The_invoice_journal_debits_the_customer_and_credits_sales_and_vat()
        NewDatabase()
        Dim o = Invoiced(4)
        Assert.True(o.InvoiceNo > 0)
        Dim j As New PrintInvoiceJournal
        j.CalculateVouchers(Now.Date, Now.Date, True)
        Assert.True(j.JournalNo > 0)
        Assert.Single(j.Invoices)
        Assert.Equal(0D, j.Vouchers.Sum(Function(l) l.Amount))
        ' 4 × 125 = 500 is debited to the customer and 4 × 100 = 400 credited to sales; since the
        ' sum is 0, the remaining 100 is credited on other lines.
        Assert.Equal(500D, j.Vouchers.Debit)
        Assert.Equal(-400D, j.Vouchers.Where(Function(l) l.Account = 3000).Sum(Function(l) l.Amount))
    End Sub

    <Fact>
    Public Sub An_ocr_payment_with_the_invoices_KID_settles_it_once()
        NewDatabase()
        Dim o = Invoiced(2)
        Dim kid = OcrPayment.MakeKid(o.InvoiceNo)
        ' The KID still decodes when padded with zeros to 25 characters.
        Assert.Equal(o.InvoiceNo, OcrPayment.InvoiceNoFromKid(kid.PadLeft(25, "0"c)))
        ' Feil kontrollsiffer gir ingen faktura.
        Assert.Equal(0, OcrPayment.InvoiceNoFromKid(kid.Substring(0, kid.Length - 1) & ((CInt(kid.Last.ToString) + 1) Mod 10)))

        Dim part As New OcrPayment(kid, 100, Now.Date)
        ' The invoice is 2 × 125 = 250; paying 100 leaves 150 and marks it partly paid.
        Assert.Equal(250D, part.InvoiceAmount)
        Assert.Equal(150D, part.RemainingAmount)
        Assert.Equal(InvoiceState.PartlyPaid, New Invoice(part.Invoice.ID).State)
        ' Samme linje lest på nytt føres ikke to ganger.
        Dim same As New OcrPayment(kid, 100, Now.Date)
        Assert.Equal(150D, same.RemainingAmount)
        Dim rest As New OcrPayment(kid, 150, Now.Date.AddDays(1))
        ' The 150 on the next day is a new line and settles the rest.
        Assert.Equal(0D, rest.RemainingAmount)
        Assert.Equal(InvoiceState.Paid, New Invoice(part.Invoice.ID).State)

        ' A KID built for invoice 999, which does not exist here, matches no orders.
        Dim unknown As New OcrPayment(OcrPayment.MakeKid(999), 10, Now.Date)
        Assert.Equal(0, unknown.NoOfOrders)
    End Sub
End Class
