Imports System.ComponentModel
Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En lageroverføring (tabellen PurchaseOrders, OrderType 2): varer flyttes fra ett lagersted
''' (LocationID) til et annet (ToLocationID). Linjene (StockTransferOrderLine) ligger i
''' PurchaseOrderLines med LineType 1. Når overføringen utføres (SetAllReceived og lagring), får hver
''' linje to mottakslinjer (LineType 2): minus antallet på fra-lageret og pluss på til-lageret.
''' </summary>
<PCKClass("ID,OrderDate,FromLocation,ToLocation,Reference,Employee,AllReceived", "ID", "Lageroverføring", "Lageroverføringer")>
Public Class StockTransferOrder
    Inherits ObjectBase

    ''' <summary>
    ''' These three events are raised only through the Friend On... methods below. Lines call those
    ''' methods while they resolve an ArticleNo, so a handler can pick among several hits, pick a
    ''' colour/size or register serial numbers.
    ''' </summary>
    Public Event ChooseArticle(ByVal sender As Object, ByVal e As ChooseArticleEventArgs)
    Public Event ChooseSizeColor(ByVal sender As Object, ByVal e As ChooseSizeColorEventArgs)
    Public Event SerialNumbersWanted(ByVal sender As Object)

    ''' <summary>
    ''' FetchMe reads only PurchaseOrders rows with this OrderType, and SaveMe writes it on insert,
    ''' so transfers never mix with other order types in the same table.
    ''' </summary>
    Private Const OrderType As Integer = 2

    ''' <summary>
    ''' Each ID field is the value that is stored. The object beside it is built on first use from
    ''' that ID and kept in step: its IdChanged handler copies the ID back, and FetchMe pushes
    ''' loaded IDs into objects that already exist.
    ''' </summary>
    Private mFromLocationID As Integer
    Private mFromLocation As Location
    Private mToLocationID As Integer
    Private mToLocation As Location
    Private mEmployeeID As Integer
    Private mEmployee As Employee
    Private mOrderDate As Date
    Private mReference As String
    Private mAllReceived As Boolean
    ''' <summary>
    ''' True once the LineType 2 movement lines exist in the database. FetchMe sets it from
    ''' AllReceived, and SaveMe sets it after writing the moves, so the stock is moved only once per
    ''' order.
    ''' </summary>
    Private mMoved As Boolean
    Private mOrderLines As SmartList(Of StockTransferOrderLine)

    ''' <summary>
    ''' Init comes first so that InitMe has set the key column before ClearMe resets the order to an
    ''' empty, invalid one dated now.
    ''' </summary>
    Public Sub New()
        Init()
        ClearMe()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 120, "Fra lager")>
    Public ReadOnly Property FromLocation As Location
        Get
            ' The object is built on first read. When the user changes its ID, ChangeProperty
            ' stores the new ID; only if it differs does the single-line If run both Validate,
            ' which checks whether from equals to, and the change notice.
            If mFromLocation Is Nothing Then
                mFromLocation = New Location(mFromLocationID)
                mFromLocation.SetDenyCreate(True)
                AddHandler mFromLocation.IdChanged, Sub(s, e) If ChangeProperty(mFromLocationID, mFromLocation.ID) Then Validate() : OnPropertyChange("FromLocation")
            End If
            Return mFromLocation
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 120, "Til lager")>
    Public ReadOnly Property ToLocation As Location
        Get
            ' Works the same way as FromLocation. The ID is kept in mToLocationID, which Error
            ' compares with mFromLocationID.
            If mToLocation Is Nothing Then
                mToLocation = New Location(mToLocationID)
                mToLocation.SetDenyCreate(True)
                AddHandler mToLocation.IdChanged, Sub(s, e) If ChangeProperty(mToLocationID, mToLocation.ID) Then Validate() : OnPropertyChange("ToLocation")
            End If
            Return mToLocation
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 120, "Medarbeider")>
    Public ReadOnly Property Employee As Employee
        Get
            ' Works the same way as the locations. A change to Employee revalidates the order,
            ' because an EmployeeID of 0 makes Error return a message.
            If mEmployee Is Nothing Then
                mEmployee = New Employee(mEmployeeID)
                mEmployee.SetDenyCreate(True)
                AddHandler mEmployee.IdChanged, Sub(s, e) If ChangeProperty(mEmployeeID, mEmployee.ID) Then Validate() : OnPropertyChange("Employee")
            End If
            Return mEmployee
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Dato", True)>
    Public ReadOnly Property OrderDate As Date
        Get
            Return mOrderDate
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Referanse")>
    Public Property Reference As String
        Get
            Return mReference
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string, so SaveMe always has a string to pass for
            ' Reference.
            If ChangeProperty(mReference, If(value, String.Empty)) Then OnPropertyChange("Reference")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Overført", True)>
    Public ReadOnly Property AllReceived As Boolean
        Get
            Return mAllReceived
        End Get
    End Property

    ''' <summary>
    ''' Merker overføringen som utført; varene flyttes når den lagres.
    ''' </summary>
    Public Sub SetAllReceived(ByVal Value As Boolean)
        ' This only sets the flag; SaveMe writes the moves when AllReceived is True and mMoved is
        ' False. Setting the flag back to False after the moves are saved writes no lines.
        If ChangeProperty(mAllReceived, Value) Then OnPropertyChange("AllReceived")
    End Sub

    Public ReadOnly Property OrderLines As SmartList(Of StockTransferOrderLine)
        Get
            If mOrderLines Is Nothing Then
                ' The second argument is whether the order already has an ID. A change in any line
                ' marks the order Modified and changed so that it is saved. Adding or removing a
                ' line revalidates, so the messages about no lines or a missing article stay
                ' current.
                mOrderLines = New SmartList(Of StockTransferOrderLine)(Me, mID > 0)
                AddHandler mOrderLines.IsChangedChanged, Sub(s, e) If e.NewState Then SetObjectState(IObjectBase.ObjectStateEnum.Modified) : SetIsChanged(True)
                AddHandler mOrderLines.ListChanged, Sub(s, e) Validate()
            End If
            Return mOrderLines
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Feil", True)>
    Public ReadOnly Property [Error] As String
        Get
            ' The checks run in order and the first one that fails gives the message. On a new
            ' order both location IDs are 0, so the message is about the same warehouse, even
            ' before the employee is checked.
            If mFromLocationID = mToLocationID Then Return "Fra- og til-lager kan ikke være det samme"
            If mEmployeeID = 0 Then Return "Velg medarbeider"
            If OrderLines.Count = 0 Then Return "Overføringen har ingen linjer"
            For Each l In OrderLines
                If l.Article.ID = 0 Then Return "En linje mangler vare"
            Next
            Return String.Empty
        End Get
    End Property

    Private Sub Validate()
        ' IsValid is True exactly when Error is empty, so the rules live in one place, Error.
        SetIsValid([Error] = String.Empty)
    End Sub
