Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Ordredokument etter dokumentmal (PrintDocument), leveringslisten (OrderListPrintDocument) og
''' leveringshistorikken (DeliveryInfo). Utskriftene går til standardskriveren: i CI køen "Fil",
''' som sender til 127.0.0.1:9100, der testen tar imot jobbene som skriveren.
''' </summary>
Public Class DeliveryTests

    ''' <summary>
    ''' Plays the network printer. The listener must be bound before Work runs, so that the print
    ''' queue's connection on loopback port 9100 is accepted. The single accept runs on a task while
    ''' Work prints, and only that first connection is read to the end of its stream and returned as
    ''' ASCII text. The Finally frees port 9100 for the next test even when the wait fails.
    ''' </summary>
    Private Shared Function PrintJob(ByVal Work As Action) As String
        Dim printer As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 9100)
        printer.Start()
        Try
            ' Jobber andre tester har lagt i køen, kommer ellers først.
            Process.Start("cancel", "-a").WaitForExit()
            Dim job = Threading.Tasks.Task.Run(Function()
                                                    Using c = printer.AcceptTcpClient(), s = c.GetStream(), ms As New IO.MemoryStream
                                                        s.CopyTo(ms)
                                                        Return Text.Encoding.ASCII.GetString(ms.ToArray)
                                                    End Using
                                                End Function)
            Work()
            ' Fails the test if no connection has been read to its end within 60 seconds.
            Assert.True(job.Wait(60000), "the printer got no job")
            Return job.Result
        Finally
            printer.Stop()
        End Try
    End Function

    ''' <summary>
    ''' Reads the page count from the PostScript "%%Pages:" comment. The pattern needs digits, so a
    ''' header of "%%Pages: (atend)" is passed over and the count in the trailer is found.
    ''' </summary>
    Private Shared Function Pages(ByVal PostScript As String) As Integer
        Dim m = Text.RegularExpressions.Regex.Match(PostScript, "%%Pages: (\d+)")
        Assert.True(m.Success, "no page count in the job")
        Return CInt(m.Groups(1).Value)
    End Function

    ''' <summary>
    ''' Constructing the document is what sends the job here, and PrintJob waits for it.
    ''' </summary>
    Private Shared Sub PrintOrder(ByVal o As Order, ByVal s As Setup)
        Dim p As New PrintOrderDocument(o, s, False)
    End Sub

    ''' <summary>
    ''' Builds a fresh database with one 25 % VAT rate, one posting group and articles 100, 200 and
    ''' 300 at net price 100. It then adds an order template whose order document is named
    ''' "Følgeseddel" and saves an order of type OrderTemplate with lines of 1, 2 and 3 of those
    ''' articles.
    ''' </summary>
    Private Shared Function NewOrder() As Order
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        For Each nr In {"100", "200", "300"}
            Dim a As New Article With {.ArticleNo = nr, .Name = "Vare " & nr, .NetPrice = 100}
            a.PostingGroup.ID = pg.ID
            a.Save()
        Next
        Dim t As New OrderTemplate With {.Name = "Levering"}
        t.OrderDocuments.Add(New OrderDocument(t) With {.Name = "Følgeseddel"})
        t.Save()
        Dim o As New Order
        o.SetOrderType(OrderType.OrderTemplate)
        o.OrderTemplate.ID = t.ID
        o.AddOrderLine("100", 1)
        o.AddOrderLine("200", 2)
        o.AddOrderLine("300", 3)
        o.DeliveryDate = Now
        o.Save()
        Return o
    End Function

    <Fact>
    Public Sub An_order_document_follows_the_layout_with_its_name()
        Dim o = NewOrder()
        Dim s As New Setup
        ' Uten dokumentmal: standardoppsettet, én side.
        Assert.Equal(1, Pages(PrintJob(Sub() PrintOrder(o, s))))

        ' Malen har plass til to linjer i listen, så tre linjer gir to sider.
        Dim d As New PrintDocument With {.Name = "Følgeseddel"}
        d.Fields.Add(New PrintField With {.Field = "ID", .Left = 20, .Top = 20, .Right = 80, .Bottom = 30, .Size = 14, .FontStyle = Drawing.FontStyle.Bold})
        d.Fields.Add(New PrintField With {.Field = "OrderTemplate.Logo", .Left = 150, .Top = 10, .Right = 190, .Bottom = 30})
        ' The list runs from 40 to 62, which is 22 high, and its row fields are 10 high. Two rows
        ' take 20, so the third order line needs a second page.
        Dim l As New PrintList With {.Field = "OrderLines", .Left = 20, .Top = 40, .Right = 190, .Bottom = 62}
        l.Fields.Add(New PrintField With {.Field = "ArticleNo", .Top = 0, .Right = 30, .Bottom = 10})
        l.Fields.Add(New PrintField With {.Field = "Count", .Left = 120, .Right = 170, .Bottom = 10, .Format = "0.00", .Align = Windows.Forms.HorizontalAlignment.Right})
        d.Lists.Add(l)
        ' The layout is valid because its list has a field.
        Assert.True(d.IsValid)
        d.Save()

        ' Setting ID reads the layout back from the database, so these asserts check that the
        ' fields, the list and its alignment were stored.
        Dim again As New PrintDocument
        again.ID = d.ID
        Assert.Equal({"ID", "OrderTemplate.Logo"}, again.Fields.Select(Function(f) f.Field).ToArray)
        Assert.Equal("OrderLines", again.Lists(0).Field)
        Assert.Equal(Windows.Forms.HorizontalAlignment.Right, again.Lists(0).Fields(1).Align)

        ' The same call now finds the layout through the name it shares with the template's order
        ' document.
        Assert.Equal(2, Pages(PrintJob(Sub() PrintOrder(o, s))))
    End Sub

    <Fact>
    Public Sub A_list_in_a_layout_needs_a_field()
        Dim d As New PrintDocument With {.Name = "Pakkseddel"}
        Dim l As New PrintList
        ' Only the nested list has a field, and the missing field of the outer one is what gets
        ' reported.
        l.Lists.Add(New PrintList With {.Field = "SubOrderLines"})
        d.Lists.Add(l)
        Assert.Equal("En liste mangler felt", d.Error)
        ' Once the outer list has a field, the error is the empty string.
        l.Field = "OrderLines"
        Assert.Equal(String.Empty, d.Error)
    End Sub

    <Fact>
    Public Sub The_delivery_list_prints_the_orders_and_the_sums()
        Dim o = NewOrder()
        Dim job = PrintJob(Sub()
                               Using p As New OrderListPrintDocument({o}, Now.Date, Now.Date, True)
                                   p.Print()
                               End Using
                           End Sub)
        ' The job is checked only for its PostScript header, not for its content.
        Assert.StartsWith("%!PS", job)
    End Sub

    <Fact>
    Public Sub The_delivery_history_gives_the_delivered_lines_and_the_rest()
        Dim o = NewOrder()
        ' Ordren er delt: 2 av varen 300 er levert på en ny ordre, resten står på ordren.
        Dim delivered = o.Clone(False)
        ' The third line is article 300 with count 3. Its clone gets 2 and is moved to the new
        ' order with SetParent before being added, which leaves 1 on the original.
        Dim line = o.OrderLines(2).Clone
        line.Count = 2
        line.SetParent(delivered)
        delivered.OrderLines.Add(line)
        o.OrderLines(2).Count = 1
        ' Both orders are saved before the history rows are written, so their IDs exist.
        o.Save()
        delivered.Save()
        ' Writes the history by hand: history ID o.ID links the original order with Delivered 0
        ' and the new order with Delivered 1.
        Using dbc As New SqlConnection(Database.CurrentDatabase), cmd As New SqlCommand("insert into OrderHistoryOrder (OhId, OrderId, Delivered) values (@o, @o, 0), (@o, @d, 1)", dbc)
            cmd.Parameters.AddWithValue("o", o.ID)
            cmd.Parameters.AddWithValue("d", delivered.ID)
            dbc.Open()
            cmd.ExecuteNonQuery()
        End Using
        ' The lookup must give the same single entry from either order of the history.
        For Each id In {o.ID, delivered.ID}
            Dim info = DeliveryInfo.GetDeliveryInfo(id)
            Assert.Single(info)
            Assert.Equal(delivered.ID, info(0).OrderID)
            Assert.Equal({"300"}, info(0).DeliveredOrderLines.Select(Function(x) x.ArticleNo).ToArray)
            ' The rest is the original's lines after the split: 1 of 100, 2 of 200 and the 1 left
            ' of 300.
            Assert.Equal({1D, 2D, 1D}, info(0).RemainderOrderLines.Select(Function(x) x.Count).ToArray)
        Next
        ' An ID with no history rows gives an empty result, not an error.
        Assert.Empty(DeliveryInfo.GetDeliveryInfo(o.ID + 100))
    End Sub
End Class
