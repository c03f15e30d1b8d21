Imports PELLANOR

''' <summary>
''' Innkjøp: bestilling, delvis varemottak i bestillingens valuta (lager, innpris og snittpris) og
''' varetelling.
''' </summary>
Public Class PurchaseOrderTests

    ''' <summary>
    ''' Stock control is turned on so that receiving goods changes the article's stock.
    ''' </summary>
    Private Shared Function NewArticle(ByVal ArticleNo As String) As Article
        Dim a As New Article
        a.ArticleNo = ArticleNo
        a.Name = "Vare " & ArticleNo
        a.StockControl = True
        a.Save()
        Return a
    End Function

    ''' <summary>
    ''' Each call saves a new supplier and employee for the order. The order is read back by ID, so
    ''' its lines come from the database.
    ''' </summary>
    Private Shared Function NewOrder(ByVal a As Article, ByVal Count As Decimal) As PurchaseOrder
        Dim s As New Supplier With {.Name = "Leverandør AS"}
        s.Save()
        Dim e As New Employee With {.Name = "Per"}
        e.Save()
        Dim po As New PurchaseOrder
        po.Supplier.ID = s.ID
        po.Employee.ID = e.ID
        po.AddOrderLine(a.ID, 0, 0, Count)
        po.Save()
        Return New PurchaseOrder(po.ID)
    End Function

    <Fact>
    Public Sub Goods_received_in_part_raise_stock_and_cost_and_the_rest_stays_ordered()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim a = NewArticle("100")
        Dim po = NewOrder(a, 10)
        ' The ordered 10 count as on order for the article until they are received.
        Assert.Equal(10D, New Article(a.ID).PurchaseOrderCount)

        po.OrderLines(0).RecieveCount = 4
        po.OrderLines(0).RecievePrice = 100
        ' Receiving 4 at 100 adds 4 to stock, leaves 10 − 4 = 6 on order and sets the purchase
        ' price to 100. The order is not yet fully received.
        po.Recieve()
        Dim after = New Article(a.ID)
        Assert.Equal(4D, after.Stock)
        Assert.Equal(6D, after.PurchaseOrderCount)
        Assert.Equal(100D, after.PurchasePrice)
        Assert.False(New PurchaseOrder(po.ID).AllRecieved)

        ' Resten tas imot i SEK til 9,50 per krone: 10 SEK blir 95, snittprisen (4×100 + 6×95) / 10.
        Dim sek As New Currency With {.Name = "Svenske kroner", .ISO = "SEK", .ExchangeRate = 95, .ExchangeUnit = 10}
        sek.Save()
        ' The order is read again so the second receipt starts from the state stored after the
        ' first.
        po = New PurchaseOrder(po.ID)
        po.Currency.ID = sek.ID
        po.OrderLines(0).RecieveCount = 6
        po.OrderLines(0).RecieveCurrencyPrice = 10
        ' 10 SEK × 95 / 10 = 95 in the home currency.
        Assert.Equal(95D, po.OrderLines(0).RecievePrice)
        po.Recieve()
        after = New Article(a.ID)
        Assert.Equal(10D, after.Stock)
        Assert.Equal(0D, after.PurchaseOrderCount)
        ' (400 + 570) / 10 = 97. The price in the currency, 10, is kept as well, and nothing is
        ' left on order.
        Assert.Equal(97D, after.AveragePurchasePrice)
        Assert.Equal(10D, after.CurrencyPurchasePrice)
        Assert.True(New PurchaseOrder(po.ID).AllRecieved)
    End Sub

    <Fact>
    Public Sub A_posted_stock_count_sets_the_stock_to_what_was_counted()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim a = NewArticle("200")
        Dim po = NewOrder(a, 5)
        po.OrderLines(0).RecieveCount = 5
        ' Receiving all 5 gives the article a stock of 5 for the count to correct.
        po.Recieve()

        Dim so As New StockOrder
        so.AddOrderLine("200", 3)
        Assert.True(so.IsValid)
        ' Posting the count of 3 sets the stock to 3, not to 5 − 3 or 5 + 3.
        so.Post()
        Assert.Equal(3D, New Article(a.ID).Stock)
        Dim again As New StockOrder(so.ID)
        ' A count already posted cannot be posted again, so the reread order throws.
        Assert.Throws(Of ComponentModel.WarningException)(Sub() again.Post())
    End Sub
End Class
