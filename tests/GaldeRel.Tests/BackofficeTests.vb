Imports System.Data.SqlClient
Imports PELLANOR
Imports PCKBO

''' <summary>
''' Skjermbildene i administrasjonen bak lisensen, åpnet direkte: varemottak, bestillingsforslag,
''' levering av ordre og fakturering. Utskrift går til CUPS-køen som sender til 127.0.0.1:9100,
''' der testen lytter som skriver.
''' </summary>
Public Class BackofficeTests

    ''' <summary>Ny database med mva 25 % og varene 100 og 200 (pris 100, lagerstyrt).</summary>
    Private Shared Sub NewDatabase()
        ' Each test builds on a fresh database, so IDs, numbers and stock from other tests cannot
        ' carry over.
        TestDatabase.NewDatabase()
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup With {.VatTax = True}
        pg.Vat1.ID = v.ID
        pg.Save()
        For Each nr In {"100", "200"}
            ' Both article numbers are stock-controlled; the tests below read Stock and on-order
            ' counts of "100" and "200" by number.
            Dim a As New Article With {.ArticleNo = nr, .Name = "Vare " & nr, .NetPrice = 100, .StockControl = True}
            a.PostingGroup.ID = pg.ID
            a.Save()
        Next
    End Sub

    Private Shared Function NewCustomer() As Customer
        Dim c As New Customer With {.Name = "Kari Kunde", .AutoNewNo = True}
        c.Save()
        Return c
    End Function

    Private Shared Function NewEmployee() As Employee
        Dim e As New Employee With {.Name = "Ola"}
        e.Save()
        Return e
    End Function

    ''' <summary>
    ''' The first count goes on article 100 and every later count on 200, so (3, 2) gives 100×3 and
    ''' 200×2, and a third count would be a second line of 200; a customer ID of 0 is passed for the
    ''' invoice with no customer.
    ''' </summary>
    Private Shared Function NewOrder(ByVal Type As OrderType, ByVal CustomerID As Integer, ByVal ParamArray Lines As Decimal()) As Order
        Dim o As New Order
        o.SetOrderType(Type)
        o.Customer.ID = CustomerID
        For i = 0 To Lines.Length - 1
            o.AddOrderLine(If(i = 0, "100", "200"), Lines(i))
        Next
        o.Save()
        Return o
    End Function

    ''' <summary>
    ''' Each call saves a new supplier and a new employee, and lines follow the same rule as
    ''' NewOrder: first on 100, the rest on 200.
    ''' </summary>
    Private Shared Function NewPurchaseOrder(ByVal ParamArray Lines As Decimal()) As PurchaseOrder
        Dim s As New Supplier With {.Name = "Lev AS"}
        s.Save()
        Dim po As New PurchaseOrder
        po.Supplier.ID = s.ID
        po.Employee.ID = NewEmployee().ID
        For i = 0 To Lines.Length - 1
            po.AddOrderLine(New Article(If(i = 0, "100", "200")).ID, 0, 0, Lines(i))
        Next
        po.Save()
        Return po
    End Function

    ''' <summary>Tast i en tekstboks slik tastaturet gjør (alle KeyDown-behandlerne får tasten).</summary>
    Private Shared Sub Press(ByVal c As Control, ByVal key As Keys)
        ' OnKeyDown is protected, so it is called by reflection; this raises KeyDown to every
        ' handler attached to the control, as a real key would, without the control needing focus.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>
    ''' Skjemaer som bygges sammen med kassen (orderform), laget sent bundet så testfilen bygger uten dem.
    ''' </summary>
    Private Shared Function NewForm(ByVal Name As String) As Object
        ' The True argument makes a mistyped form name throw at once rather than returning Nothing
        ' and failing later in CreateInstance.
        Return Activator.CreateInstance(GetType(RecieveOrderForm).Assembly.GetType("GaldeRel." & Name, True))
    End Function

    ''' <summary>
    ''' Typing the order ID and pressing Enter makes the form load the purchase order; the returned
    ''' list is the grid's own data source, so edits to its items are what the receive button acts
    ''' on.
    ''' </summary>
    Private Shared Function OpenOrder(ByVal f As RecieveOrderForm, ByVal po As PurchaseOrder) As SmartList(Of PurchaseOrderLine)
        Dim t = Find(Of TextBox)(f, "TextBox1")
        t.Text = po.ID.ToString
        Press(t, Keys.Enter)
        Return CType(Find(Of DataGridView)(f, "DataGridView1").DataSource, SmartList(Of PurchaseOrderLine))
    End Function

    ''' <summary>
    ''' Ten ordered, four received at 50: stock becomes 4, purchase and average price are both 50
    ''' since nothing was in stock before, and 10 − 4 = 6 stay on order and left to receive.
    ''' </summary>
    <Fact>
    Public Sub Receiving_part_of_a_purchase_order_raises_stock_and_sets_the_cost()
        NewDatabase()
        Dim po = NewPurchaseOrder(10)
        Using f As New RecieveOrderForm
            f.Show()
            Pump()
            Dim lines = OpenOrder(f, po)
            Assert.Equal("Lev AS", Find(Of TextBox)(f, "TextBox5").Text)
            Assert.Equal(10D, lines(0).ToRecieveCount)
            lines(0).RecieveCount = 4
            lines(0).RecievePrice = 50
            Find(Of Button)(f, "Button1").PerformClick()
            ' The data source is fetched again after the click, and the same first line now shows
            ' 6 left to receive.
            Assert.Equal(6D, CType(Find(Of DataGridView)(f, "DataGridView1").DataSource, SmartList(Of PurchaseOrderLine))(0).ToRecieveCount)
        End Using
        Dim a As New Article("100")
        Assert.Equal(4D, a.Stock)
        Assert.Equal(50D, a.PurchasePrice)
        Assert.Equal(50D, a.AveragePurchasePrice)
        Assert.Equal(6D, a.PurchaseOrderCount)
        ' A part receipt leaves the purchase order open.
        Assert.False(New PurchaseOrder(po.ID).AllRecieved)
    End Sub

    ''' <summary>
    ''' All 3 are received first, so there is an earlier receipt for the print to draw on.
    ''' </summary>
    <Fact>
    Public Sub The_approved_receipt_is_printed_from_the_earlier_receipts()
        NewDatabase()
        Dim po = NewPurchaseOrder(3)
        Using f As New RecieveOrderForm
            f.Show()
            Pump()
            Dim lines = OpenOrder(f, po)
            lines(0).RecieveCount = 3
            lines(0).RecievePrice = 80
            Find(Of Button)(f, "Button1").PerformClick()
            Dim job = PrintJob(Sub()
                                   ' The date choice dialog is answered with its "(Alle)" button,
                                   ' which picks every earlier receipt instead of one date.
                                   WhenShown(Of GARSATOR.ButtonSelectForm(Of Date))(Sub(d) d.Controls.Find("FlowLayoutPanel1", True).Single.Controls.OfType(Of Button).First(Function(b) b.Text = "(Alle)").PerformClick())
                                   Find(Of Button)(f, "Button9").PerformClick()
                               End Sub)
            ' PrintJob returns what reached the printer, and a PostScript job begins with "%!PS".
            Assert.StartsWith("%!PS", job)
        End Using
    End Sub

    <Fact>
    Public Sub Receiving_more_than_ordered_asks_first_and_a_no_receives_nothing()
        NewDatabase()
        Dim po = NewPurchaseOrder(5)
        Using f As New RecieveOrderForm
            f.Show()
            Pump()
            Dim lines = OpenOrder(f, po)
            lines(0).RecieveCount = 7
            Dim shown As New List(Of String)
            ' The list collects each message box text; answering No to the over-receipt question
            ' must leave the stock at 0.
            AnswerMessageBoxes(shown, DialogResult.No)
            Find(Of Button)(f, "Button1").PerformClick()
            Assert.Equal({"Flere enn bestilt"}, shown)
            Assert.Equal(0D, New Article("100").Stock)

            ' The same list keeps collecting, and this time Yes lets the 7 through.
            AnswerMessageBoxes(shown, DialogResult.Yes)
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        ' Seven received against five ordered: stock 7, nothing left on order (0, not −2), and the
        ' order counts as fully received.
        Assert.Equal(7D, New Article("100").Stock)
        Assert.Equal(0D, New Article("100").PurchaseOrderCount)
        Assert.True(New PurchaseOrder(po.ID).AllRecieved)
    End Sub

    <Fact>
    Public Sub A_purchase_order_in_a_foreign_currency_is_received_at_the_orders_rate()
        NewDatabase()
        ' A rate of 11.5 per exchange unit 1 means one euro is 11.5 in local money.
        Dim eur As New Currency With {.Name = "Euro", .ISO = "EUR", .ExchangeRate = 11.5D, .ExchangeUnit = 1}
        eur.Save()
        Dim po = NewPurchaseOrder(2)
        ' The currency is set after the order was first saved, so it is saved a second time.
        po.Currency.ID = eur.ID
        po.Save()
        Using f As New RecieveOrderForm
            f.Show()
            Pump()
            Dim lines = OpenOrder(f, po)
            ' Opening the order makes the form select the order's currency in ComboBox3.
            Assert.Equal("EUR", CType(Find(Of ComboBox)(f, "ComboBox3").SelectedItem, Currency).ISO)
            lines(0).RecieveCount = 2
            ' The price is given in the order's currency: 10 × 11.5 / 1 = 115 is stored as
            ' PurchasePrice, while CurrencyPurchasePrice keeps the 10.
            lines(0).RecieveCurrencyPrice = 10
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        Dim a As New Article("100")
        Assert.Equal(2D, a.Stock)
        Assert.Equal(115D, a.PurchasePrice)
        Assert.Equal(10D, a.CurrencyPurchasePrice)
    End Sub

    <Fact>
    Public Sub The_proposal_from_sales_and_minimum_stock_gives_one_purchase_order_per_supplier()
        NewDatabase()
        Dim s As New Supplier With {.Name = "Lev AS"}
        s.Save()
        ' 100: selges på en ordre som ikke er fakturert (disponibelt -3); 200: minimum 5 i pakker på 4.
        Dim a As New Article("100")
        a.Supplier.ID = s.ID
        a.Save()
        Dim b As New Article("200") With {.MinimumStock = 5, .PurchaseCount = 4}
        b.Supplier.ID = s.ID
        b.Save()
        ' An order with 3 of article 100 that is not invoiced gives available stock 0 − 3 = −3, so
        ' 3 are proposed.
        NewOrder(OrderType.OrderTemplate, NewCustomer().ID, 3)
        Dim e = NewEmployee()
        Using f As New PurchaseOrderProposalsForm
            f.Show()
            Pump()
            ' The date sets how far ahead the proposal looks; Button5 builds the proposal list.
            Find(Of DateTimePicker)(f, "DateTimePicker1").Value = Now.AddDays(30)
            Find(Of Button)(f, "Button5").PerformClick()
            Dim lines = CType(Find(Of DataGridView)(f, "DataGridViewRemap1").DataSource, SmartList(Of PurchaseOrderProposal))
            ' Article 200 has 0 available against a minimum of 5 in packs of 4: one pack (4) stays
            ' under 5, so two packs, 8, are proposed; the strings are sorted so the grid's row
            ' order does not matter.
            Assert.Equal({"100:AvailableStockUnderZero:3", "200:AvailableStockUnderMinimim:8"},
                         lines.Select(Function(l) l.Article.ArticleNo & ":" & l.ProposalReason.ToString & ":" & l.SuggestedCount.ToString("0")).OrderBy(Function(x) x).ToArray)

            ' The employee dialog is answered with the button captioned with the name of the
            ' employee saved above.
            WhenShown(Of SelectEmployee)(Sub(d) d.Controls.OfType(Of Button).First(Function(x) x.Text = "Ola").PerformClick())
            Dim shown As New List(Of String)
            AnswerMessageBoxes(shown, DialogResult.OK)
            ' Button7 turns the proposals into purchase orders; afterwards the list is empty and a
            ' completion message has been shown.
            Find(Of Button)(f, "Button7").PerformClick()
            Assert.Equal({"Ferdig..."}, shown)
            Assert.Empty(lines)
        End Using
        ' Both articles share one supplier, so Single checks that exactly one purchase order was
        ' made, carrying both counts on order.
        Dim orders As New SmartList(Of PurchaseOrder)("SupplierID=" & s.ID)
        Assert.Equal(e.ID, orders.Single.Employee.ID)
        Assert.Equal(3D, New Article("100").PurchaseOrderCount)
        Assert.Equal(8D, New Article("200").PurchaseOrderCount)
    End Sub

    <Fact>
    Public Sub The_proposal_forecasts_from_the_sales_of_the_same_period_last_year()
        NewDatabase()
        ' Every article is switched to prognosis directly in SQL.
        Scalar("update Articles set UsePrognosis=1")
        Dim po = NewPurchaseOrder(4)
        po.OrderLines(0).RecieveCount = 4
        ' Receiving all 4 puts 4 in stock before the sale.
        po.Recieve()
        Dim sale = NewOrder(OrderType.Invoice, 0, 4)
        ' Moving the invoice date back a year, plus five days, puts the sale of 4 inside last
        ' year's part of the 30-day window; stock is now 4 − 4 = 0.
        Scalar("update Orders set InvoiceDate='" & Now.AddYears(-1).AddDays(5).ToString("yyyy-MM-dd") & "' where OrderID=" & sale.ID)
        Using f As New PurchaseOrderProposalsForm
            f.Show()
            Pump()
            Find(Of DateTimePicker)(f, "DateTimePicker1").Value = Now.AddDays(30)
            Find(Of Button)(f, "Button5").PerformClick()
            Dim lines = CType(Find(Of DataGridView)(f, "DataGridViewRemap1").DataSource, SmartList(Of PurchaseOrderProposal))
            Dim l = lines.Single
            Assert.Equal("100", l.Article.ArticleNo)
            Assert.Equal(0D, l.AvailableStock)
            Assert.Equal(PrognosisSourceEnum.SamePeriodLastYear, l.PrognosisSource)
            Assert.Equal(PurchaseOrderProposalReasonEnum.PrognosisUnderZero, l.ProposalReason)
            ' With 0 available and 4 sold in the same period last year, the prognosis drops below
            ' zero and 4 are proposed.
            Assert.Equal(4D, l.SuggestedCount)
        End Using
    End Sub

    <Fact>
    Public Sub Delivering_part_of_an_order_moves_the_delivered_counts_to_a_new_order()
        NewDatabase()
        Dim o = NewOrder(OrderType.OrderTemplate, NewCustomer().ID, 3, 2)
        Using f As New OrderDeliveryForm(New Order(o.ID))
            f.Show()
            Pump()
            ' DataBoundItem is typed Object, so DeliverCount and ToDeliverCount are reached
            ' late-bound.
            Dim rows = Find(Of DataGridView)(f, "DataGridViewRemap1").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.DataBoundItem).ToArray
            Assert.Equal(2, rows.Length)
            rows(0).DeliverCount = 1
            ' Three ordered and one delivering leaves 2 to deliver, worked out as soon as
            ' DeliverCount is set.
            Assert.Equal(2D, CDec(rows(0).ToDeliverCount))
            rows(1).DeliverCount = 2
            Find(Of Button)(f, "Button1").PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        ' OrderHistoryOrder ties the original order (OhId) to the order made for the delivered
        ' part (Delivered=1).
        Dim delivered = CInt(Scalar("select OrderId from OrderHistoryOrder where OhId=" & o.ID & " and Delivered=1"))
        Assert.NotEqual(o.ID, delivered)
        ' The delivered order gets 100×1 and 200×2; the original keeps only 100×2, since 200 was
        ' fully delivered.
        Assert.Equal({"100:1", "200:2"}, New Order(delivered).OrderLines.Select(Function(l) l.ArticleNo & ":" & l.Count.ToString("0")).OrderBy(Function(x) x).ToArray)
        Assert.Equal({"100:2"}, New Order(o.ID).OrderLines.Select(Function(l) l.ArticleNo & ":" & l.Count.ToString("0")).ToArray)
        Assert.Equal(2, CInt(Scalar("select count(*) from OrderHistory where OhId=" & o.ID)))
    End Sub

    <Fact>
    Public Sub A_delivered_return_line_goes_with_the_delivered_part_of_the_order()
        NewDatabase()
        ' The second line, −1 of article 200, is a return line.
        Dim o = NewOrder(OrderType.OrderTemplate, NewCustomer().ID, 3, -1)
        Using f As New OrderDeliveryForm(New Order(o.ID))
            f.Show()
            Pump()
            Dim rows = Find(Of DataGridView)(f, "DataGridViewRemap1").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.DataBoundItem).ToArray
            rows(0).DeliverCount = 1
            rows(1).DeliverCount = -1
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        Dim delivered = CInt(Scalar("select OrderId from OrderHistoryOrder where OhId=" & o.ID & " and Delivered=1"))
        ' The return goes with the delivered part as −1, and the original keeps only the 2 of 100
        ' not delivered.
        Assert.Equal({"100:1", "200:-1"}, New Order(delivered).OrderLines.Select(Function(l) l.ArticleNo & ":" & l.Count.ToString("0")).OrderBy(Function(x) x).ToArray)
        Assert.Equal({"100:2"}, New Order(o.ID).OrderLines.Select(Function(l) l.ArticleNo & ":" & l.Count.ToString("0")).ToArray)
    End Sub

    <Fact>
    Public Sub A_fully_delivered_order_cannot_be_delivered_again()
        NewDatabase()
        Dim o = NewOrder(OrderType.OrderTemplate, NewCustomer().ID, 2)
        Using f As New OrderDeliveryForm(New Order(o.ID))
            f.Show()
            Pump()
            ' All 2 are delivered, so the whole order goes over to a delivered history row.
            Find(Of DataGridView)(f, "DataGridViewRemap1").Rows(0).DataBoundItem.DeliverCount = 2
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        Assert.Equal(1, CInt(Scalar("select count(*) from OrderHistoryOrder where OrderId=" & o.ID & " and Delivered=1")))
        Dim shown As New List(Of String)
        ' The answer is registered before the form opens again, because the refusal is shown while
        ' it opens.
        AnswerMessageBoxes(shown, DialogResult.OK)
        Using f As New OrderDeliveryForm(New Order(o.ID))
            f.Show()
            Pump()
        End Using
        Assert.Equal({"Kan ikke levere to ganger"}, shown)
    End Sub

    <Fact>
    Public Sub PrintInvoiceForm_invoices_the_listed_orders_on_the_printer()
        NewDatabase()
        Dim c = NewCustomer()
        ' Only this order should be listed: held uses a template with CanBeInvoiced False and
        ' later has an invoice date five days ahead.
        Dim o = NewOrder(OrderType.OrderTemplate, c.ID, 2, 1)
        Dim t As New OrderTemplate With {.Name = "Ikke fakturer", .CanBeInvoiced = False}
        t.Save()
        Dim held = NewOrder(OrderType.OrderTemplate, c.ID, 1)
        held.OrderTemplate.ID = t.ID
        held.Save()
        Dim later = NewOrder(OrderType.OrderTemplate, c.ID, 1)
        later.InvoiceDate = Now.Date.AddDays(5)
        later.Save()
        Using f As New PrintInvoiceForm
            f.Show()
            Pump()
            Dim listed = CType(Find(Of DataGridView)(f, "DataGridView1").DataSource, SmartList(Of Order))
            Assert.Equal({o.ID}, listed.Select(Function(x) x.ID).ToArray)
            Dim job = PrintJob(Sub()
                                   Dim verified As Boolean
                                   ' The flag proves the verify dialog was shown before Button1
                                   ' there confirms the run.
                                   WhenShown(Of PrintInvoiceVerifyForm)(Sub(d)
                                                                            verified = True
                                                                            Find(Of Button)(d, "Button1").PerformClick()
                                                                        End Sub)
                                   ' No row is selected when Button1 is clicked, and the listed
                                   ' order is still invoiced and taken off the list.
                                   Find(Of DataGridView)(f, "DataGridView1").ClearSelection()
                                   Find(Of Button)(f, "Button1").PerformClick()
                                   Assert.True(verified)
                               End Sub)
            Assert.StartsWith("%!PS", job)
            Assert.Empty(listed)
        End Using
        Assert.True(New Order(o.ID).InvoiceNo > 0)
        Assert.Equal(0, New Order(later.ID).InvoiceNo)
        ' One SendingInvoice log row matches the single order invoiced.
        Assert.Equal(1, CInt(Scalar("select count(*) from Logs where LogType=" & CInt(LogTypeEnum.SendingInvoice))))
    End Sub

    <Fact>
    Public Sub CreditOrdersForm_checks_the_customers_organisation_numbers_and_deletes_an_order_with_a_log()
        NewDatabase()
        Dim ids As New List(Of Integer)
        ' Two customers with organisation numbers, one order each; the check below marks the first
        ' green and the second red.
        For Each nr In {"987654321", "923456789"}
            Dim c As New Customer With {.Name = "Firma " & nr, .CompanyNo = nr, .AutoNewNo = True}
            c.Save()
            ids.Add(NewOrder(OrderType.OrderTemplate, c.ID, 1).ID)
        Next
        Using s As New Brreg.Server(FreePort())
            s.Start()
            ' The GaldeRel assembly's settings are reached by reflection, and the BrReg address is
            ' pointed at the local server so the check talks to it.
            Dim settings = CType(GetType(RecieveOrderForm).Assembly.GetType("GaldeRel.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
            settings("GaldeRel_no_galderel_brreg_BrReg") = s.Url
            Using f As Form = NewForm("CreditOrdersForm")
                f.Show()
                Pump()
                Dim dgv = Find(Of DataGridView)(f, "DataGridView1")
                ' rowOf finds the row bound to an order ID, whatever order the grid shows the rows
                ' in.
                Dim rowOf = Function(id As Integer) dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.DataBoundItem, Order).ID = id)
                Dim shown As New List(Of String)
                AnswerMessageBoxes(shown, DialogResult.OK)
                Find(Of Button)(f, "Button9").PerformClick()
                Assert.Equal({"Sjekk ferdig"}, shown)
                Assert.Equal(Drawing.Color.Green, rowOf(ids(0)).Cells(0).Style.BackColor)
                Assert.Equal(Drawing.Color.Red, rowOf(ids(1)).Cells(0).Style.BackColor)

                rowOf(ids(1)).Selected = True
                ' Button11 acts on the selected red row, then Button1 asks "Slette varer?", which
                ' is answered Yes.
                Find(Of Button)(f, "Button11").PerformClick()
                AnswerMessageBoxes(shown, DialogResult.Yes)
                Find(Of Button)(f, "Button1").PerformClick()
                ' The list still holds "Sjekk ferdig" from the check, so the delete question is
                ' read from its end.
                Assert.Equal("Slette varer?", shown.Last)
            End Using
        End Using
        Assert.Equal(ids(0), New Order(ids(0)).ID)
        ' Loading the deleted order gives ID 0, while the kept order still loads with its own ID.
        Assert.Equal(0, New Order(ids(1)).ID)
        Assert.Equal(1, CInt(Scalar("select count(*) from Logs where LogType=" & CInt(LogTypeEnum.CreditOrderDelete) & " and ObjectID=" & ids(1))))
    End Sub

    <Fact>
    Public Sub ArticleNotInvoicedForm_lists_the_orders_not_invoiced_with_the_article_by_availability()
        NewDatabase()
        Dim c = NewCustomer()
        Dim counted = NewOrder(OrderType.OrderTemplate, c.ID, 1)
        Dim t As New OrderTemplate With {.Name = "Tilbud", .AffectsAvailability = False}
        t.Save()
        Dim offer = NewOrder(OrderType.OrderTemplate, c.ID, 2)
        offer.OrderTemplate.ID = t.ID
        offer.Save()
        Dim invoiced = NewOrder(OrderType.OrderTemplate, c.ID, 3)
        ' The invoice number is set in SQL so the order counts as invoiced without going through
        ' invoicing.
        Scalar("update Orders set InvoiceNo=7 where OrderID=" & invoiced.ID)
        Dim other As New Order
        other.SetOrderType(OrderType.OrderTemplate)
        other.Customer.ID = c.ID
        ' This order holds only article 200 and must not be listed for 100.
        other.AddOrderLine("200", 1)
        other.Save()
        Using f As Form = NewForm("ArticleNotInvoicedForm")
            ' The form's type is only known at run time, so ArticleID is set late-bound, before
            ' Show so loading uses it.
            CObj(f).ArticleID = New Article("100").ID
            f.Show()
            Pump()
            Dim ids = Function(name As String) Find(Of DataGridView)(f, name).Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, Order).ID).ToArray
            ' The order whose template affects availability lands in DataGridViewRemap1 and the
            ' offer in DataGridViewRemap3; the invoiced order and the one holding only article 200
            ' appear in neither.
            Assert.Equal({counted.ID}, ids("DataGridViewRemap1"))
            Assert.Equal({offer.ID}, ids("DataGridViewRemap3"))
            Assert.Equal("100", Find(Of TextBox)(f, "TextBox1").Text)
        End Using
    End Sub
End Class
