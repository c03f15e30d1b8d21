Imports System.ComponentModel
Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En bestilling til en leverandør (tabellen PurchaseOrders, OrderType 0). Linjene (LineType 1)
''' er det som er bestilt; ToRecieveAverage er antallet som ennå ventes. Varemottak legger en
''' mottakslinje (LineType 2) per vare, og det er den som gir lagerbeholdningen. Varetellinger
''' (StockOrder) ligger i samme tabell med OrderType 1, lageroverføringer (StockTransferOrder, med
''' ToLocationID) med OrderType 2.
''' </summary>
<PCKClass("ID,Supplier,OrderDate,Reference,Employee,SentToSupplier,AllRecieved", "ID", "Bestilling", "Bestillinger")>
Public Class PurchaseOrder
    Inherits ObjectBase

    ''' <summary>
    ''' Raised through OnChooseArticle when a line's ArticleNo matches more than one article; the
    ''' handler puts the chosen article on the event args.
    ''' </summary>
    Public Event ChooseArticle(ByVal sender As Object, ByVal e As ChooseArticleEventArgs)
    ''' <summary>
    ''' Raised by AddOrderLine, and through OnChooseSizeColor from a line, when an article uses
    ''' size/color and none was given; the handler supplies the SizeColorID, and for AddOrderLine
    ''' also a count and more sizes/colors.
    ''' </summary>
    Public Event ChooseSizeColor(ByVal sender As Object, ByVal e As ChooseSizeColorEventArgs)
    ''' <summary>
    ''' Raised through OnCreateArticle when "+" is typed as an article number.
    ''' </summary>
    Public Event CreateArticle(ByVal sender As Object, ByVal e As CreateArticleEventArgs)
    ''' <summary>
    ''' Raised through OnCreateArticleNotFound when no article matches the typed text.
    ''' </summary>
    Public Event CreateArticleNotFound(ByVal sender As Object, ByVal e As CreateArticleEventArgs)

    ''' <summary>
    ''' Written to the OrderType column and used as the first condition in FetchMe, so only rows of
    ''' this type are read. It is never assigned here, so it stays 0 unless a derived class sets it.
    ''' </summary>
    Protected mOrderType As Integer
    Private mSupplierID As Integer
    Private mSupplier As Supplier
    Private mEmployeeID As Integer
    Private mEmployee As Employee
    Private mCurrencyID As Integer
    Private mCurrency As Currency
    Private mLocationID As Integer
    Private mOrderDate As Date
    Private mReference As String
    Private mSentToSupplier As Boolean
    Private mAllRecieved As Boolean
    Private mPackingListNo As Integer
    Private mOrderLines As SmartList(Of PurchaseOrderLine)

    Public Sub New()
        Init()
        ClearMe()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 150, "Leverandør")>
    Public ReadOnly Property Supplier As Supplier
        Get
            ' The supplier is loaded the first time it is read. Its IdChanged handler copies the
            ' new ID into mSupplierID, so picking another supplier on the object changes the
            ' order's SupplierID. The property-change event is raised only when that ID actually
            ' differs.
            If mSupplier Is Nothing Then
                mSupplier = New Supplier(mSupplierID)
                mSupplier.SetDenyCreate(True)
                AddHandler mSupplier.IdChanged, Sub(s, e) If ChangeProperty(mSupplierID, mSupplier.ID) Then OnPropertyChange("Supplier")
            End If
            Return mSupplier
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 120, "Medarbeider")>
    Public ReadOnly Property Employee As Employee
        Get
            ' Same lazy pattern as Supplier: changing the employee object's ID is written back to
            ' mEmployeeID.
            If mEmployee Is Nothing Then
                mEmployee = New Employee(mEmployeeID)
                mEmployee.SetDenyCreate(True)
                AddHandler mEmployee.IdChanged, Sub(s, e) If ChangeProperty(mEmployeeID, mEmployee.ID) Then OnPropertyChange("Employee")
            End If
            Return mEmployee
        End Get
    End Property

    ''' <summary>
    ''' Valutaen bestillingen er i (ID 0 = lokal valuta). Kursen på objektet er den som brukes ved
    ''' mottak, også når den er satt til dagens kurs uten å lagres på valutaen.
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 80, "Valuta")>
    Public ReadOnly Property Currency As Currency
        Get
            ' Same lazy pattern as Supplier. An ID of 0 stands for local currency and is saved as
            ' NULL.
            If mCurrency Is Nothing Then
                mCurrency = New Currency(mCurrencyID)
                mCurrency.SetDenyCreate(True)
                AddHandler mCurrency.IdChanged, Sub(s, e) If ChangeProperty(mCurrencyID, mCurrency.ID) Then OnPropertyChange("Currency")
            End If
            Return mCurrency
        End Get
    End Property

    Public Property LocationID As Integer
        Get
            Return mLocationID
        End Get
        Set(value As Integer)
            ' Only sets the order's own field. New lines copy it when they are constructed, so
            ' lines that already exist keep their old location.
            If ChangeProperty(mLocationID, value) Then OnPropertyChange("LocationID")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Dato")>
    Public ReadOnly Property OrderDate As Date
        Get
            Return mOrderDate
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 120, "Merket")>
    Public Property Reference As String
        Get
            Return mReference
        End Get
        Set(value As String)
            If ChangeProperty(mReference, value) Then OnPropertyChange("Reference")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Sendt")>
    Public Property SentToSupplier As Boolean
        Get
            Return mSentToSupplier
        End Get
        Set(value As Boolean)
            If ChangeProperty(mSentToSupplier, value) Then OnPropertyChange("SentToSupplier")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Alt mottatt")>
    Public ReadOnly Property AllRecieved As Boolean
        Get
            Return mAllRecieved
        End Get
    End Property

    ''' <summary>
    ''' Marks the order as fully received without saving it; the flag is written by the next Save.
    ''' </summary>
    Friend Sub SetAllRecieved()
        mAllRecieved = True
        SetObjectState(IObjectBase.ObjectStateEnum.Modified)
        SetIsChanged(True)
    End Sub

    Public ReadOnly Property GetPackingListNo As String
        Get
            ' A packing list number of 0 means none, and is shown as an empty string.
            Return If(mPackingListNo = 0, String.Empty, mPackingListNo.ToString)
        End Get
    End Property

    ''' <summary>
    ''' Pakkseddelnummeret siste elektroniske pakkseddel ble hentet med (lagres straks når
    ''' bestillingen er lagret).
    ''' </summary>
    Public Sub SetPackingListNo(ByVal PackingListNo As Integer)
        ' The field is always updated. For an order not yet saved (ID 0), the value is stored by
        ' the insert in SaveMe instead of by this update.
        mPackingListNo = PackingListNo
        If mID > 0 Then
            Using dbc As New SqlConnection(Database.CurrentDatabase)
                Using cmd As New SqlCommand("update PurchaseOrders set PackingListNo=@PackingListNo where PurchaseOrderID=@PurchaseOrderID", dbc)
                    cmd.Parameters.AddWithValue("PackingListNo", PackingListNo)
                    cmd.Parameters.AddWithValue("PurchaseOrderID", mID)
                    dbc.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End If
    End Sub

    Public ReadOnly Property OrderLines As SmartList(Of PurchaseOrderLine)
        Get
            If mOrderLines Is Nothing Then
                ' The second argument is False for an unsaved order (ID 0).
                mOrderLines = New SmartList(Of PurchaseOrderLine)(Me, mID > 0)
                ' In a single-line If, both statements after the colon belong to the Then. Once
                ' any line changes, the order is marked modified and changed, so Save also runs
                ' for line edits.
                AddHandler mOrderLines.IsChangedChanged, Sub(s, e) If e.NewState Then SetObjectState(IObjectBase.ObjectStateEnum.Modified) : SetIsChanged(True)
            End If
            Return mOrderLines
        End Get
    End Property
#End Region

#Region "Linjer"
    Friend Sub OnChooseArticle(ByVal sender As Object, ByVal e As ChooseArticleEventArgs)
        RaiseEvent ChooseArticle(sender, e)
    End Sub

    Friend Sub OnChooseSizeColor(ByVal sender As Object, ByVal e As ChooseSizeColorEventArgs)
        RaiseEvent ChooseSizeColor(sender, e)
    End Sub

    Friend Sub OnCreateArticle(ByVal sender As Object, ByVal e As CreateArticleEventArgs)
        RaiseEvent CreateArticle(sender, e)
    End Sub

    Friend Sub OnCreateArticleNotFound(ByVal sender As Object, ByVal e As CreateArticleEventArgs)
        RaiseEvent CreateArticleNotFound(sender, e)
    End Sub

    ''' <summary>
    ''' Bestiller Count av en vare. Har varen farge/størrelse og ingen er gitt, spørres det med
    ''' ChooseSizeColor; flere farger/størrelser fra valget blir egne linjer.
    ''' </summary>
    Public Sub AddOrderLine(ByVal ArticleID As Integer, ByVal SizeColorID As Integer, ByVal LocationID As Integer, ByVal Count As Decimal)
        Dim article As New Article(ArticleID)
        ' Asks for a size/color only when the caller passed 0 and the article uses them. A caller
        ' that passes a SizeColorID never triggers the event.
        If SizeColorID = 0 AndAlso article.UseSizeColor Then
            Dim e As New ChooseSizeColorEventArgs(article)
            RaiseEvent ChooseSizeColor(Me, e)
            SizeColorID = e.SizeColorID
            ' A count of 0 from the handler keeps the Count the caller passed.
            If e.Count <> 0 Then Count = e.Count
            If e.AdditionalSizeColors IsNot Nothing Then
                For Each sc In e.AdditionalSizeColors
                    ' The chosen size/color is skipped here because it gets its own line below.
                    ' This avoids two lines for it. The extra lines are added before the main one.
                    If sc.SizeColor.ID <> SizeColorID Then AddLine(ArticleID, sc.SizeColor.ID, LocationID, sc.Count)
                Next
            End If
        End If
        ' When the event is not raised, the line gets exactly the passed article, size/color and
        ' count.
        AddLine(ArticleID, SizeColorID, LocationID, Count)
    End Sub

    ''' <summary>
    ''' Builds a LineType 1 line on this order. It sets the article first, so the price comes from
    ''' the article's purchase price.
    ''' </summary>
    Private Function AddLine(ByVal ArticleID As Integer, ByVal SizeColorID As Integer, ByVal LocationID As Integer, ByVal Count As Decimal) As PurchaseOrderLine
        Dim line As New PurchaseOrderLine(Me)
        line.SetArticle(ArticleID, SizeColorID)
        ' A LocationID of 0 keeps the order's location, which the constructor copied.
        If LocationID > 0 Then line.SetLocationID(LocationID)
        ' On a new ordered line, the Count setter also raises the waiting quantity. For example,
        ' going from 0 to 5 makes ToRecieveCount 5.
        line.Count = Count
        OrderLines.Add(line)
        Return line
    End Function

    ''' <summary>
    ''' En linje fra en elektronisk pakkseddel: antallet legges i EPLCount, og i antall å motta
    ''' når NoEplToCount ikke er satt. Pris og rabatt (i lokal valuta) settes når de er gitt.
    ''' </summary>
    Public Sub ReceiveOrderLine(ByVal ArticleNo As String, ByVal Count As Decimal, ByVal Price As Decimal?, ByVal Discount As Decimal?, ByVal NoEplToCount As Boolean)
        ' Matches on article number, ignoring case, and takes the first match. If several
        ' size/color lines share the number, only the first line is updated.
        Dim line = OrderLines.FirstOrDefault(Function(l) String.Equals(l.ArticleNo, ArticleNo, StringComparison.OrdinalIgnoreCase))
        If line Is Nothing Then
            line = New PurchaseOrderLine(Me)
            ' The ArticleNo setter does the lookup and may raise ChooseArticle, CreateArticle or
            ' CreateArticleNotFound.
            line.ArticleNo = ArticleNo
            ' If no article was resolved, the line is dropped before it is added, and the caller
            ' gets a WarningException.
            If line.Article.ID = 0 Then Throw New WarningException("Fant ikke varenr " & ArticleNo)
            OrderLines.Add(line)
        End If
        ' EPLCount adds up across repeated calls, until Recieve resets it.
        line.EPLCount += Count
        ' With NoEplToCount set, the packing list quantity is only recorded and is not queued for
        ' receiving.
        If Not NoEplToCount Then line.RecieveCount += Count
        If Price.HasValue Then line.RecievePrice = Price.Value
        If Discount.HasValue Then line.Discount = Discount.Value
    End Sub

    ''' <summary>
    ''' Antall å motta av en vare (fra håndterminal); finnes ingen linje med varen, lages en.
    ''' </summary>
    Public Sub ReceiveOrderLine(ByVal ArticleID As Integer, ByVal SizeColorID As Integer, ByVal LocationID As Integer, ByVal Count As Decimal)
        ' Matches on article and size/color only; LocationID is used just when a new line has to
        ' be created.
        Dim line = OrderLines.FirstOrDefault(Function(l) l.Article.ID = ArticleID AndAlso l.SizeColorID = SizeColorID)
        ' The new line is created with Count 0, so nothing is marked as waiting. Goods that were
        ' never ordered can be received this way.
        If line Is Nothing Then line = AddLine(ArticleID, SizeColorID, LocationID, 0)
        line.RecieveCount += Count
    End Sub

    ''' <summary>
    ''' Tar imot RecieveCount på hver linje: lager en mottakslinje (lager øker), setter varens
    ''' innpris og snittpris (i lokal valuta, omregnet fra bestillingens valuta) og trekker fra det
    ''' som ventes. Når ingen linje venter mer, er bestillingen alt mottatt.
    ''' </summary>
    Public Sub Recieve()
        ' Received lines copy PurchaseOrder.ID in their constructor, so the order must have a
        ' database ID and its lines must be saved before any received line is created.
        If mID = 0 OrElse IsChanged Then Save()
        Dim now As Date = Date.Now
        For Each line In OrderLines
            If line.RecieveCount <> 0 Then
                ' Unit cost is the discounted price plus freight per unit. For example, price 100,
                ' discount 10 and freight 5 give 100 × 0.9 + 5 = 95.
                Dim cost As Decimal = line.RecievePrice * (1 - line.Discount / 100) + line.RecieveFreight
                ' Negative stock is treated as 0, so receiving into negative stock makes the
                ' average equal to the new cost.
                Dim stock As Decimal = Math.Max(line.Article.Stock, 0)
                ' Weighted average of the existing stock and the new goods. For example, 4 in
                ' stock at 80 plus 6 received at 95 gives (320 + 570) / 10 = 89. If stock plus
                ' received is 0 or less, the cost is used instead.
                Dim average As Decimal = If(stock + line.RecieveCount > 0, (stock * line.Article.AveragePurchasePrice + line.RecieveCount * cost) / (stock + line.RecieveCount), cost)
                ' The received line is saved on its own and is not added to OrderLines. Being
                ' LineType 2, it is also never loaded back into OrderLines by FillChild.
                Dim received As New PurchaseOrderLine(Me)
                received.SetRecieved(line, now, average)
                received.Save()
                line.Article.PurchasePrice = cost
                line.Article.AveragePurchasePrice = average
                line.Article.Freight = line.RecieveFreight
                If Currency.ID > 0 Then
                    ' Only for a foreign currency: the article records the currency and the
                    ' currency price, which is converted back from the local RecievePrice.
                    line.Article.Currency.ID = Currency.ID
                    line.Article.CurrencyPurchasePrice = line.RecieveCurrencyPrice
                End If
                line.Article.AcceptChanges()
                ' Reduces what is still waiting, never below 0. For example, 10 waiting with 12
                ' received gives 0.
                line.SetToRecieveCount(Math.Max(line.ToRecieveCount - line.RecieveCount, 0))
                ' Clearing both counts keeps a later Recieve from booking the same quantity twice.
                line.RecieveCount = 0
                line.EPLCount = 0
            End If
        Next
        ' All returns True for an empty list, so an order without lines becomes fully received.
        mAllRecieved = OrderLines.All(Function(l) l.ToRecieveCount <= 0)
        ' Forces a write, so AllRecieved and the lines' new waiting counts reach the database even
        ' if nothing else was marked changed.
        SetObjectState(IObjectBase.ObjectStateEnum.Modified)
        Save()
    End Sub
#End Region

#Region "Database"
    ''' <summary>
    ''' Table layout for PurchaseOrders. ToLocationID is listed here but is not read or written by
    ''' this class's SQL.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("PurchaseOrderID", "int", True, False, String.Empty),
                New ColumnDef("OrderType", "int", False, False, "0"),
                New ColumnDef("SupplierID", "int", False),
                New ColumnDef("EmployeeID", "int", False),
                New ColumnDef("CurrencyID", "int", False),
                New ColumnDef("LocationID", "int", False),
                New ColumnDef("ToLocationID", "int", False),
                New ColumnDef("OrderDate", "datetime", False),
                New ColumnDef("Reference", "nvarchar(100)", False, False, "''"),
                New ColumnDef("SentToSupplier", "bit", False, False, "0"),
                New ColumnDef("AllRecieved", "bit", False, False, "0"),
                New ColumnDef("PackingListNo", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' Names the key column.
        mSqlId = "PurchaseOrderID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' Linked objects are cleared rather than dropped, so their IdChanged handlers stay
        ' attached.
        mSupplierID = 0
        If mSupplier IsNot Nothing Then mSupplier.Clear()
        mEmployeeID = 0
        If mEmployee IsNot Nothing Then mEmployee.Clear()
        mCurrencyID = 0
        If mCurrency IsNot Nothing Then mCurrency.Clear()
        mLocationID = 0
        ' A cleared order defaults to the current date and time.
        mOrderDate = Date.Now
        mReference = String.Empty
        mSentToSupplier = False
        mAllRecieved = False
        mPackingListNo = 0
        ' Dropping the list makes the next OrderLines access build a new one for the current ID.
        mOrderLines = Nothing
        SetIsValid(True)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Only ordered lines (LineType 1) are deleted with the order. Received lines (LineType 2)
        ' with this PurchaseOrderID are left in the table.
        Using cmd As New SqlCommand("delete from PurchaseOrderLines where PurchaseOrderID=@PurchaseOrderID and LineType=1; delete from PurchaseOrders where PurchaseOrderID=@PurchaseOrderID", SqlCon)
            cmd.Parameters.AddWithValue("PurchaseOrderID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' The caller's filter is ANDed after the OrderType condition, with any " order by "
            ' tail split off. For example, "SupplierID=3 order by OrderDate" gives "OrderType=0
            ' and (SupplierID=3)". A filter that starts with "order by" adds no condition.
            Dim where As String = "OrderType=" & mOrderType & If(String.IsNullOrEmpty(filter) OrElse filter.Trim.ToLower.StartsWith("order by"), "", " and (" & filter.Split({" order by ", " ORDER BY "}, StringSplitOptions.None)(0) & ")")
            ' Uses the caller's order by clause if there is one, otherwise orders by ID.
            Dim order As String = If(If(filter, "").ToLower.Contains("order by"), filter.Substring(filter.ToLower.IndexOf("order by")), "order by PurchaseOrderID")
            Dim cmd As New SqlCommand("select PurchaseOrderID, SupplierID, EmployeeID, CurrencyID, LocationID, OrderDate, Reference, SentToSupplier, AllRecieved, PackingListNo from PurchaseOrders where " & where & " " & order, SqlCon)
            ' With CloseConnection, closing the reader also closes the connection opened above.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mSupplierID = IsNull(SqlReader(1), 0)
            mEmployeeID = IsNull(SqlReader(2), 0)
            mCurrencyID = IsNull(SqlReader(3), 0)
            mLocationID = IsNull(SqlReader(4), 0)
            mOrderDate = IsNull(SqlReader(5), Date.Now)
            mReference = IsNull(SqlReader(6), String.Empty)
            mSentToSupplier = IsNull(SqlReader(7), False)
            mAllRecieved = IsNull(SqlReader(8), False)
            mPackingListNo = IsNull(SqlReader(9), 0)
            ' Already created linked objects are pointed at the fetched IDs, so they stay
            ' consistent with the row.
            If mSupplier IsNot Nothing Then mSupplier.ID = mSupplierID
            If mEmployee IsNot Nothing Then mEmployee.ID = mEmployeeID
            If mCurrency IsNot Nothing Then mCurrency.ID = mCurrencyID
            ' Lines belong to the previous row, so they are reloaded lazily.
            mOrderLines = Nothing
            SetIsValid(True)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' IdChanged is raised only when a different row was read.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' With closeReader False and a row found, the reader is left open in the ByRef argument,
        ' so the caller can fetch the next row.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                ' Both statements end with a select that returns the row ID: the new identity
                ' value after an insert, or the same ID after an update.
                cmd.CommandText = "insert into PurchaseOrders (OrderType, SupplierID, EmployeeID, CurrencyID, LocationID, OrderDate, Reference, SentToSupplier, AllRecieved, PackingListNo) values (@OrderType, @SupplierID, @EmployeeID, @CurrencyID, @LocationID, @OrderDate, @Reference, @SentToSupplier, @AllRecieved, @PackingListNo); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update PurchaseOrders set OrderType=@OrderType, SupplierID=@SupplierID, EmployeeID=@EmployeeID, CurrencyID=@CurrencyID, LocationID=@LocationID, OrderDate=@OrderDate, Reference=@Reference, SentToSupplier=@SentToSupplier, AllRecieved=@AllRecieved, PackingListNo=@PackingListNo where PurchaseOrderID=@PurchaseOrderID; select @PurchaseOrderID"
            End If
            cmd.Parameters.AddWithValue("PurchaseOrderID", mID)
            cmd.Parameters.AddWithValue("OrderType", mOrderType)
            ' Foreign keys of 0 are stored as NULL. FetchMe maps NULL back to 0.
            cmd.Parameters.AddWithValue("SupplierID", If(mSupplierID = 0, CObj(DBNull.Value), mSupplierID))
            cmd.Parameters.AddWithValue("EmployeeID", If(mEmployeeID = 0, CObj(DBNull.Value), mEmployeeID))
            cmd.Parameters.AddWithValue("CurrencyID", If(mCurrencyID = 0, CObj(DBNull.Value), mCurrencyID))
            cmd.Parameters.AddWithValue("LocationID", If(mLocationID = 0, CObj(DBNull.Value), mLocationID))
            cmd.Parameters.AddWithValue("OrderDate", mOrderDate)
            cmd.Parameters.AddWithValue("Reference", If(mReference, String.Empty))
            cmd.Parameters.AddWithValue("SentToSupplier", mSentToSupplier)
            cmd.Parameters.AddWithValue("AllRecieved", mAllRecieved)
            cmd.Parameters.AddWithValue("PackingListNo", mPackingListNo)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' A first insert changes the ID from 0, so listeners are told.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' Lines created before the first insert have PurchaseOrderID 0. They get the new ID here,
        ' before the lines' changes are accepted.
        For Each line In OrderLines
            line.SetPurchaseOrderID(mID)
        Next
        OrderLines.AcceptChanges()
    End Sub
#End Region
End Class
