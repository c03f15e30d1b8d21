Imports System.Data.SqlClient
Imports PELLANOR

Public Class ArticleTests

    ''' <summary>
    ''' Saves a Vat row with the given rate and a posting group whose first VAT points at it;
    ''' articles hung on the group are priced by that rate.
    ''' </summary>
    Private Shared Function NewPostingGroup(ByVal Percentage As Decimal) As PostingGroup
        Dim v As New Vat
        v.Name = "Mva " & Percentage
        v.Percentage = Percentage
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        Return pg
    End Function

    ''' <summary>
    ''' Saves an article with only a number and a name, which is enough to pass IsValid and to get
    ''' an ID for the stock, serial and barcode tests.
    ''' </summary>
    Private Shared Function NewArticle(ByVal ArticleNo As String, ByVal Name As String) As Article
        Dim a As New Article
        a.ArticleNo = ArticleNo
        a.Name = Name
        a.Save()
        Return a
    End Function

    ''' <summary>
    ''' Kjører SQL med parametrene @p0, @p1 ... og gir første kolonne i første rad.
    ''' </summary>
    Private Shared Function Execute(ByVal Sql As String, ParamArray Values() As Object) As Object
        ' Each call opens its own connection to Database.CurrentDatabase, so it sees rows saved by
        ' the business objects; with no values the parameter loop is skipped.
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            Using cmd As New SqlCommand(Sql, dbc)
                For i = 0 To Values.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, Values(i))
                Next
                dbc.Open()
                Return cmd.ExecuteScalar
            End Using
        End Using
    End Function

    Private Shared Sub AddOrderLine(ByVal OrderType As Integer, ByVal Article As Article, ByVal SizeColorID As Integer, ByVal LocationID As Integer, ByVal Count As Decimal)
        ' scope_identity gives the ID from this same batch, cast to int so it can be bound as @p0
        ' for the line; every line added here has LineType 0.
        Dim OrderID = Execute("insert into Orders (OrderType) values (@p0); select cast(scope_identity() as int)", OrderType)
        Execute("insert into OrderLines (OrderID, ArticleID, SizeColorID, LocationID, [Count], LineType) values (@p0, @p1, @p2, @p3, @p4, 0)", OrderID, Article.ID, SizeColorID, LocationID, Count)
    End Sub

    <Fact>
    Public Sub An_article_is_found_by_its_number_priced_by_its_vat_and_listed_while_active()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim pg = NewPostingGroup(25)

        Dim a As New Article
        a.ArticleNo = "1001"
        Assert.False(a.IsValid)
        Assert.Equal("Varenavn mangler", a.Error)
        a.Name = "Hammer"
        Assert.True(a.IsValid)
        a.PostingGroup.ID = pg.ID
        a.SalesPrice = 125
        ' At 25 % VAT the net price is 125 / 1.25 = 100.
        Assert.Equal(100D, a.NetPrice)
        a.PriceUnitAmount = 0.5D
        ' The unit price is the price divided by the unit amount: 125 / 0.5 = 250.
        Assert.Equal(250D, a.PriceUnitPrice)
        a.Save()

        ' Varenummeret henter varen.
        Dim b As New Article("1001")
        Assert.Equal(a.ID, b.ID)
        Assert.Equal(125D, b.SalesPrice)
        Dim c = NewArticle("1002", "Tang")
        c.Status = ArticleStatusEnum.Passive
        c.Save()
        ' 1002 is taken, even though that article is passive, so renumbering fails; a free number
        ' is accepted, and afterwards 1001 finds nothing and gives ID 0.
        Assert.False(b.SetNewArticleNo("1002"))
        Assert.True(b.SetNewArticleNo("1003"))
        b.Save()
        Assert.Equal(0, New Article("1001").ID)

        ' En kobling til en annen vare settes med varenummeret; et ukjent nummer tømmer den.
        b.ExtraArticle.ArticleNo = "1002"
        b.Save()
        ' Re-reading by ID shows that the link was stored as the other article's ID.
        Assert.Equal(c.ID, New Article(b.ID).ExtraArticle.ID)
        b.ExtraArticle.ArticleNo = "9999"
        Assert.Equal(0, b.ExtraArticle.ID)

        ' Lister har bare aktive varer, med mindre filteret nevner status.
        Assert.Single(New SmartList(Of Article)(True))
        ' Naming status in the filter lifts the active-only rule; sorted descending the list is
        ' 1003, 1002, so index 1 is 1002.
        Dim all As New SmartList(Of Article)("status=status order by ArticleNo desc")
        Assert.Equal(2, all.Count)
        Assert.Equal("1002", all(1).ArticleNo)
    End Sub

    <Fact>
    Public Sub A_serial_number_is_taken_in_and_out()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim a = NewArticle("SN1", "Telefon")

        ' A serial number belongs to an article and records where it came in (type and line ID)
        ' and where it went out.
        Dim sn As New SerialNumber
        sn.SerialNumber = "ABC123"
        sn.Article.ID = a.ID
        sn.TakeIn(SerialNumberInType.PurchaseOrderLine, 7)
        sn.Save()
        ' A serial number counts as in stock while its OutID is null or 0.
        Dim InStock = "ArticleID=" & a.ID & " and isnull(OutID,0)=0"
        Assert.Single(New SmartList(Of SerialNumber)(InStock))

        ' Solgt på ordrelinje 11: ikke lenger på lager, og kan ikke selges på en annen linje.
        Dim sold As New SerialNumber
        Assert.True(sold.Fetch("ArticleID=" & a.ID & " and SerialNumber='ABC123'"))
        sold.TakeOut(SerialNumberOutType.OrderLine, 11)
        sold.Save()
        Assert.Empty(New SmartList(Of SerialNumber)(InStock))
        Assert.Throws(Of ComponentModel.WarningException)(Sub() sold.TakeOut(SerialNumberOutType.OrderLine, 12))

        ' Returnert på ordrelinje 13: på lager igjen.
        sold.TakeIn(SerialNumberInType.OrderLine, 13)
        sold.Save()
        Dim back = New SmartList(Of SerialNumber)(InStock).Single
        Assert.Equal(SerialNumberInType.OrderLine, back.InType)
        Assert.Equal(13, back.InID)
    End Sub

    <Fact>
    Public Sub A_barcode_needs_a_right_check_digit_and_is_found_with_or_without_leading_zero()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim a = NewArticle("E1", "Melk")

        ' By the GTIN-13 rule, weights 1 and 3 on the digits 703801000000 give 37, so the check
        ' digit must be 3, not 1.
        Dim wrong As New EanNo(a)
        wrong.EanNo = "7038010000001"
        Assert.False(wrong.IsValid)
        Assert.Equal("Kontrollsifferet i strekkoden er feil", wrong.Error)

        Dim upc As New EanNo(a)
        upc.EanNo = "0012345678905"
        Assert.True(upc.IsValid)
        a.EanNos.Add(upc)
        a.AcceptChanges()
        ' FirstEanNo gives the code as stored, both leading zeros included.
        Assert.Equal("0012345678905", New Article(a.ID).FirstEanNo)

        ' Skannet som UPC-A (12 siffer) finnes den samme koden.
        Assert.True(EanNo.Exists("012345678905"))
        Dim found As New EanNo
        Assert.True(found.Fetch(EanNo.GetGTIN13WhereClause("012345678905")))
        Assert.Equal(a.ID, found.Article.ID)

        ' En farge/størrelse har egne strekkoder; de lagres med varen.
        Dim l As New Size
        l.Name = "L"
        l.Save()
        Dim sc = a.SizeColors.AddNew
        sc.Size.ID = l.ID
        Dim scEan As New EanNo(sc)
        scEan.EanNo = "7038010000010"
        sc.EanNos.Add(scEan)
        ' AcceptChanges on the article also saves the new size/colour and its barcode.
        a.AcceptChanges()
        Dim reread As New Article(a.ID)
        Assert.Equal("7038010000010", reread.SizeColors.Single.EanNos.Single.EanNo)
        ' The size/colour's code does not count among the article's own barcodes, which still hold
        ' only the UPC code.
        Assert.Single(reread.EanNos)

        ' En annen vare kan ikke få samme kode.
        Dim other = NewArticle("E2", "Fløte")
        Dim taken As New EanNo(other)
        taken.EanNo = "0012345678905"
        ' The check runs in Error without saving: the code already belongs to the first article.
        Assert.Equal("Strekkoden er allerede brukt på en annen vare", taken.Error)
    End Sub

    <Fact>
    Public Sub A_missing_article_is_fetched_from_an_external_database()
        ' Den eksterne databasen (en annen GaldeRel-database) med én vare og dens strekkode.
        Dim external = CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim pg25 = NewPostingGroup(25)
        Dim ext = NewArticle("X-100", "Skrutrekker")
        ext.PostingGroup.ID = pg25.ID
        ' Net 80 at 25 % is the 100 sales price expected on the local copy.
        ext.NetPrice = 80
        ext.SupplierArticleNo = "LEV-9"
        Dim ean As New EanNo(ext)
        ean.EanNo = "7038010000003"
        ext.EanNos.Add(ean)
        ext.Save()
        Dim ext2 = NewArticle("X-101", "Skrutrekker liten")
        ext2.SupplierArticleNo = "LEV-9"
        ext2.Save()

        ' From here the current database is the local one, which has none of these articles.
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim pg15 = NewPostingGroup(15)
        Dim local25 = NewPostingGroup(25)
        Dim db As New ExternalDatabase
        db.Name = "Sentral"
        db.Server = Database.ServerName(external)
        db.Database = Database.DataBaseName(external)
        ' Two local groups are offered, at 15 % and 25 %; the fetched article must land in the one
        ' whose rate equals its own.
        db.PostingGroups.AddNew.PostingGroup.ID = pg15.ID
        db.PostingGroups.AddNew.PostingGroup.ID = local25.ID
        db.Save()
        ' Reloaded from the list so the posting groups are read back as stored.
        db = New SmartList(Of ExternalDatabase)(True).Single

        ' Funnet på strekkoden: en ny vare med feltene, strekkoden og bokføringsgruppen med samme sats.
        Dim a = ExternalDatabase.GetArticle(db, "7038010000003", ExternalDatabase.GetArticleValueType.Barcode)
        ' ID 0 shows the article is built but not saved; AcceptChanges saves it and stores the
        ' barcode against the new ID.
        Assert.Equal(0, a.ID)
        Assert.Equal("X-100", a.ArticleNo)
        Assert.Equal(100D, a.SalesPrice)
        Assert.Equal(local25.ID, a.PostingGroup.ID)
        Assert.True(a.IsValid)
        a.AcceptChanges()
        Dim localEan As New EanNo
        Assert.True(localEan.Fetch("EanNo='7038010000003'"))
        Assert.Equal(a.ID, localEan.Article.ID)

        ' Leverandørens varenummer treffer to varer: bare entydige treff gis med IncoherentOnly.
        Assert.Equal(2, ExternalDatabase.ListArticles(db, "LEV-9", ExternalDatabase.ListArticlesValueType.All).Count)
        Assert.Null(ExternalDatabase.GetArticle(db, "LEV-9", ExternalDatabase.GetArticleValueType.IncoherentOnly))
        Assert.Null(ExternalDatabase.GetArticle(db, "nei", ExternalDatabase.GetArticleValueType.All))

        ' Oppdatering etter varenummer: navnet hentes, ukjente varer returneres.
        a.Name = "Gammelt navn"
        Dim unknown = NewArticle("L-1", "Bare lokal")
        Dim messages As New List(Of String)
        Dim handler As ExternalDatabase.StatusUpdatedEventHandler = Sub(t) messages.Add(t)
        ' StatusUpdated is a shared event, so the handler is removed after the call or it would
        ' stay attached for later tests.
        AddHandler ExternalDatabase.StatusUpdated, handler
        ' Matched by article number, the X-100 copy gets back its external name; the article with
        ' no match is returned in the list, and the handler records two messages.
        Dim notFound = ExternalDatabase.UpdateArticles(db, New List(Of Article) From {a, unknown}, ExternalDatabase.GetArticleValueType.ArticleNo, ExternalDatabase.UpdatableFields.Name)
        RemoveHandler ExternalDatabase.StatusUpdated, handler
        Assert.Equal("Skrutrekker", a.Name)
        Assert.Same(unknown, notFound.Single)
        Assert.Equal(2, messages.Count)
    End Sub

    <Fact>
    Public Sub Stock_is_received_minus_sold_and_available_leaves_out_orders_and_exempt_locations()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        ' The workshop is exempt from availability, so its stock counts in Stock but not in
        ' AvailableStock.
        Dim shop As New Location
        shop.Name = "Butikk"
        shop.Save()
        Dim workshop As New Location
        workshop.Name = "Verksted"
        workshop.ExemptAvailability = True
        workshop.Save()
        Dim m As New Size
        m.Name = "M"
        m.Save()
        Dim a As New Article
        a.ArticleNo = "S1"
        a.Name = "Genser"
        a.UseSizeColor = True
        a.SizeColors.AddNew.Size.ID = m.ID
        a.Save()
        Dim sc = New Article(a.ID).SizeColors.Single

        ' Received: 10 in the shop and 2 in the workshop, 12 in all.
        For Each r In {(shop.ID, 10D), (workshop.ID, 2D)}
            Execute("insert into PurchaseOrderLines (ArticleID, SizeColorID, LocationID, LineType, [Count], PurchaseDate) values (@p0, @p1, @p2, 2, @p3, @p4)", a.ID, sc.ID, r.Item1, r.Item2, Now)
        Next
        AddOrderLine(1, a, sc.ID, shop.ID, 3)   ' kontantsalg
        AddOrderLine(0, a, sc.ID, shop.ID, 4)   ' ordre, ikke levert

        ' 12 received − 3 sold for cash = 9; the open order of 4 does not reduce stock.
        Assert.Equal(9D, a.Stock)
        Assert.Equal(9D, sc.Stock)
        ' Per location: shop 10 − 3 = 7, workshop 2.
        Assert.Equal(7D, a.GetStock(shop.ID, sc.ID))
        Assert.Equal(2D, a.GetStock(workshop.ID, 0))
        Assert.Equal(4D, a.OrderCount)
        ' Available = 9 − 4 on order − 2 in the exempt workshop = 3; StockDetail holds only the
        ' shop, with 7 − 4 = 3.
        Assert.Equal(3D, a.AvailableStock)
        Dim detail = a.StockDetail.Single
        Assert.Equal(shop.ID, detail.Location.ID)
        Assert.Equal(3D, detail.AvailableStock)
    End Sub

    <Fact>
    Public Sub A_handheld_order_moves_between_ready_and_finished()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim a = NewArticle("H1", "Skruer")
        Dim o As New HandheldOrder
        o.OrderType = HandheldOrderTypeEnum.StockOrder
        Dim l = o.OrderLines.AddNew
        l.Article.ID = a.ID
        l.Count = 3
        ' Saving the new order stores the line with the article's name as its description and puts
        ' the order under status 1.
        o.Save()

        Dim ready As New SmartList(Of HandheldOrder)("status=1")
        Assert.Equal("Skruer", ready.Single.OrderLines.Single.Description)
        ' Setting Collected takes the order out of status 1 and places it under FINISHED.
        ready.Single.SetStatus(HandHeldStockOrderStatusEnum.Collected)
        Assert.Empty(New SmartList(Of HandheldOrder)("status=1"))
        Assert.Single(New SmartList(Of HandheldOrder)("status=" & HandHeldStockOrderStatusEnum.FINISHED))
    End Sub
End Class