#End Region

#Region "Linjer"
    ''' <summary>
    ''' The line is passed on as the sender, so a handler knows which line is asking.
    ''' </summary>
    Friend Sub OnChooseArticle(ByVal sender As Object, ByVal e As ChooseArticleEventArgs)
        RaiseEvent ChooseArticle(sender, e)
    End Sub

    Friend Sub OnChooseSizeColor(ByVal sender As Object, ByVal e As ChooseSizeColorEventArgs)
        RaiseEvent ChooseSizeColor(sender, e)
    End Sub

    Friend Sub OnSerialNumbersWanted(ByVal sender As Object)
        RaiseEvent SerialNumbersWanted(sender)
    End Sub

    ''' <summary>
    ''' En linje med varen (varenummer, strekkode eller søketekst) og antallet.
    ''' </summary>
    Public Sub AddOrderLine(ByVal ArticleNo As String, ByVal Count As Integer)
        ' Count is set before ArticleNo because the ArticleNo setter uses it to make serial-number
        ' slots: Count 3 gives three empty slots. A colour/size choice with a nonzero count then
        ' replaces Count.
        Dim line As New StockTransferOrderLine(Me)
        line.Count = Count
        line.ArticleNo = ArticleNo
        OrderLines.Add(line)
    End Sub

    ''' <summary>
    ''' En linje med varen og fargen/størrelsen (fra håndterminal). Lagerstedet er til-lageret.
    ''' </summary>
    Public Sub AddOrderLine(ByVal ArticleID As Integer, ByVal SizeColorID As Integer, ByVal LocationID As Integer, ByVal Count As Decimal)
        ' SetArticle takes the IDs as they are given, with no lookup and none of the choose
        ' events.
        Dim line As New StockTransferOrderLine(Me)
        line.SetArticle(ArticleID, SizeColorID)
        line.Count = Count
        OrderLines.Add(line)
    End Sub
#End Region

#Region "Database"
    Protected Overrides Sub InitMe()
        ' The key column is shared with the other order types that use PurchaseOrders.
        mSqlId = "PurchaseOrderID"
    End Sub

    Protected Overrides Sub ClearMe()
        mFromLocationID = 0
        ' The existing objects are cleared rather than set to Nothing, so the IdChanged handlers
        ' added in the getters stay attached.
        If mFromLocation IsNot Nothing Then mFromLocation.Clear()
        mToLocationID = 0
        If mToLocation IsNot Nothing Then mToLocation.Clear()
        mEmployeeID = 0
        If mEmployee IsNot Nothing Then mEmployee.Clear()
        mOrderDate = Date.Now
        mReference = String.Empty
        mAllReceived = False
        mMoved = False
        If mOrderLines IsNot Nothing Then mOrderLines.Clear()
        ' A cleared order is invalid until Validate runs after a fetch or an edit.
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' This deletes only this order's LineType 1 lines, then the order row itself.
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
        ' With no reader passed in, the query is built here. Any "order by" in the filter is cut
        ' off and used as the sort. For example, "EmployeeID=3 order by OrderDate" gives "where
        ' OrderType=2 and (EmployeeID=3) order by OrderDate". The parentheses keep an "or" in the
        ' filter inside the OrderType condition.
        If SqlReader Is Nothing Then
            filter = If(filter, String.Empty)
            Dim order As String = " order by PurchaseOrderID"
            Dim i = filter.ToLower.IndexOf("order by")
            If i >= 0 Then
                order = " " & filter.Substring(i)
                filter = filter.Substring(0, i)
            End If
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select PurchaseOrderID, LocationID, ToLocationID, EmployeeID, OrderDate, Reference, AllRecieved from PurchaseOrders where OrderType=" & OrderType & If(String.IsNullOrWhiteSpace(filter), "", " and (" & filter & ")") & order, SqlCon)
            ' CloseConnection makes closing the reader also close SqlCon.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' Each call reads one row. Because the reader is ByRef, a caller can pass it back to move
        ' through the next rows.
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mFromLocationID = IsNull(SqlReader(1), 0)
            mToLocationID = IsNull(SqlReader(2), 0)
            mEmployeeID = IsNull(SqlReader(3), 0)
            mOrderDate = IsNull(SqlReader(4), Date.Now)
            mReference = IsNull(SqlReader(5), String.Empty)
            mAllReceived = IsNull(SqlReader(6), False)
            ' An order loaded as already transferred counts as moved, so saving it again writes no
            ' second set of movement lines.
            mMoved = mAllReceived
            ' Only objects that already exist are updated here; the others are built from the new
            ' IDs when first read.
            If mFromLocation IsNot Nothing Then mFromLocation.ID = mFromLocationID
            If mToLocation IsNot Nothing Then mToLocation.ID = mToLocationID
            If mEmployee IsNot Nothing Then mEmployee.ID = mEmployeeID
            ' The lines are reloaded only if the list was already built; otherwise the getter
            ' builds it later with mID > 0.
            If mOrderLines IsNot Nothing Then mOrderLines.Fill(Me)
            Validate()
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader stays open for the next call unless the caller asked to close it or no row
        ' was found.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    ''' <summary>
    ''' Lagrer overføringen og linjene. Er den merket utført og ikke utført før, flyttes varene:
    ''' en mottakslinje med minus antallet på fra-lageret og en med antallet på til-lageret.
    ''' </summary>
    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' The insert returns scope_identity() and the update selects the same ID back, so
            ' ExecuteScalar gives the order's ID in both cases.
            If mID = 0 Then
                cmd.CommandText = "insert into PurchaseOrders (OrderType, EmployeeID, LocationID, ToLocationID, OrderDate, Reference, AllRecieved) values (@OrderType, @EmployeeID, @LocationID, @ToLocationID, @OrderDate, @Reference, @AllRecieved); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update PurchaseOrders set EmployeeID=@EmployeeID, LocationID=@LocationID, ToLocationID=@ToLocationID, Reference=@Reference, AllRecieved=@AllRecieved where PurchaseOrderID=@PurchaseOrderID; select @PurchaseOrderID"
            End If
            cmd.Parameters.AddWithValue("PurchaseOrderID", mID)
            cmd.Parameters.AddWithValue("OrderType", OrderType)
            ' An ID of 0 is stored as NULL, and FetchMe maps NULL back to 0.
            cmd.Parameters.AddWithValue("EmployeeID", If(mEmployeeID = 0, CObj(DBNull.Value), mEmployeeID))
            cmd.Parameters.AddWithValue("LocationID", If(mFromLocationID = 0, CObj(DBNull.Value), mFromLocationID))
            cmd.Parameters.AddWithValue("ToLocationID", If(mToLocationID = 0, CObj(DBNull.Value), mToLocationID))
            ' OrderDate appears only in the insert, so an update leaves the stored date as it is.
            cmd.Parameters.AddWithValue("OrderDate", mOrderDate)
            cmd.Parameters.AddWithValue("Reference", mReference)
            cmd.Parameters.AddWithValue("AllRecieved", mAllReceived)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' The lines are given the ID before AcceptChanges, because a new order gets its ID only
        ' from the insert above.
        For Each line In OrderLines
            line.SetPurchaseOrderID(mID)
        Next
        OrderLines.AcceptChanges()
        ' For example, a line with Count 5 moved from location 1 to location 2 gives two LineType
        ' 2 rows: location 1 with -5 and location 2 with 5.
        If mAllReceived AndAlso Not mMoved Then
            Using cmd As SqlCommand = SqlCon.CreateCommand
                cmd.CommandText = "insert into PurchaseOrderLines (PurchaseOrderID, ArticleID, SizeColorID, LocationID, LineType, [Count], ToRecieveAverage, PurchaseDate, Price, Discount, Freight) values (@PurchaseOrderID, @ArticleID, @SizeColorID, @LocationID, 2, @Count, @Average, @PurchaseDate, @Price, 0, 0)"
                cmd.Parameters.AddWithValue("PurchaseOrderID", mID)
                cmd.Parameters.AddWithValue("PurchaseDate", Date.Now)
                ' The parameters are made once with their types, and only their values change for
                ' each row, over one open connection.
                cmd.Parameters.Add("ArticleID", SqlDbType.Int)
                cmd.Parameters.Add("SizeColorID", SqlDbType.Int)
                cmd.Parameters.Add("LocationID", SqlDbType.Int)
                cmd.Parameters.Add("Count", SqlDbType.Decimal)
                cmd.Parameters.Add("Average", SqlDbType.Decimal)
                cmd.Parameters.Add("Price", SqlDbType.Decimal)
                SqlCon.Open()
                Try
                    For Each line In OrderLines
                        For Each move In {(mFromLocationID, -line.Count), (mToLocationID, line.Count)}
                            cmd.Parameters("ArticleID").Value = line.Article.ID
                            cmd.Parameters("SizeColorID").Value = If(line.SizeColorID = 0, CObj(DBNull.Value), line.SizeColorID)
                            cmd.Parameters("LocationID").Value = Order.IdOrNull(move.Item1)
                            cmd.Parameters("Count").Value = move.Item2
                            ' Both prices are read from the article at the time of the move.
                            ' Discount and Freight are written as 0.
                            cmd.Parameters("Average").Value = line.Article.AveragePurchasePrice
                            cmd.Parameters("Price").Value = line.Article.PurchasePrice
                            cmd.ExecuteNonQuery()
                        Next
                    Next
                Finally
                    SqlCon.Close()
                End Try
            End Using
            ' This is set only after every row has been written. If a row fails, the exception
            ' skips this line, so mMoved stays False.
            mMoved = True
        End If
    End Sub
#End Region
End Class
