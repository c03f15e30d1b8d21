Imports PELLANOR
Imports PCKBO

''' <summary>
''' Salg i kassen til betalingsbildet og det som leser dem: gavekort med serienumre i gavekortlisten
''' og som betaling, tilgodelapp i tilgodelapplisten og brukt to ganger, kortsalgets kvittering fra
''' Connect2T-terminalen (stubs/Connect2TTerminal), og plukk og miks uten spørsmål om pris.
''' </summary>
Partial Public Class TillTests

    ''' <summary>Svarer texts i rekkefølge i de neste dialogene av typen (NumInput, TouchInput).</summary>
    Private Shared Sub Answer(Of TForm As Form)(ParamArray texts As String())
        ' Forms already answered are remembered, so a dialog still visible while it closes is not
        ' answered twice, and the count picks the next text: the first form gets texts(0), the
        ' second texts(1).
        Dim answered As New List(Of Form)
        ' The database name is captured so that a timer left over from this test stops once a
        ' later test has made its own database, instead of answering that test's dialogs.
        Dim test = Database.CurrentDatabase
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' The timer disposes itself once every text has been used; with no
                               ' texts at all it stops on its first tick without answering
                               ' anything.
                               If Database.CurrentDatabase <> test OrElse answered.Count = texts.Length Then t.Dispose() : Return
                               ' Each tick answers at most one form, the first visible TForm not
                               ' yet answered; the form needs controls named Answer and OK_Button
                               ' or the lookup throws.
                               Dim f = OpenForms().OfType(Of TForm).FirstOrDefault(Function(x) x.Visible AndAlso Not answered.Contains(x))
                               If f Is Nothing Then Return
                               answered.Add(f)
                               f.Controls("Answer").Text = texts(answered.Count - 1)
                               CType(f.Controls("OK_Button"), Button).PerformClick()
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Betal i kassen, og knappene i betalingsbildet i rekkefølge.</summary>
    Private Shared Sub Pay(ByVal till As GaldeRel.orderform, ParamArray buttons As String())
        ' The button presses are registered before Button7 is clicked because they have to run
        ' while the payment form is up; they are clicked in the order given.
        WhenShown(Of GaldeRel.CashOrderPaymentForm)(Sub(p)
                                                       For Each b In buttons
                                                           Find(Of Button)(p, b).PerformClick()
                                                       Next
                                                   End Sub)
        Find(Of Button)(till, "Button7").PerformClick()
        Pump()
    End Sub

    <Fact>
    Public Sub Two_gift_cards_are_sold_with_serial_numbers_listed_with_their_balance_and_paid_with()
        FillDatabase()
        ' The gift card article takes serial numbers and reuses the posting group of article 100,
        ' so it carries the 25 % VAT set up by FillDatabase.
        Dim gk As New Article With {.ArticleNo = "GK", .Name = "Gavekort", .SerialNumbers = Article.SerialNumbersEnum.UseSerialNumbers}
        gk.PostingGroup.ID = New Article("100").PostingGroup.ID
        gk.Save()
        ' ResetShared is called after the save and before the till opens, with ShowGiftAmount on
        ' for the gift card summary read in the second sale.
        Call New Setup With {.GiftCardArticleID = gk.ID, .ShowGiftAmount = True}.Save()
        Setup.ResetShared()
        Using till = OpenTill()
            ' Prisen 500 og gavekortet 7001 som betaling; serienumrene ett for hvert kort.
            Answer(Of Touch.NumInput)("500", "7001")
            Answer(Of Touch.TouchInput)("7001", "7002")
            Scan(till, "GK")
            ' Scanning *2 sets the count of the active gift card line to 2, giving one line with
            ' two serial numbers, each taken from the TouchInput answers.
            Scan(till, "*2")
            Assert.Equal({"7001", "7002"}, till.mOrder.OrderLines.Single.SerialNumbers.Select(Function(sn) sn.SerialNumber))
            Pay(till, "Button10")
            Assert.Equal(0, till.mOrder.OrderLines.Count)

            Scan(till, "100")
            Dim rows As String() = Nothing
            ' The summary handler is registered before the sale that shows it; it copies every
            ' label text and closes the form so payment can go on.
            WhenShown(Of PCKGiftCardSummaryForm)(Sub(g)
                                                     rows = g.Controls.OfType(Of Label).Select(Function(l) l.Text).ToArray
                                                     g.Close()
                                                 End Sub)
            Pay(till, "Button2", "Button10")
            Assert.Equal(0, till.mOrder.OrderLines.Count)
            ' The first two labels are skipped; the rest pair captions with amounts: 500 loaded, 0
            ' used before, 125 (article 100 with 25 % VAT) used now, 375 left.
            Assert.Equal({"Opprinnelig beløp", (500D).ToString("n"), "Brukt tidligere", (0D).ToString("n"), "Brukt nå", (125D).ToString("n"), "Saldo etter", (375D).ToString("n")}, rows.Skip(2))
        End Using
        Using f As New GaldeRel.GiftCardsForm
            f.Show()
            Find(Of Button)(f, "Button1").PerformClick()
            ' Rows are sorted by serial number so the assertions do not depend on the grid's own
            ' order.
            Dim rows = Find(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).OrderBy(Function(r) CStr(r.Cells("SerialNo").FormattedValue)).ToList
            Assert.Equal({"7001", "7002"}, rows.Select(Function(r) CStr(r.Cells("SerialNo").FormattedValue)))
            Assert.Equal({375D, 500D}, rows.Select(Function(r) CDec(r.Cells("Remainder").Value)))
            ' The total label is the sum of both remainders, 375 + 500 = 875.
            Assert.Equal((875D).ToString("n"), Find(Of Label)(f, "Label3").Text)
        End Using
    End Sub

    <Fact>
    Public Sub A_credit_note_made_at_the_till_is_listed_and_a_second_use_names_the_date_of_the_first()
        FillDatabase()
        Call New Setup With {.ShowReturnAmount = True}.Save()
        Using till = OpenTill()
            Scan(till, "100")
            ' A count of -1 makes the sale -125; paying it with Button4 leaves a credit note whose
            ' id is then read from mLastOrderSpecId.
            Scan(till, "* -1")
            Pay(till, "Button4")
            Dim note = Field(Of Integer)(till, "mLastOrderSpecId")
            Using f As New GaldeRel.CreditNotesForm
                f.Show()
                Find(Of Button)(f, "Button1").PerformClick()
                Assert.Equal(note, CType(Find(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).Single.DataBoundItem, Order).ID)
                ' The list total is that single credit note's amount, -125.
                Assert.Equal((-125D).ToString("n"), Find(Of Label)(f, "Label3").Text)
            End Using

            ' Two answers are queued, the credit note id for each of the two later sales that pay
            ' with it.
            Answer(Of Touch.NumInput)(CStr(note), CStr(note))
            Scan(till, "100")
            Pay(till, "Button4", "Button10")
            Dim first = Field(Of Integer)(till, "mLastOrderSpecId")
            ' The first use is recorded on the new order's single cash payment, with a
            ' CreditNoteID equal to the note.
            Assert.Equal(note, New Order(first).CashPayments.Single.CreditNoteID)

            Dim message As String = Nothing
            ' The message box is captured before the second use; its text, gathered from the form
            ' and all its child controls, must name the first order and today's date in the
            ' current culture's short format.
            WhenShown(Of Touch.MessageBox)(Sub(m)
                                               message = AllText(m)
                                               m.Close()
                                           End Sub)
            Scan(till, "100")
            Pay(till, "Button4", "Button12")
            Assert.Contains(String.Format("ordre nr. {0} ({1:d})", first, Date.Today), message)
        End Using
    End Sub

    <Fact>
    Public Sub A_card_sale_at_the_till_has_the_terminals_reference_on_its_slip()
        FillDatabase()
        Dim id As Integer, job As String = Nothing
        ' The test terminal listens on a local port that the card terminal setup points at, and it
        ' stays open until the sale inside PrintJob is done.
        Using t As New Connect2TTerminal.Terminal()
            Call New Setup With {.ITUInUse = True, .ItuDriver = ITUForm.ItuDriverEnun.PAX, .ItuProtocol = ITUForm.ProtocolEnum.Connect2T, .ITUComPort = "127.0.0.1:" & t.Port, .CashPrinter = "Fil"}.Save()
            ' The shared ITUForm is created only after the terminal setup has been saved.
            GaldeRel.Navigation.SharedItuForm = New ITUForm
            job = PrintJob(Sub()
                               Using till = OpenTill()
                                   Scan(till, "100")
                                   Pay(till, "Button3", "Button10")
                                   ' The order id is kept outside the till's Using block so the
                                   ' saved order can be read after the till and terminal are
                                   ' disposed.
                                   id = Field(Of Integer)(till, "mLastOrderSpecId")
                               End Using
                           End Sub, "%!PS")
        End Using
        Dim card = New Order(id).CashPayments.Single
        Assert.False(String.IsNullOrEmpty(card.IntRef))
        ' Kvitteringen fra kasseskriveren har terminalens kvittering med referansen.
        Assert.Contains("Ref " & card.IntRef, PageText(job))
    End Sub

    <Fact>
    Public Sub Mix_and_match_gives_its_discount_line_without_asking_a_price()
        FillDatabase()
        ' Unlike the mix-and-match test in TillTests, RABATT is saved without DoNotAskForPrice, so
        ' this test shows the discount line comes without that flag.
        Dim rabatt As New Article With {.ArticleNo = "RABATT", .Name = "Rabatt"}
        rabatt.PostingGroup.ID = New Article("100").PostingGroup.ID
        rabatt.Save()
        ' Two of article 100 for a fixed 200, with the discount line booked on RABATT.
        Dim c As New ComboDiscount With {.Name = "2 for 200", .Count = 2, .DiscountType = DiscountTypeEnum.FixedPrice, .Amount = 200D, .Priority = 1}
        c.Article.ID = rabatt.ID
        c.ComboDiscountLines.AddNew().Article.ID = New Article("100").ID
        c.Save()
        Using till = OpenTill()
            ' Hvert spørsmål om pris telles og lukkes.
            Dim asked = 0
            ' Any visible NumInput is counted and closed every 50 ms, so a price prompt would be
            ' recorded instead of blocking the scan.
            Dim closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub()
                                        ' ToList copies the forms before closing them, since
                                        ' closing changes the open form list being enumerated.
                                        For Each n In OpenForms().OfType(Of Touch.NumInput).Where(Function(x) x.Visible).ToList
                                            asked += 1
                                            n.Close()
                                        Next
                                    End Sub
            closer.Start()
            Try
                Scan(till, "100")
                Scan(till, "100")
            Finally
                ' Disposing in Finally stops the timer even when a scan throws, so it cannot close
                ' dialogs of later tests.
                closer.Dispose()
            End Try
            Assert.Equal(0, asked)
            ' 2 × 125 for 200: rabattlinjen er -50.
            Assert.Equal(-50D, till.mOrder.OrderLines.Single(Function(l) l.ArticleNo = "RABATT").Amount)
            Assert.Equal(200D, till.mOrder.Amount)
        End Using
    End Sub
End Class
