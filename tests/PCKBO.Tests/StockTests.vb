Imports PELLANOR
Imports PCKBO

''' <summary>
''' Sammensatte varer: kost og dekningsgrad regnes ut fra komponentene.
''' </summary>
Public Class StockTests

    <Fact>
    Public Sub A_composite_article_costs_the_sum_of_its_components_and_keeps_them_when_saved()
        TestDatabase.CreateCurrentDatabase()
        PCKBO.Convert.CheckDatabase()
        ' The part costs 20 and sells at 40. These two figures drive every component sum below.
        Dim part As New Article With {.ArticleNo = "P1", .Name = "Del", .PurchasePrice = 20D, .NetPrice = 40D}
        part.AcceptChanges()
        Dim kit As New Article With {.ArticleNo = "K1", .Name = "Sett", .NetPrice = 100D}
        Dim c = kit.Components.AddNew()
        ' The component refers to the part only by setting its article ID.
        c.Article.ID = part.ID
        c.Count = 3
        ' EndNew(0) commits the pending new row at index 0, so that it counts in the component
        ' sums.
        kit.Components.EndNew(0)
        ' The cost is 3 × 20 = 60 and the price is 3 × 40 = 120. The net coverage of 40 is the
        ' kit's NetPrice of 100 minus the cost of 60.
        Assert.Equal(60D, kit.ComponentCost)
        Assert.Equal(120D, kit.ComponentPrice)
        Assert.Equal(40D, kit.ComponentNetCoverage)
        kit.AcceptChanges()

        ' The kit is loaded again by its article number, so its components must have been saved
        ' with it.
        Dim again As New Article("K1")
        Assert.Equal(1, again.Components.Count)
        Assert.Equal(3D, again.Components(0).Count)
        Assert.Equal("P1", again.Components(0).Article.ArticleNo)
        ' Uten komponenter er kosten innprisen.
        Assert.Equal(20D, New Article("P1").ComponentCost)
    End Sub

    ''' <summary>
    ''' StockControl is set so that stock is tracked per location for the article. The article is
    ''' saved at once, so later lookups by number can find it.
    ''' </summary>
    Private Shared Function NewArticle(ByVal ArticleNo As String, ByVal NetPrice As Decimal) As Article
        Dim a As New Article With {.ArticleNo = ArticleNo, .Name = "Vare " & ArticleNo, .NetPrice = NetPrice, .StockControl = True, .DoNotAskForPrice = True}
        a.Save()
        Return a
    End Function

    Private Shared Function NewLocation(ByVal Name As String) As Location
        Dim l As New Location With {.Name = Name}
        l.Save()
        Return l
    End Function

    <Fact>
    Public Sub A_transfer_moves_the_stock_once_and_needs_two_different_locations()
        TestDatabase.CreateCurrentDatabase()
        PCKBO.Convert.CheckDatabase()
        Dim a = NewArticle("T1", 10D)
        Dim shop = NewLocation("Butikk")
        Dim store = NewLocation("Lager")
        ' A posted stock order at the store for 20 units sets up the starting stock: 20 in the
        ' store and nothing in the shop.
        Dim count As New StockOrder With {.LocationID = store.ID}
        count.AddOrderLine("T1", 20)
        count.Post()
        Dim emp As New Employee With {.Name = "Ola"}
        emp.Save()

        Dim t As New StockTransferOrder
        t.FromLocation.ID = store.ID
        t.ToLocation.ID = store.ID
        t.Employee.ID = emp.ID
        t.AddOrderLine("T1", 8)
        ' The from and to locations are the same, so the transfer is invalid and Error holds the
        ' message. Switching ToLocation to the shop makes it valid.
        Assert.False(t.IsValid)
        Assert.Equal("Fra- og til-lager kan ikke være det samme", t.Error)
        t.ToLocation.ID = shop.ID
        Assert.True(t.IsValid)
        t.AcceptChanges()
        ' Lagret, men ikke utført: ingenting er flyttet.
        Assert.Equal(20D, a.GetStock(store.ID, 0))
        ' Marking every line as received and saving moves the 8 units: the store goes from 20 to
        ' 12 and the shop from 0 to 8.
        t.SetAllReceived(True)
        t.AcceptChanges()
        Assert.Equal(12D, a.GetStock(store.ID, 0))
        Assert.Equal(8D, a.GetStock(shop.ID, 0))
        ' En utført overføring flyttes ikke på nytt når den lagres igjen.
        Dim again As New StockTransferOrder(t.ID)
        Assert.True(again.AllReceived)
        Assert.Equal(8D, again.OrderLines.Single.Count)
        again.Reference = "Kontrollert"
        again.AcceptChanges()
        Assert.Equal(12D, a.GetStock(store.ID, 0))
        ' The total stock stays at 20, because a transfer only moves units between locations.
        Assert.Equal(20D, a.Stock)
    End Sub

    ''' <summary>
    ''' The discount line uses article "RABATT", which must already exist. Each article number is
    ''' looked up and added as one combo line.
    ''' </summary>
    Private Shared Function Combo(ByVal Name As String, ByVal Count As Integer, ByVal Type As DiscountTypeEnum, ByVal Amount As Decimal, ByVal Priority As Integer, ParamArray ArticleNos As String()) As ComboDiscount
        Dim c As New ComboDiscount With {.Name = Name, .Count = Count, .DiscountType = Type, .Amount = Amount, .Priority = Priority}
        c.Article.ID = New Article("RABATT").ID
        For Each articleNo In ArticleNos
            c.ComboDiscountLines.AddNew().Article.ID = New Article(articleNo).ID
        Next
        c.Save()
        Return c
    End Function

    ''' <summary>
    ''' Builds an unsaved order from (article number, count) pairs.
    ''' </summary>
    Private Shared Function OrderWith(ParamArray Lines As (ArticleNo As String, Count As Decimal)()) As Order
        Dim o As New Order
        For Each l In Lines
            o.AddOrderLine(l.ArticleNo, l.Count)
        Next
        Return o
    End Function

    <Fact>
    Public Sub Mix_and_match_groups_the_dearest_items_and_uses_each_item_once()
        TestDatabase.CreateCurrentDatabase()
        PCKBO.Convert.CheckDatabase()
        NewArticle("RABATT", 0D)
        NewArticle("A", 50D)
        NewArticle("B", 40D)
        NewArticle("C", 30D)
        Combo("3 for 100", 3, DiscountTypeEnum.FixedPrice, 100D, 1, "A", "B", "C")
        Combo("2 for 50", 2, DiscountTypeEnum.FixedPrice, 50D, 2, "C")

        ' A + 2 B + 2 C = 210: 3 for 100 tar A og B og B (130), 2 for 50 tar C og C (60).
        Dim o = OrderWith(("A", 1), ("B", 2), ("C", 2))
        ComboDiscount.Apply(o)
        Assert.Equal(150D, o.Amount)
        ' Each combo that applies adds one "RABATT" line, described by the combo's name.
        Assert.Equal({"3 for 100", "2 for 50"}, o.OrderLines.Where(Function(l) l.ArticleNo = "RABATT").Select(Function(l) l.Description).ToArray)
        ' Regnes ordren på nytt, byttes rabattlinjene ut, ikke legges til.
        o.OrderLines.First(Function(l) l.ArticleNo = "C").Count = 1
        ComboDiscount.Apply(o)
        Assert.Single(o.OrderLines.Where(Function(l) l.ArticleNo = "RABATT"))
        Assert.Equal(130D, o.Amount)
    End Sub

    <Fact>
    Public Sub Mix_and_match_respects_validity_limit_and_percentage()
        TestDatabase.CreateCurrentDatabase()
        PCKBO.Convert.CheckDatabase()
        NewArticle("RABATT", 0D)
        NewArticle("A", 100D)
        NewArticle("B", 100D)
        ' ValidTo is set to yesterday and the combo is saved again, so it has expired and must
        ' give no discount.
        Dim old = Combo("Utløpt", 2, DiscountTypeEnum.Amount, 50D, 1, "A")
        old.ValidTo = Date.Today.AddDays(-1)
        old.Save()
        Dim pct = Combo("20 %", 2, DiscountTypeEnum.Percentage, 20D, 2, "A", "B")
        ' DiscountLimit caps the total discount this combo can give.
        pct.DiscountLimit = 60D
        pct.Save()

        Dim o = OrderWith(("A", 2), ("B", 2))
        ComboDiscount.Apply(o)
        ' 2 grupper à 200 gir 80 i rabatt, men ikke mer enn 60.
        Assert.Equal(340D, o.Amount)
        ' The last line is the percentage combo's discount line, since the expired combo added
        ' none.
        Assert.Equal("20 %", o.OrderLines.Last.Description)
    End Sub

End Class
