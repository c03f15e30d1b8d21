Imports System.Reflection
Imports PELLANOR
Imports PCKBO

''' <summary>
''' Kassens betalingsbilde (CashOrderPaymentForm), åpnet direkte på en ordre i en ny database:
''' kontant med vekslepenger og avrunding, kort gjennom Navigation.SharedItuForm mot Connect2T-
''' terminalen (stubs/Connect2TTerminal, godkjent og avvist), annullering, og tilgodelapp.
''' </summary>
Public Class PaymentTests

    ''' <summary>
    ''' Every test in this class starts here. It gets a fresh database and seeds a 25 percent VAT
    ''' rate, a posting group that points at it, and articles "100" and "101" in that group, so
    ''' later lookups such as the single posting group always find exactly one.
    ''' </summary>
    Private Shared Sub NewDatabase()
        TestDatabase.NewDatabase()
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup
        ' Articles get their VAT through this group. At 25 percent, article 101's net 79.79
        ' becomes 79.79 × 1.25 = 99.7375, which shows as 99.74.
        pg.Vat1.ID = v.ID
        pg.Save()
        ' 100 gir 125 kr med mva, 101 gir 99,74 kr.
        For Each a In {New Article With {.ArticleNo = "100", .Name = "Vare", .NetPrice = 100}, New Article With {.ArticleNo = "101", .Name = "Skjev", .NetPrice = 79.79D}}
            a.PostingGroup.ID = pg.ID
            a.Save()
        Next
    End Sub

    ''' <summary>
    ''' The order is built in memory and is not saved. The count may be negative, as the credit note
    ''' test does with -1.
    ''' </summary>
    Private Shared Function NewOrder(ByVal ArticleNo As String, ByVal Count As Decimal) As Order
        Dim o As New Order
        o.AddOrderLine(ArticleNo, Count)
        Return o
    End Function

    ''' <summary>
    ''' Drives a non-public instance method of the form by name through reflection, so a test can
    ''' reach payment logic that has no button. An unknown name makes GetMethod return Nothing and
    ''' Invoke then fails. An overloaded name throws AmbiguousMatchException. Exceptions inside the
    ''' method come back wrapped in TargetInvocationException.
    ''' </summary>
    Private Shared Sub [Call](ByVal f As Form, ByVal name As String, ParamArray args As Object())
        f.GetType.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Sub

    ''' <summary>
    ''' The form is shown modelessly and pumped once, so its load and shown handlers have run before
    ''' the test reads or clicks its controls. The third constructor argument is left as Nothing.
    ''' </summary>
    Private Shared Function Open(ByVal o As Order) As GaldeRel.CashOrderPaymentForm
        Dim f As New GaldeRel.CashOrderPaymentForm(o, New Setup, Nothing)
        f.Show()
        Pump()
        Return f
    End Function

    ''' <summary>Oppsettet for Connect2T-terminalen på stand-in-terminalens port.</summary>
    Private Shared Function Terminal() As Connect2TTerminal.Terminal
        ' The terminal object is created first because its port goes into the saved setup as a
        ' local address. A new ITUForm then replaces whatever an earlier test left in the shared
        ' slot that card payments go through. The caller owns the returned terminal and disposes
        ' it with Using.
        Dim t As New Connect2TTerminal.Terminal()
        Dim s As New Setup
        s.ITUInUse = True
        s.ItuDriver = ITUForm.ItuDriverEnun.PAX
        s.ItuProtocol = ITUForm.ProtocolEnum.Connect2T
        s.ITUComPort = "127.0.0.1:" & t.Port
        s.Save()
        GaldeRel.Navigation.SharedItuForm = New ITUForm
        Return t
    End Function

    <Fact>
    Public Sub A_cash_sale_gives_change_and_the_payments_add_up_to_the_order()
        NewDatabase()
        ' Two of article 100 make an order of 2 × 125 = 250.
        Dim o = NewOrder("100", 2)
        Using f = Open(o)
            ' A 500 note on a 250 order gives 500 − 250 = 250 back, shown in Label5 under the
            ' "Tilbake" caption.
            Find(Of Button)(f, "Button6").PerformClick()          ' 500-lapp
            Assert.Equal("Tilbake", Find(Of Label)(f, "Label4").Text)
            ' The expected text is formatted with "n" in the current culture, the same way the
            ' form shows amounts, so the test does not depend on the decimal separator.
            Assert.Equal((250D).ToString("n"), Find(Of Label)(f, "Label5").Text)
            Find(Of Button)(f, "Button10").PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        ' The change is kept as a negative payment after the note, in that order, so the payments
        ' net to the order amount.
        Assert.Equal({500D, -250D}, o.CashPayments.Select(Function(cp) cp.Amount).ToArray)
        ' The order is saved as a normal sale and reloaded by ID, so the final check is on what
        ' was stored rather than on the in-memory list.
        o.SetOrderType(OrderType.Normal)
        o.Save()
        Assert.Equal(250D, New Order(o.ID).CashPayments.Sum(Function(cp) cp.Amount))
    End Sub

    <Fact>
    Public Sub The_rest_in_cash_is_rounded_to_half_kroner_and_the_rounding_is_a_payment()
        NewDatabase()
        Dim o = NewOrder("101", 1)
        ' Here the net price gives an amount that is not a whole half krone.
        Assert.Equal(99.74D, o.Amount)
        Using f = Open(o)
            ' The rest to pay is rounded down to the half krone below, so 99.74 shows as 99.50.
            Assert.Equal((99.5D).ToString("n"), Find(Of Label)(f, "Label5").Text)
            Find(Of Button)(f, "Button10").PerformClick()
        End Using
        ' Finishing creates two payments, type -1 first and then type -9.
        Assert.Equal({-1, -9}, o.CashPayments.Select(Function(cp) cp.CashPaymentType).ToArray)
        ' The second payment holds the difference, 99.74 − 99.50 = 0.24, so the two payments
        ' together still equal the order amount.
        Assert.Equal({99.5D, 0.24D}, o.CashPayments.Select(Function(cp) cp.Amount).ToArray)
        Assert.Equal("Avrunding", o.CashPayments(1).Name)
    End Sub

    <Fact>
    Public Sub Change_is_not_given_from_a_card_payment()
        NewDatabase()
        Dim o = NewOrder("100", 1)
        Using t = Terminal()
            Using f = Open(o)
                ' 200 is entered on an order of 125, and the card button charges the whole entered
                ' amount.
                Find(Of TextBox)(f, "TextBox1").Text = "200"
                Find(Of Button)(f, "Button3").PerformClick()
                Assert.Equal(200D, o.CashPayments.Single.Amount)
                ' Finishing with a card overpayment brings up a message box. The handler is
                ' registered before the click so the box is closed and the click can return.
                WhenShown(Of Touch.MessageBox)(Sub(m) m.Close())
                Find(Of Button)(f, "Button10").PerformClick()
                ' Because the order is overpaid by card, the form refuses to close with OK and
                ' keeps the single card payment.
                Assert.NotEqual(DialogResult.OK, f.DialogResult)
                Assert.Single(o.CashPayments)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub A_mixed_payment_cash_then_card_through_the_terminal_is_approved()
        NewDatabase()
        Dim o = NewOrder("100", 2)
        Using t = Terminal()
            Using f = Open(o)
                ' 100 in cash on the 250 order leaves 250 − 100 = 150 in the text box. The card
                ' button then charges that amount at the terminal.
                Find(Of TextBox)(f, "TextBox1").Text = "100"
                Find(Of Button)(f, "Button1").PerformClick()
                Assert.Equal((150D).ToString("n"), Find(Of TextBox)(f, "TextBox1").Text)
                Find(Of Button)(f, "Button3").PerformClick()
                Find(Of Button)(f, "Button10").PerformClick()
                Assert.Equal(DialogResult.OK, f.DialogResult)
            End Using
        End Using
        ' Only the card payment has a non-negative type, because the cash payment is negative
        ' here, so Single finds exactly one payment.
        Dim card = o.CashPayments.Single(Function(cp) cp.CashPaymentType >= 0)
        Assert.Equal(150D, card.Amount)
        ' The terminal's reference is stored on the payment, and its approval text ends up in the
        ' receipt text.
        Assert.False(String.IsNullOrEmpty(card.IntRef))
        Assert.Contains("GODKJENT", o.RecieptText)
        Assert.Equal(250D, o.CashPayments.Sum(Function(cp) cp.Amount))
    End Sub

    <Fact>
    Public Sub A_card_payment_declined_at_the_terminal_leaves_the_order_unpaid()
        NewDatabase()
        Dim o = NewOrder("100", 2)
        Using t = Terminal()
            ' With a question set, the terminal asks for a yes/no answer that has to be given on
            ' the ITUForm.
            t.Question = "Godkjenne kjøpet?"
            Using f = Open(o)
                ' The answer buttons appear only after the terminal has sent its question. A 50 ms
                ' timer therefore polls the ITUForm's flow panels until a "Nei" button exists,
                ' then stops itself. The message-box closer is armed before the click because the
                ' declined purchase then shows one.
                WhenShown(Of ITUForm)(Sub(itu)
                                          Dim answer As New Timer With {.Interval = 50}
                                          AddHandler answer.Tick, Sub()
                                                                      Dim no = itu.Controls.OfType(Of FlowLayoutPanel).SelectMany(Function(p) p.Controls.OfType(Of Button)).FirstOrDefault(Function(b) b.Text = "Nei")
                                                                      If no Is Nothing Then Return
                                                                      answer.Stop()
                                                                      WhenShown(Of Touch.MessageBox)(Sub(m) m.Close())
                                                                      no.PerformClick()
                                                                  End Sub
                                          answer.Start()
                                      End Sub)
                Find(Of Button)(f, "Button3").PerformClick()
                ' After the decline, the shared form reports NotApproved, no payment is added, and
                ' the whole 250 is still to pay.
                Assert.Equal(ItuFormResultEnum.NotApproved, GaldeRel.Navigation.SharedItuForm.Result)
                Assert.Empty(o.CashPayments)
                Assert.Equal((250D).ToString("n"), Find(Of Label)(f, "Label5").Text)
                ' The form is set to Cancel because the order is left unpaid.
                f.DialogResult = DialogResult.Cancel
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub A_card_payment_removed_is_reversed_at_the_terminal()
        NewDatabase()
        Dim o = NewOrder("100", 1)
        Using t = Terminal()
            Using f = Open(o)
                ' A card payment of the whole 125 is made and approved first.
                Find(Of Button)(f, "Button3").PerformClick()
                Assert.Single(o.CashPayments)
                ' RemovePayment both deletes the payment and reverses it at the terminal, which
                ' the Successful result on the shared form confirms.
                [Call](f, "RemovePayment", o.CashPayments(0))
                Assert.Empty(o.CashPayments)
                Assert.Equal(ItuFormResultEnum.Successful, GaldeRel.Navigation.SharedItuForm.Result)
                ' Samme kjøp kan ikke reverseres to ganger.
                Find(Of Button)(f, "Button3").PerformClick()
                ' The second card payment is cancelled through the shared form, which is shown
                ' twice. It is the result of the second run that is checked.
                GaldeRel.Navigation.SharedItuForm.Operation = ItuFormOperationEnum.CancelOperation
                GaldeRel.Navigation.SharedItuForm.ShowDialog()
                GaldeRel.Navigation.SharedItuForm.ShowDialog()
                Assert.Equal(ItuFormResultEnum.NotApproved, GaldeRel.Navigation.SharedItuForm.Result)
                ' The remaining payment is dropped from the list before the form is cancelled, so
                ' nothing is left registered on the order.
                o.CashPayments.Clear()
                f.DialogResult = DialogResult.Cancel
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Without_a_terminal_driver_the_card_payment_is_not_made()
        NewDatabase()
        ' Card terminals are switched on but no driver or protocol is set.
        Dim s As New Setup
        s.ITUInUse = True
        s.Save()
        GaldeRel.Navigation.SharedItuForm = New ITUForm
        Dim o = NewOrder("100", 1)
        Using f = Open(o)
            WhenShown(Of Touch.MessageBox)(Sub(m) m.Close())
            Find(Of Button)(f, "Button3").PerformClick()
            ' With no driver, the terminal reports NoContact, a message box is shown and closed,
            ' and no payment is made.
            Assert.Equal(ItuFormResultEnum.NoContact, GaldeRel.Navigation.SharedItuForm.Result)
            Assert.Empty(o.CashPayments)
        End Using
    End Sub

    <Fact>
    Public Sub A_credit_note_pays_once_and_is_refused_the_second_time()
        NewDatabase()
        ' A count of -1 makes the credit note worth -125. It is flagged as a refund note and saved
        ' as a normal order so it can be found by its ID.
        Dim note = NewOrder("100", -1)
        note.RefundNote = True
        note.SetOrderType(OrderType.Normal)
        note.Save()

        Dim first = NewOrder("100", 2)
        Using f = Open(first)
            ' The note pays 125 of the 250 order, and the payment keeps the note's ID as
            ' CreditNoteID.
            [Call](f, "PayByCreditNote", CStr(note.ID))
            Assert.Equal(125D, first.CashPayments.Single.Amount)
            Assert.Equal(note.ID, first.CashPayments.Single.CreditNoteID)
            Find(Of Button)(f, "Button10").PerformClick()
        End Using
        ' The first order is stored with its payment, so the note counts as used.
        first.SetOrderType(OrderType.Normal)
        first.Save()

        Dim second = NewOrder("100", 2)
        Using f = Open(second)
            Dim shown As String = Nothing
            WhenShown(Of Touch.MessageBox)(Sub(m)
                                               shown = m.Text
                                               m.Close()
                                           End Sub)
            ' Using the same note a second time shows "Brukt tidligere" and adds no payment.
            [Call](f, "PayByCreditNote", CStr(note.ID))
            Assert.Equal("Brukt tidligere", shown)
            Assert.Empty(second.CashPayments)
        End Using
    End Sub
    <Fact>
    Public Sub A_central_gift_card_sold_then_used_for_part_of_a_sale_shows_its_rest()
        NewDatabase()
        ' The gift card calls below are made with the same licence number as this saved setup.
        ' Setup.ResetShared is called after saving it.
        Dim s As New Setup With {.LicenceNo = "1001", .CentralizedGiftCardId = 1}
        s.Save()
        Setup.ResetShared()
        ' A gift card server runs on a free local port. Its URL goes into the shared settings that
        ' the gift card client reads.
        Using service As New GiftCardService.GiftCardServer(FreePort())
            service.Start()
            PCKBO.Settings.Default("GiftCardServiceUrl") = service.Url
            Dim gc As New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard
            ' Selling card "777" for 500 returns 0 in Result.
            Assert.Equal(0, gc.Sale("1001", "777", 500, "kasse", "nøkkel").Result)
            Dim o = NewOrder("100", 2)
            Dim rows As String() = Nothing
            Using f = Open(o)
                Find(Of TextBox)(f, "TextBox1").Text = "200"
                ' The summary form's labels are captured before it is closed. The asserted rows
                ' start after the first two labels.
                WhenShown(Of PCKGiftCardSummaryForm)(Sub(g)
                                                         rows = g.Controls.OfType(Of Label).Select(Function(l) l.Text).ToArray
                                                         g.Close()
                                                     End Sub)
                ' 200 of the card pays part of the 250 order as one payment.
                [Call](f, "PayByGiftCard", "777", 200D)
                Assert.Equal(200D, o.CashPayments.Single.Amount)
            End Using
            ' Opprinnelig beløp = brukt tidligere + brukt nå + saldo etter.
            Assert.Equal({"Opprinnelig beløp", (500D).ToString("n"), "Brukt tidligere", (0D).ToString("n"), "Brukt nå", (200D).ToString("n"), "Saldo etter", (300D).ToString("n")}, rows.Skip(2))
            ' The server agrees: 500 − 200 = 300 left.
            Assert.Equal(300D, gc.CheckBalance("1001", "777", "kasse", "nøkkel").CurrentAmount)
            ' Et kort som ikke er solgt, gir ingen betaling.
            Using f = Open(NewOrder("100", 1))
                WhenShown(Of Touch.MessageBox)(Sub(m) m.Close())
                ' Card "999" was never sold. Its message box is closed and nothing else is
                ' checked.
                [Call](f, "PayByGiftCard", "999", 50D)
            End Using
        End Using
    End Sub
    <Fact>
    Public Sub A_cash_withdrawal_is_saved_and_its_slip_printed_on_the_receipt_printer()
        NewDatabase()
        Dim emp As New Employee With {.Name = "Kari Kasse"}
        emp.Save()
        ' CUPS-køen "Fil" (.ci/run) sender jobben til 127.0.0.1:9100, der testen tar imot den.
        Try
            ' PrintJob runs the action and gives back the print job as text, which the asserts
            ' then search.
            Dim job = PrintJob(Sub()
                                   ' The shared receipt printer is opened on the "Fil" queue.
                                   OposPrinter.Printer = New Microsoft.PointOfService.PosPrinter("Fil")
                                   Using f As New GaldeRel.OrderCashWithdrawal
                                       f.CashWithdrawal.Employee.ID = emp.ID
                                       f.CashWithdrawal.Amount = 300
                                       f.CashWithdrawal.Description = "Veksel til banken"
                                       f.Show()
                                       Pump()
                                       Find(Of Button)(f, "Button2").PerformClick()
                                       Assert.Equal(DialogResult.OK, f.DialogResult)
                                       Assert.True(f.CashWithdrawal.ID > 0)
                                   End Using
                               End Sub, "Uttak i kasse")
            Assert.Contains("Uttak i kasse", job)
            Assert.Contains("Gjelder:     Veksel til banken", job)
            Assert.Contains(OposPrinter.FeedCut, job)
        Finally
            ' The shared printer is cleared even when an assert fails, so no later test prints to
            ' it.
            OposPrinter.Printer = Nothing
        End Try
        ' The database holds exactly one withdrawal, and reloaded by its ID it has the amount 300.
        Assert.Equal(300D, New CashWithdrawal(New SmartList(Of CashWithdrawal)("").Single.ID).Amount)
    End Sub

    <Fact>
    Public Sub A_deposit_on_an_invoice_is_registered_and_its_receipt_printed()
        NewDatabase()
        Dim c As New Customer With {.Name = "Ola Kunde"}
        c.Save()
        ' The invoice is an order of 2 × 125 = 250, stored as an order template with invoice
        ' number 5001 for the customer.
        Dim inv = NewOrder("100", 2)
        inv.Customer.ID = c.ID
        inv.SetOrderType(OrderType.OrderTemplate)
        inv.SetInvoiceNo(5001)
        inv.Save()
        ' The "Fil" cash printer receives the deposit receipt, and the job is checked to start
        ' with "%!PS".
        Dim s As New Setup With {.CashPrinter = "Fil"}
        s.Save()
        Dim dep As New Deposit With {.InvoiceNo = 5001, .Amount = 250, .Kid = "50010"}
        Dim job = PrintJob(Sub()
                               dep.Customer.ID = c.ID
                               Assert.True(dep.IsValid)
                               Using f As New GaldeRel.DepositPaymentFormNew With {.Deposit = dep}
                                   f.Show()
                                   Pump()
                                   ' The deposit form opens with the full 250 to pay.
                                   Assert.Equal((250D).ToString("n"), Find(Of TextBox)(f, "TextBox1").Text)
                                   Find(Of TextBox)(f, "TextBox1").Text = "100"
                                   ' 100 in cash leaves 250 − 100 = 150. Button11 pays that rest,
                                   ' and Button10 finishes.
                                   Find(Of Button)(f, "Button1").PerformClick()
                                   Assert.Equal((150D).ToString("n"), Find(Of Label)(f, "Label5").Text)
                                   Find(Of Button)(f, "Button11").PerformClick()
                                   Find(Of Button)(f, "Button10").PerformClick()
                                   Assert.Equal(DialogResult.OK, f.DialogResult)
                               End Using
                           End Sub, "%!PS")
        Assert.StartsWith("%!PS", job)
        Dim saved As New Deposit(dep.ID)
        Assert.Equal("50010", saved.Kid)
        ' Two payments are stored, types -1 and -4, together 250. That is the whole invoice, so it
        ' has nothing unpaid and is Paid.
        Assert.Equal({-1, -4}, saved.Payments.Select(Function(p) p.DepositPaymentType).ToArray)
        Assert.Equal(250D, saved.Payments.Sum(Function(p) p.Amount))
        Dim invoice As New Invoice
        Assert.True(invoice.Fetch("InvoiceNo=5001"))
        Assert.Equal(0D, invoice.UnpaidAmount)
        Assert.Equal(InvoiceState.Paid, invoice.State)
    End Sub

    <Fact>
    Public Sub A_deposit_without_an_invoice_number_is_refused()
        NewDatabase()
        Using f As New GaldeRel.DepositForm
            ' The deposit has an amount but no invoice number.
            f.Deposit.Amount = 100
            f.Show()
            Pump()
            Dim shown = False
            WhenShown(Of Touch.MessageBox)(Sub(m)
                                               shown = True
                                               m.Close()
                                           End Sub)
            ' Saving is refused with a message box and the error "Fakturanummer mangler". The
            ' deposit is never saved, so its ID stays 0.
            Find(Of Button)(f, "Button2").PerformClick()
            Assert.True(shown)
            Assert.Equal("Fakturanummer mangler", f.Deposit.Error)
            Assert.False(f.Deposit.IsValid)
            Assert.Equal(0, f.Deposit.ID)
        End Using
    End Sub

    <Fact>
    Public Sub A_prepayment_is_sold_as_a_cash_sale_and_deducted_on_the_order()
        NewDatabase()
        ' The prepayment article has net price 0 and goes in the single posting group that
        ' NewDatabase made.
        Dim pp As New Article With {.ArticleNo = "FORSK", .Name = "Forskudd", .NetPrice = 0}
        pp.PostingGroup.ID = New SmartList(Of PostingGroup)("").Single.ID
        pp.Save()
        Dim s As New Setup With {.PrePaymentArticleID = pp.ID, .PrePaymentText = "Forskudd på"}
        s.Save()
        Dim o = NewOrder("100", 2)
        Using f As New GaldeRel.PrePaymentForm(o, New Setup, Nothing)
            f.Show()
            Pump()
            f.Controls.OfType(Of TextBox).Single.Text = "100"
            ' Betalingsbildet som forskuddet åpner (ikke et som står igjen fra en annen test).
            Dim before = OpenForms().OfType(Of GaldeRel.CashOrderPaymentForm).ToList
            ' Paying opens a payment form of its own. A 50 ms timer looks for a visible payment
            ' form that was not in the earlier list and finishes it with Button10, so the modal
            ' flow can return.
            Dim t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   Dim p = OpenForms().OfType(Of GaldeRel.CashOrderPaymentForm).FirstOrDefault(Function(x) x.Visible AndAlso Not before.Contains(x))
                                   If p Is Nothing Then Return
                                   t.Stop()
                                   Find(Of Button)(p, "Button10").PerformClick()
                               End Sub
            t.Start()
            f.Controls.OfType(Of Button).First(Function(b) b.Text = "Betal forskudd").PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        ' A prepayment of 100 adds a line of -100 to the order, so 250 − 100 = 150.
        Assert.Equal(150D, o.Amount)
        Assert.Equal(-100D, o.OrderLines.Last.GrossAmount)
        Dim sale As New Order
        ' The prepayment is sold as a separate normal order of 100 with one line described by the
        ' setup text, paid in full.
        Assert.True(sale.Fetch("OrderType=" & CInt(OrderType.Normal)))
        Assert.Equal(100D, sale.Amount)
        Assert.Equal("Forskudd på", sale.OrderLines.Single.Description)
        Assert.Equal(100D, sale.CashPayments.Sum(Function(cp) cp.Amount))
    End Sub

    <Fact>
    Public Sub The_balance_of_a_central_gift_card_shows_what_is_used_and_left()
        NewDatabase()
        Using service As New GiftCardService.GiftCardServer(FreePort())
            service.Start()
            PCKBO.Settings.Default("GiftCardServiceUrl") = service.Url
            Dim gc As New PCKBO.no.galderel.GaldeRelGiftCard.GaldeRelGiftCard
            gc.Sale("1001", "778", 500, "kasse", "nøkkel")
            gc.Use("1001", "778", 120, "kasse", "nøkkel")
            ' Sold for 500 and used for 120, so the form shows 120 after the "Brukt" label and 500
            ' − 120 = 380 after "Saldo".
            Using f As New PCKGiftCardDetailsForm(gc.CheckBalance("1001", "778", "kasse", "nøkkel"))
                Dim texts = f.Controls.OfType(Of Label).Select(Function(l) l.Text).ToList
                Assert.Equal((120D).ToString("n"), texts(texts.IndexOf("Brukt") + 1))
                Assert.Equal((380D).ToString("n"), texts(texts.IndexOf("Saldo") + 1))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Terminal_card_types_are_made_once_and_keep_their_account()
        NewDatabase()
        Using f As New GaldeRel.ITUCardsForm
            f.Show()
            Pump()
            ' Button4 creates the terminal card types in the grid's bound list.
            Find(Of Button)(f, "Button4").PerformClick()
            Dim grid = Find(Of DataGridView)(f, "DataGridView1")
            Dim cards = CType(grid.DataSource, SmartList(Of ITUCard))
            Dim visa = cards.Single(Function(c) c.BBSID = "1")
            ' The card type with BBSID "1" gets an account, and Button2 saves it.
            visa.Account = 1920
            visa.ShowOnCashSpesification = True
            Find(Of Button)(f, "Button2").PerformClick()
            ' Running Button4 again must not add duplicates, which is checked by every BBSID being
            ' distinct. The saved account 1920 must also survive.
            Find(Of Button)(f, "Button4").PerformClick()
            Assert.True(cards.Count > 1)
            Assert.Equal(cards.Count, cards.Select(Function(c) c.BBSID).Distinct.Count)
            Assert.Equal(1920, cards.Single(Function(c) c.BBSID = "1").Account)
        End Using
    End Sub

    <Fact>
    Public Sub The_drawer_opens_through_the_receipt_printer_and_without_a_code_there_is_no_drawer()
        NewDatabase()
        ' A fresh database has no cash printer or drawer code, so both calls return False.
        Assert.False(CashDrawer.Init())
        Assert.False(CashDrawer.OpenDrawer())
        ' The drawer code is saved as a hex string. Opening the drawer must send a job containing
        ' the expected escape bytes to the "Fil" printer.
        Dim s As New Setup With {.CashPrinter = "Fil", .OpenCashDrawerHexString = "1B700019FA"}
        s.Save()
        PrintJob(Sub()
                     Assert.True(CashDrawer.Init())
                     Assert.True(CashDrawer.OpenDrawer())
                 End Sub, Chr(27) & "p" & Chr(0))
        ' Opening the drawer through the printer gives no open or closed state.
        Assert.False(CashDrawer.ReportsOpenClosedState)
    End Sub
End Class
