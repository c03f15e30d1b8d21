Imports PELLANOR

''' <summary>
''' Kvittering, ordredokument, plukkliste og fakturering. Utskriftene går til standardskriveren:
''' i CI køen "Fil", som sender til 127.0.0.1:9100, der testen tar imot jobbene som skriveren.
''' </summary>
Public Class PrintTests

    ''' <summary>
    ''' Spiller nettverksskriveren og gir jobbene den får (PostScript) til Work er ferdig.
    ''' </summary>
    Private Shared Function PrintJobs(ByVal Count As Integer, ByVal Work As Action) As List(Of String)
        ' Works like PrintJob in DeliveryTests but accepts Count connections one after another,
        ' reading each to its end before the next. The listener must be up before Work runs, and
        ' the Finally frees port 9100 even when the wait fails.
        Dim printer As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 9100)
        printer.Start()
        Try
            ' Jobber andre tester har lagt i køen, kommer ellers først.
            Process.Start("cancel", "-a").WaitForExit()
            Dim jobs = Threading.Tasks.Task.Run(Function()
                                                     Dim l As New List(Of String)
                                                     For i = 1 To Count
                                                         Using c = printer.AcceptTcpClient(), s = c.GetStream(), ms As New IO.MemoryStream
                                                             s.CopyTo(ms)
                                                             l.Add(Text.Encoding.ASCII.GetString(ms.ToArray))
                                                         End Using
                                                     Next
                                                     Return l
                                                 End Function)
            Work()
            ' Fails when fewer than Count jobs have been read within 60 seconds; further
            ' connections are not read.
            Assert.True(jobs.Wait(60000), "the printer got too few jobs")
            Return jobs.Result
        Finally
            printer.Stop()
        End Try
    End Function

    ''' <summary>
    ''' Sets up one article, 100, at net price 100 with 25 % VAT, so each unit costs 125 with VAT.
    ''' </summary>
    Private Shared Sub NewDatabase()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare", .NetPrice = 100}
        a.PostingGroup.ID = pg.ID
        a.Save()
    End Sub

    ''' <summary>
    ''' En kredittordre på Count × 125 kr til kunden, med forfall DueDays dager etter ordredatoen.
    ''' </summary>
    Private Shared Function CreditOrder(ByVal c As Customer, ByVal Count As Integer, ByVal DueDays As Integer) As Order
        ' The due date is counted from today's order date, so invoicing can carry the same term
        ' over to the invoice date.
        Dim o As New Order
        o.Customer.ID = c.ID
        o.SetOrderType(OrderType.OrderTemplate)
        o.AddOrderLine("100", Count)
        o.OrderDate = Now.Date
        o.DueDate = Now.Date.AddDays(DueDays)
        o.Save()
        Return o
    End Function

    <Fact>
    Public Sub A_sale_prints_the_receipt_and_the_templates_documents()
        NewDatabase()
        Dim t As New OrderTemplate With {.Name = "Levering"}
        t.Save()
        Dim d As New OrderDocument(t) With {.Name = "Følgeseddel", .Printer = OrderDocumentPrinter.DispatchNote, .PrintPrices = True}
        d.Save()
        Dim o As New Order
        o.SetOrderType(OrderType.Invoice)
        o.AddOrderLine("100", 2)
        o.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.Cash, 300D, o))
        o.OrderTemplate.ID = t.ID
        o.Save()

        ' Three jobs arrive: the receipt, the template's order document and the picking list. The
        ' last two print as they are constructed.
        Dim jobs = PrintJobs(3, Sub()
                                    Dim pco As New PrintCashOrder With {.Order = o}
                                    pco.Print(Setup.SharedCashPrinter, False)
                                    Dim pod As New PrintOrderDocument(o, Nothing, Nothing)
                                    Dim ppl As New PrintPickingList(o, True)
                                End Sub)
        Assert.All(jobs, Sub(j) Assert.StartsWith("%!PS", j))
    End Sub

    <Fact>
    Public Sub Invoicing_numbers_groups_and_dates_the_orders()
        NewDatabase()
        Dim s As New Setup With {.NextInvoiceNo = 500}
        s.Save()
        Dim group As New Customer With {.Name = "Samle AS", .AutoNewNo = True, .GroupInvoice = True}
        group.Save()
        Dim single1 As New Customer With {.Name = "Enkel AS", .AutoNewNo = True}
        single1.Save()
        Dim small As New Customer With {.Name = "Liten AS", .AutoNewNo = True}
        small.Save()
        Dim orders As New SmartList(Of Order)
        orders.Add(CreditOrder(group, 2, 14))
        orders.Add(CreditOrder(single1, 2, 10))
        orders.Add(CreditOrder(group, 2, 14))
        orders.Add(CreditOrder(small, 1, 14))

        ' Orders below 200 are left out of invoicing, so the small customer's 125 waits.
        Dim pi As New PrintInvoice With {.InvoiceDate = Now.Date.AddDays(3), .IncludeTreshold = 200}
        Dim verified As InvoiceToVerifyEventArgs = Nothing
        AddHandler pi.VerifyPrint, Sub(sender, e) verified = e
        ' One job is printed per invoice made.
        Dim jobs = PrintJobs(2, Sub() pi.MakeInvoices(orders, False))

        Assert.Equal(String.Empty, pi.Errors)
        Assert.Equal(2, jobs.Count)
        ' One invoice for the customer with group invoicing, one for the other; the small order
        ' under the threshold waits.
        Assert.Equal({500, 501, 500, 0}, orders.Select(Function(o) New Order(o.ID).InvoiceNo).ToArray)
        ' Numbering starts at NextInvoiceNo 500. It gives 500 to the group customer, whose order
        ' comes first in the list, and 501 to the other customer, then stores 502 as the next
        ' number.
        Assert.Equal(502, New Setup().NextInvoiceNo)
        ' The due date keeps the order's term from the new invoice date.
        Assert.Equal(Now.Date.AddDays(13), New Order(orders(1).ID).DueDate)
        Assert.Equal(Now.Date.AddDays(3), New Order(orders(1).ID).InvoiceDate.Value)
        ' The VerifyPrint event lists the invoices in number order. The first holds both group
        ' orders, and the second is sent by print.
        Assert.Equal({500, 501}, verified.InvoicesToVerify.Select(Function(v) v.InvoiceNo).ToArray)
        Assert.Equal(2, verified.InvoicesToVerify(0).Orders.Count)
        Assert.Equal("Utskrift", verified.InvoicesToVerify(1).SendBy)
    End Sub
End Class
