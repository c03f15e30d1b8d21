Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En ordre registrert på håndterminal (tabellen HandheldOrders): bestilling, lageroverføring
''' eller varemottak. Håndterminalen legger dem inn; her hentes de og får ny status.
''' </summary>
<PCKClass("ID,OrderDate,OrderType,Status", "", "Håndterminalordre", "Håndterminalordrer")>
Public Class HandheldOrder
    Inherits ObjectBase

    Private mOrderType As HandheldOrderTypeEnum
    Private mStatus As HandHeldStockOrderStatusEnum
    Private mOrderDate As Date
    ''' <summary>
    ''' The lines are loaded lazily. The field stays Nothing until OrderLines is first read, and
    ''' ClearMe and FetchMe set it back to Nothing so the next read builds a list for the current
    ''' order.
    ''' </summary>
    Private mOrderLines As SmartList(Of HandheldOrderLine)

    Public Sub New()
        Init()
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Native, "g", 110, "Dato")>
    Public Property OrderDate As Date
        Get
            Return mOrderDate
        End Get
        Set(value As Date)
            ' The change event is raised only when ChangeProperty returns true.
            If ChangeProperty(mOrderDate, value) Then OnPropertyChange("OrderDate")
        End Set
    End Property

    ''' <summary>
    ''' Bestilling, lageroverføring eller varemottak.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 60, "Type")>
    Public Property OrderType As HandheldOrderTypeEnum
        Get
            Return mOrderType
        End Get
        Set(value As HandheldOrderTypeEnum)
            If ChangeProperty(mOrderType, value) Then OnPropertyChange("OrderType")
        End Set
    End Property

    ''' <summary>
    ''' Status has no setter; it changes only through SetStatus, FetchMe or ClearMe.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 70, "Status", True)>
    Public ReadOnly Property Status As HandHeldStockOrderStatusEnum
        Get
            Return mStatus
        End Get
    End Property

    <PCKAttribute(PropertyType.List, "", 100, "Linjer")>
    Public ReadOnly Property OrderLines As SmartList(Of HandheldOrderLine)
        Get
            ' The list gets the order as its parent and the flag mID > 0, so an order that is not
            ' yet saved passes False.
            If mOrderLines Is Nothing Then mOrderLines = New SmartList(Of HandheldOrderLine)(Me, mID > 0)
            Return mOrderLines
        End Get
    End Property

    ''' <summary>
    ''' Setter ny status og lagrer den med en gang, så ordren ikke hentes to ganger.
    ''' </summary>
    Public Sub SetStatus(ByVal Status As HandHeldStockOrderStatusEnum)
        mStatus = Status
        ' A saved order writes only the Status column, straight to the table. It does not go
        ' through SaveMe, and it does not change the object state, so other pending edits stay
        ' unsaved. An unsaved order is instead marked Modified, and its status is written by the
        ' next save.
        If mID > 0 Then
            ResetSqlConnection()
            Using cmd As New SqlCommand("update HandheldOrders set Status=@Status where HandheldOrderID=@HandheldOrderID", SqlCon)
                cmd.Parameters.AddWithValue("Status", CInt(Status))
                cmd.Parameters.AddWithValue("HandheldOrderID", mID)
                SqlCon.Open()
                Try
                    cmd.ExecuteNonQuery()
                Finally
                    SqlCon.Close()
                End Try
            End Using
        Else
            SetObjectState(IObjectBase.ObjectStateEnum.Modified)
            SetIsChanged(True)
        End If
        OnPropertyChange("Status")
    End Sub
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' Status defaults to 1, the ACTIVE value, and OrderDate defaults to getdate() in the
            ' table.
            Return New ColumnDef() {
                New ColumnDef("HandheldOrderID", "int", True, False, String.Empty),
                New ColumnDef("OrderType", "int", False, False, "0"),
                New ColumnDef("Status", "int", False, False, "1"),
                New ColumnDef("OrderDate", "datetime", False, False, "getdate()")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "HandheldOrderID"
        ' A new order starts as ACTIVE and dated now, matching the column defaults.
        mStatus = HandHeldStockOrderStatusEnum.ACTIVE
        mOrderDate = Now
    End Sub

    Protected Overrides Sub ClearMe()
        mOrderType = 0
        mStatus = HandHeldStockOrderStatusEnum.ACTIVE
        mOrderDate = Now
        mOrderLines = Nothing
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The lines are deleted before the order in the same batch, so no line is left pointing at
        ' an order that is gone.
        Using cmd As New SqlCommand("delete from HandheldOrderLines where HandheldOrderID=@HandheldOrderID; delete from HandheldOrders where HandheldOrderID=@HandheldOrderID", SqlCon)
            cmd.Parameters.AddWithValue("HandheldOrderID", mID)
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
            ' The filter is used as a raw where clause. If(filter, "") keeps ToLower from failing
            ' on Nothing, and an "order by" in the filter replaces the default ordering by ID.
            Dim cmd As New SqlCommand("select HandheldOrderID, OrderType, Status, OrderDate from HandheldOrders" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(If(filter, "").ToLower.Contains("order by"), "", " order by HandheldOrderID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mOrderType = IsNull(SqlReader(1), 0)
            ' A NULL status is read as 0, which is none of the enum's named values.
            mStatus = IsNull(SqlReader(2), 0)
            ' A NULL date becomes Date.MinValue rather than the default of now used for new
            ' orders.
            mOrderDate = IsNull(SqlReader(3), Date.MinValue)
            ' The cached lines are dropped so that reading OrderLines loads the lines of the row
            ' just read.
            mOrderLines = Nothing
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
            ' ID 0 means insert, which returns scope_identity; the update returns the existing ID.
            ' Either way ExecuteScalar gives the order ID.
            If mID = 0 Then
                cmd.CommandText = "insert into HandheldOrders (OrderType, Status, OrderDate) values (@OrderType, @Status, @OrderDate); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update HandheldOrders set OrderType=@OrderType, Status=@Status, OrderDate=@OrderDate where HandheldOrderID=@HandheldOrderID; select @HandheldOrderID"
            End If
            cmd.Parameters.AddWithValue("HandheldOrderID", mID)
            cmd.Parameters.AddWithValue("OrderType", CInt(mOrderType))
            cmd.Parameters.AddWithValue("Status", CInt(mStatus))
            cmd.Parameters.AddWithValue("OrderDate", mOrderDate)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' AcceptChanges is called only if the lines were ever loaded. It runs after the order row
        ' is saved, when mID already holds the new ID.
        If mOrderLines IsNot Nothing Then mOrderLines.AcceptChanges()
    End Sub
#End Region
End Class
