Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En innkjøpslinje (tabellen PurchaseOrderLines). LineType 1 er bestilt (ToRecieveAverage er
''' antallet som ventes), LineType 2 er mottatt på lager (Count, PurchaseDate); beholdningen er
''' mottatt minus solgt. På en mottakslinje er ToRecieveAverage varens nye snittpris etter mottaket.
''' Recieve*-verdiene er det som tas imot i varemottaket (lagres ikke på linjen selv).
''' </summary>
<PCKClass("Article.ArticleNo,Article.Name,Count,PurchaseDate", "", "Innkjøpslinje", "Innkjøpslinjer")>
Public Class PurchaseOrderLine
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' Parent order. It is set only by the parent constructor and FillChild, and it is the path
    ''' through which article-lookup events and currency conversion work.
    ''' </summary>
    Private mPurchaseOrder As PurchaseOrder
    Private mPurchaseOrderID As Integer
    Private mArticleID As Integer
    Private mArticle As Article
    Private mSizeColorID As Integer
    Private mLocationID As Integer
    ''' <summary>
    ''' 1 = ordered line, 2 = received/stock line. The meaning of mToRecieveAverage depends on it.
    ''' </summary>
    Private mLineType As Integer
    Private mCount As Decimal
    ''' <summary>
    ''' On LineType 1 this is the quantity still waiting. On LineType 2 it is the article's average
    ''' purchase price after receiving. It is stored in the ToRecieveAverage column.
    ''' </summary>
    Private mToRecieveAverage As Decimal
    Private mPurchaseDate As Date?
    Private mPrice As Decimal
    Private mDiscount As Decimal
    Private mFreight As Decimal
    ''' <summary>
    ''' mRecieveCount through mLabelCount hold goods-receipt data only and are not saved by SaveMe.
    ''' </summary>
    Private mRecieveCount As Decimal
    Private mRecievePrice As Decimal
    Private mRecieveFreight As Decimal
    Private mEPLCount As Decimal
    Private mLabelCount As Decimal
    Private mSerialNumbers As SmartList(Of SerialNumber)

    ''' <summary>
    ''' Unlike PurchaseOrder, this constructor does not call ClearMe, so the fields start at their
    ''' type defaults.
    ''' </summary>
    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' En ny bestilt linje på bestillingen, på bestillingens lager.
    ''' </summary>
    Public Sub New(ByVal PurchaseOrder As PurchaseOrder)
        Me.New()
        mPurchaseOrder = PurchaseOrder
        ' The order's ID is copied now. If the order is unsaved this is 0, until
        ' PurchaseOrder.SaveMe calls SetPurchaseOrderID.
        mPurchaseOrderID = PurchaseOrder.ID
        mLocationID = PurchaseOrder.LocationID
        mLineType = 1
        mPurchaseDate = Date.Now
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Vare")>
    Public ReadOnly Property Article As Article
        Get
            ' The article is loaded lazily, and later ID changes on it come back through
            ' ArticleIdChanged.
            If mArticle Is Nothing Then
                mArticle = New Article(mArticleID)
                mArticle.SetDenyCreate(True)
                AddHandler mArticle.IdChanged, AddressOf ArticleIdChanged
            End If
            Return mArticle
        End Get
    End Property

    ''' <summary>
    ''' Copies the article object's new ID into mArticleID, raising the property change only when it
    ''' differs.
    ''' </summary>
    Private Sub ArticleIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        If ChangeProperty(mArticleID, mArticle.ID) Then OnPropertyChange("Article")
    End Sub

    ''' <summary>
    ''' Varenummeret. Settes det, slås varen opp på varenummer eller strekkode, ellers på deler av
    ''' navn, varenummer eller leverandørens varenummer (flere treff gir ChooseArticle, ingen treff
    ''' CreateArticleNotFound, "+" gir CreateArticle).
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 100, "Varenr")>
    Public Property ArticleNo As String
        Get
            ' A line without an article shows an empty number rather than loading an article with
            ' ID 0.
            If mArticleID = 0 Then Return String.Empty
            Return Article.ArticleNo
        End Get
        Set(value As String)
            value = If(value, String.Empty).Trim
            ' An empty entry, or re-entering the current article number in any case, leaves the
            ' line unchanged.
            If value = String.Empty OrElse (mArticleID > 0 AndAlso String.Equals(value, Article.ArticleNo, StringComparison.OrdinalIgnoreCase)) Then Return
            Dim found As Article = Nothing
            ' "+" asks the UI to create an article. Without a parent order nothing is raised and
            ' found stays Nothing.
            If value = "+" Then
                Dim e As New CreateArticleEventArgs(value)
                If mPurchaseOrder IsNot Nothing Then mPurchaseOrder.OnCreateArticle(Me, e)
                found = e.Article
            Else
                ' First tries an exact article number, then a GTIN-13 barcode through EanNo.
                Dim a As New Article(value)
                If a.ID = 0 Then
                    Dim ean As New Global.PCKBO.EanNo
                    If ean.Fetch(Global.PCKBO.EanNo.GetGTIN13WhereClause(value)) Then a = ean.Article
                End If
                If a.ID > 0 Then
                    found = a
                Else
                    ' Single quotes are doubled so the text fits inside the SQL string literal of
                    ' the like pattern.
                    Dim pattern = "'%" & value.Replace("'", "''") & "%'"
                    Dim hits As New SmartList(Of Article)("ArticleNo like " & pattern & " or Name like " & pattern & " or SupplierArticleNo like " & pattern)
                    ' One hit is taken directly. Several hits ask ChooseArticle, and none asks
                    ' CreateArticleNotFound. In both cases the handler's choice lands in
                    ' e.Article.
                    If hits.Count = 1 Then
                        found = hits(0)
                    ElseIf hits.Count > 1 Then
                        Dim e As New ChooseArticleEventArgs(hits, "Flere varer inneholder " & value)
                        If mPurchaseOrder IsNot Nothing Then mPurchaseOrder.OnChooseArticle(Me, e)
                        found = e.Article
                    Else
                        Dim e As New CreateArticleEventArgs(value)
                        If mPurchaseOrder IsNot Nothing Then mPurchaseOrder.OnCreateArticleNotFound(Me, e)
                        found = e.Article
                    End If
                End If
            End If
            ' If nothing was chosen, or the chosen article has ID 0, the line keeps its previous
            ' article.
            If found Is Nothing OrElse found.ID = 0 Then Return
            ' Re-selecting the same article keeps its size/color; a different article starts from
            ' 0.
            Dim sc As Integer = If(found.ID = mArticleID, mSizeColorID, 0)
            ' The size/color question is asked only through a parent order. Without one, the line
            ' gets SizeColorID 0.
            If sc = 0 AndAlso found.UseSizeColor AndAlso mPurchaseOrder IsNot Nothing Then
                Dim e As New ChooseSizeColorEventArgs(found)
                mPurchaseOrder.OnChooseSizeColor(Me, e)
                sc = e.SizeColorID
            End If
            SetArticle(found.ID, sc)
        End Set
    End Property

    ''' <summary>
    ''' Setting mArticle to Nothing makes the Article access on the next line load the new ID. Price
    ''' becomes that article's purchase price.
    ''' </summary>
    Friend Sub SetArticle(ByVal ArticleID As Integer, ByVal SizeColorID As Integer)
        mArticleID = ArticleID
        mSizeColorID = SizeColorID
        mArticle = Nothing
        mPrice = Article.PurchasePrice
        ' RecievePrice takes the article price only while it is 0. A price already set, for
        ' example from a packing list, is kept.
        If mRecievePrice = 0 Then mRecievePrice = mPrice
        SetObjectState(IObjectBase.ObjectStateEnum.Modified)
        SetIsChanged(True)
        OnPropertyChange(String.Empty)
    End Sub

    Public ReadOnly Property LocationID As Integer
        Get
            Return mLocationID
        End Get
    End Property

    Friend Sub SetLocationID(ByVal LocationID As Integer)
        If ChangeProperty(mLocationID, LocationID) Then OnPropertyChange("LocationID")
    End Sub

    Friend Sub SetPurchaseOrderID(ByVal PurchaseOrderID As Integer)
        If ChangeProperty(mPurchaseOrderID, PurchaseOrderID) Then OnPropertyChange("PurchaseOrderID")
    End Sub

    Public ReadOnly Property SizeColorID As Integer
        Get
            Return mSizeColorID
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Beskrivelse", True)>
    Public ReadOnly Property Description As String
        Get
            If mArticleID = 0 Then Return String.Empty
            ' With a size/color, the description is the article name followed by the color and
            ' size names.
            If mSizeColorID = 0 Then Return Article.Name
            Dim sc As New SizeColor(mSizeColorID)
            Return Article.Name & " " & sc.Color.Name & " " & sc.Size.Name
        End Get
    End Property

    ''' <summary>
    ''' Første strekkode på fargen/størrelsen, ellers på varen.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 120, "Strekkode", True)>
    Public ReadOnly Property EanNo As String
        Get
            If mArticleID = 0 Then Return String.Empty
            If mSizeColorID > 0 Then
                Dim sc As New SizeColor(mSizeColorID)
                ' If the size/color has no barcodes, the article's first barcode is used.
                If sc.EanNos.Count > 0 Then Return sc.EanNos(0).EanNo
            End If
            Return Article.FirstEanNo
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "0.###", 60, "Antall")>
    Public Property Count As Decimal
        Get
            Return mCount
        End Get
        Set(value As Decimal)
            Dim old = mCount
            If ChangeProperty(mCount, value) Then
                ' På en bestilt linje følger det som ventes med når antallet endres.
                If mLineType = 1 Then mToRecieveAverage = Math.Max(mToRecieveAverage + value - old, 0)
                OnPropertyChange("Count")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Mottatt")>
    Public Property PurchaseDate As Date?
        Get
            Return mPurchaseDate
        End Get
        Set(value As Date?)
            If ChangeProperty(mPurchaseDate, value) Then OnPropertyChange("PurchaseDate")
        End Set
    End Property
    <PCKAttribute(PropertyType.Native, "n", 80, "Pris")>
    Public Property Price As Decimal
        Get
            Return mPrice
        End Get
        Set(value As Decimal)
            If ChangeProperty(mPrice, value) Then OnPropertyChange("Price")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n", 60, "Rabatt")>
    Public Property Discount As Decimal
        Get
            Return mDiscount
        End Get
        Set(value As Decimal)
            If ChangeProperty(mDiscount, value) Then OnPropertyChange("Discount")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n", 80, "Beløp", True)>
    Public ReadOnly Property NetAmount As Decimal
        Get
            ' Example: 3 × 100 × (1 − 10/100) = 270. The discount is a percentage.
            Return mCount * mPrice * (1 - mDiscount / 100)
        End Get
    End Property

    ''' <summary>
    ''' Det som ennå ventes av en bestilt linje; på en mottakslinje den nye snittprisen.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "0.###", 60, "Restantall", True)>
    Public ReadOnly Property ToRecieveCount As Decimal
        Get
            Return mToRecieveAverage
        End Get
    End Property

    ''' <summary>
    ''' Used by Recieve to lower the waiting quantity without going through the Count setter.
    ''' </summary>
    Friend Sub SetToRecieveCount(ByVal value As Decimal)
        If ChangeProperty(mToRecieveAverage, value) Then OnPropertyChange("ToRecieveCount")
    End Sub

    <PCKAttribute(PropertyType.Native, "0.###", 60, "Mottas")>
    Public Property RecieveCount As Decimal
        Get
            Return mRecieveCount
        End Get
        Set(value As Decimal)
            ' Set without ChangeProperty, so the line is not marked changed. Fitting, since this
            ' value is not saved.
            mRecieveCount = value
            OnPropertyChange("RecieveCount")
        End Set
    End Property

    ''' <summary>
    ''' Antall å motta i forpakninger (varens PackingCount per forpakning).
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "0.###", 60, "Forpakninger")>
    Public Property RecievePackingCount As Decimal
        Get
            ' With PackingCount 12, a RecieveCount of 36 reads as 3 packs, and setting 2 packs
            ' gives RecieveCount 24. A PackingCount of 0 counts single units.
            If Article.PackingCount = 0 Then Return mRecieveCount
            Return mRecieveCount / Article.PackingCount
        End Get
        Set(value As Decimal)
            RecieveCount = If(Article.PackingCount = 0, value, value * Article.PackingCount)
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n", 80, "Innpris")>
    Public Property RecievePrice As Decimal
        Get
            Return mRecievePrice
        End Get
        Set(value As Decimal)
            mRecievePrice = value
            OnPropertyChange("RecievePrice")
        End Set
    End Property

    ''' <summary>
    ''' Innprisen i bestillingens valuta; settes den, regnes innprisen om med bestillingens kurs.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n", 80, "Valutapris")>
    Public Property RecieveCurrencyPrice As Decimal
        Get
            Dim c = If(mPurchaseOrder Is Nothing, Nothing, mPurchaseOrder.Currency)
            ' Without a parent, in local currency (ID 0) or with rate 0, the local RecievePrice is
            ' returned unchanged.
            If c Is Nothing OrElse c.ID = 0 OrElse c.ExchangeRate = 0 Then Return mRecievePrice
            ' Local price × unit / rate. For example, 105 local at rate 10.5 per unit 1 gives 10.
            ' A unit of 0 is treated as 1.
            Return mRecievePrice * Math.Max(c.ExchangeUnit, 1) / c.ExchangeRate
        End Get
        Set(value As Decimal)
            Dim c = If(mPurchaseOrder Is Nothing, Nothing, mPurchaseOrder.Currency)
            ' The inverse of the getter: 10 in currency at rate 10.5 per unit 1 stores 105 as
            ' RecievePrice.
            RecievePrice = If(c Is Nothing OrElse c.ID = 0, value, value * c.ExchangeRate / Math.Max(c.ExchangeUnit, 1))
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n", 80, "Valutabeløp", True)>
    Public ReadOnly Property RecieveCurrencyAmount As Decimal
        Get
            ' Example: 5 × 10 × (1 − 20/100) = 40 in the order's currency.
            Return mRecieveCount * RecieveCurrencyPrice * (1 - mDiscount / 100)
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "n", 60, "Frakt")>
    Public Property RecieveFreight As Decimal
        Get
            ' A received line reports its stored freight; an ordered line reports the freight
            ' being entered for this receipt.
            Return If(mLineType = 2, mFreight, mRecieveFreight)
        End Get
        Set(value As Decimal)
            mRecieveFreight = value
            OnPropertyChange("RecieveFreight")
        End Set
    End Property

    ''' <summary>
    ''' Antallet på den elektroniske pakkseddelen.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "0.###", 60, "EAntall", True)>
    Public Property EPLCount As Decimal
        Get
            Return mEPLCount
        End Get
        Set(value As Decimal)
            mEPLCount = value
            OnPropertyChange("EPLCount")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0", 60, "Etiketter")>
    Public Property LabelCount As Decimal
        Get
            Return mLabelCount
        End Get
        Set(value As Decimal)
            ' Raises no property change and is not saved.
            mLabelCount = value
        End Set
    End Property

    ''' <summary>
    ''' Serienumrene tatt inn på denne mottakslinjen.
    ''' </summary>
    Public ReadOnly Property SerialNumbers As SmartList(Of SerialNumber)
        Get
            If mSerialNumbers Is Nothing Then
                ' Only a saved received line loads its serial numbers, matched on this line's ID.
                ' Any other line gets an empty list.
                mSerialNumbers = If(mID > 0 AndAlso mLineType = 2, New SmartList(Of SerialNumber)("InType=" & CInt(SerialNumberInType.PurchaseOrderLine) & " and InID=" & mID), New SmartList(Of SerialNumber))
            End If
            Return mSerialNumbers
        End Get
    End Property

    ''' <summary>
    ''' Gjør linjen til mottakslinjen for det som tas imot på Ordered, med snittprisen etter mottaket.
    ''' </summary>
    Friend Sub SetRecieved(ByVal Ordered As PurchaseOrderLine, ByVal PurchaseDate As Date, ByVal Average As Decimal)
        ' Only fields are copied; the caller saves the line. mCount takes the quantity being
        ' received, not the ordered quantity.
        mArticleID = Ordered.mArticleID
        mSizeColorID = Ordered.mSizeColorID
        ' If the ordered line has no location, the location this line got from the order in its
        ' constructor is kept.
        mLocationID = If(Ordered.mLocationID = 0, mLocationID, Ordered.mLocationID)
        mLineType = 2
        mCount = Ordered.mRecieveCount
        mPrice = Ordered.mRecievePrice
        mDiscount = Ordered.mDiscount
        mFreight = Ordered.mRecieveFreight
        mPurchaseDate = PurchaseDate
        ' On this received line, the column holds the new average price.
        mToRecieveAverage = Average
    End Sub

    ''' <summary>
    ''' En telt linje på en varetelling blir en mottakslinje med differansen mot saldoen.
    ''' </summary>
    Friend Sub SetAdjustment(ByVal Counted As PurchaseOrderLine, ByVal Difference As Decimal, ByVal PurchaseDate As Date)
        ' The difference can be negative. Price and average come from the article's current
        ' values, while discount and freight stay as they were.
        mArticleID = Counted.mArticleID
        mSizeColorID = Counted.mSizeColorID
        mLocationID = Counted.mLocationID
        mLineType = 2
        mCount = Difference
        mPrice = Counted.Article.PurchasePrice
        mPurchaseDate = PurchaseDate
        mToRecieveAverage = Counted.Article.AveragePurchasePrice
    End Sub
#End Region

#Region "Database"
    ''' <summary>
    ''' Table layout for PurchaseOrderLines; ArticleID is declared against Articles.ArticleID.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("PurchaseOrderLineID", "int", True, False, String.Empty),
                New ColumnDef("PurchaseOrderID", "int", False),
                New ColumnDef("ArticleID", "int", False, "Articles", "ArticleID"),
                New ColumnDef("SizeColorID", "int", False),
                New ColumnDef("LocationID", "int", False),
                New ColumnDef("LineType", "int", False, False, "0"),
                New ColumnDef("Count", "decimal(18,4)", False, False, "0"),
                New ColumnDef("ToRecieveAverage", "decimal(18,4)", False, False, "0"),
                New ColumnDef("PurchaseDate", "datetime", False),
                New ColumnDef("Price", "decimal(18,4)", False, False, "0"),
                New ColumnDef("Discount", "decimal(18,4)", False, False, "0"),
                New ColumnDef("Freight", "decimal(18,4)", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "PurchaseOrderLineID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' mPurchaseOrder is not reset, so a cleared line stays linked to its order.
        mPurchaseOrderID = 0
        mArticleID = 0
        If mArticle IsNot Nothing Then mArticle.Clear()
        mSizeColorID = 0
        mLocationID = 0
        mLineType = 0
        mCount = 0
        mToRecieveAverage = 0
        mPurchaseDate = Nothing
        mPrice = 0
        mDiscount = 0
        mFreight = 0
        mRecieveCount = 0
        mRecievePrice = 0
        mRecieveFreight = 0
        mEPLCount = 0
        mSerialNumbers = Nothing
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Deletes only this row; any serial numbers referring to it are not touched here.
        Using cmd As New SqlCommand("delete from PurchaseOrderLines where PurchaseOrderLineID=@PurchaseOrderLineID", SqlCon)
            cmd.Parameters.AddWithValue("PurchaseOrderLineID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Bestillingens linjer (LineType 1), for SmartList(Of PurchaseOrderLine)(bestilling).
    ''' </summary>
    Private Function FillChild(ByRef SqlReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        ' The parent is set before reading, so loaded lines can raise events and convert currency
        ' through it.
        mPurchaseOrder = DirectCast(Parent, PurchaseOrder)
        ' Only ordered lines are loaded into the order's list. closeReader False keeps the reader
        ' open for the next row.
        Return FetchMe(SqlReader, "PurchaseOrderID=" & Parent.ID & " and LineType=1", False)
    End Function

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' The caller's filter is used as the where clause. If it has no order by, the rows are
            ' ordered by ID.
            Dim cmd As New SqlCommand("select PurchaseOrderLineID, PurchaseOrderID, ArticleID, SizeColorID, LocationID, LineType, [Count], ToRecieveAverage, PurchaseDate, Price, Discount, Freight from PurchaseOrderLines" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(If(filter, "").ToLower.Contains("order by"), "", " order by PurchaseOrderLineID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mPurchaseOrderID = IsNull(SqlReader(1), 0)
            mArticleID = IsNull(SqlReader(2), 0)
            mSizeColorID = IsNull(SqlReader(3), 0)
            mLocationID = IsNull(SqlReader(4), 0)
            mLineType = IsNull(SqlReader(5), 0)
            mCount = IsNull(SqlReader(6), 0D)
            mToRecieveAverage = IsNull(SqlReader(7), 0D)
            ' A NULL PurchaseDate becomes Nothing instead of a default date.
            mPurchaseDate = If(IsDBNull(SqlReader(8)), CType(Nothing, Date?), SqlReader.GetDateTime(8))
            mPrice = IsNull(SqlReader(9), 0D)
            mDiscount = IsNull(SqlReader(10), 0D)
            mFreight = IsNull(SqlReader(11), 0D)
            ' An ordered line starts receiving at its ordered price; other line types start at 0.
            mRecievePrice = If(mLineType = 1, mPrice, 0D)
            mSerialNumbers = Nothing
            ' Dropping the cached article makes the next access load the fetched ArticleID.
            mArticle = Nothing
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into PurchaseOrderLines (PurchaseOrderID, ArticleID, SizeColorID, LocationID, LineType, [Count], ToRecieveAverage, PurchaseDate, Price, Discount, Freight) values (@PurchaseOrderID, @ArticleID, @SizeColorID, @LocationID, @LineType, @Count, @ToRecieveAverage, @PurchaseDate, @Price, @Discount, @Freight); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update PurchaseOrderLines set PurchaseOrderID=@PurchaseOrderID, ArticleID=@ArticleID, SizeColorID=@SizeColorID, LocationID=@LocationID, LineType=@LineType, [Count]=@Count, ToRecieveAverage=@ToRecieveAverage, PurchaseDate=@PurchaseDate, Price=@Price, Discount=@Discount, Freight=@Freight where PurchaseOrderLineID=@PurchaseOrderLineID; select @PurchaseOrderLineID"
            End If
            cmd.Parameters.AddWithValue("PurchaseOrderLineID", mID)
            ' IDs of 0 are stored as NULL, and FetchMe reads NULL back as 0.
            cmd.Parameters.AddWithValue("PurchaseOrderID", If(mPurchaseOrderID = 0, CObj(DBNull.Value), mPurchaseOrderID))
            cmd.Parameters.AddWithValue("ArticleID", If(mArticleID = 0, CObj(DBNull.Value), mArticleID))
            cmd.Parameters.AddWithValue("SizeColorID", If(mSizeColorID = 0, CObj(DBNull.Value), mSizeColorID))
            cmd.Parameters.AddWithValue("LocationID", If(mLocationID = 0, CObj(DBNull.Value), mLocationID))
            cmd.Parameters.AddWithValue("LineType", mLineType)
            cmd.Parameters.AddWithValue("Count", mCount)
            cmd.Parameters.AddWithValue("ToRecieveAverage", mToRecieveAverage)
            ' A date without a value is stored as NULL.
            cmd.Parameters.AddWithValue("PurchaseDate", If(mPurchaseDate.HasValue, CObj(mPurchaseDate.Value), DBNull.Value))
            cmd.Parameters.AddWithValue("Price", mPrice)
            cmd.Parameters.AddWithValue("Discount", mDiscount)
            cmd.Parameters.AddWithValue("Freight", mFreight)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' ExecuteScalar returns the new identity after an insert, or the same ID after an
                ' update.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
