Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En forsendelse av en nettbutikkordre (tabellen OrderShipments): hvem som sendte, med hvilken
''' transportør, kollinummer og melding til kunden. Linjene (OrderShipmentLines) er antallene som ble
''' sendt av hver ordrelinje.
''' </summary>
<PCKClass("DateTime,Order,Transporter,PackageNo,Message", "DateTime", "Levering", "Leveringer")>
Public Class OrderShipment
    Inherits ObjectBase

    Private mOrderID As Integer
    Private mOrder As Order
    Private mEmployeeID As Integer
    Private mEmployee As Employee
    Private mTransporterID As Integer
    Private mTransporter As Transporter
    Private mPackageNo As String = String.Empty
    Private mMessage As String = String.Empty
    ''' <summary>
    ''' ClearMe sets this to Now, so a new shipment is stamped with its creation time. Only the
    ''' insert writes it; the update statement leaves ShipmentDateTime as it is.
    ''' </summary>
    Private mDateTime As Date
    ''' <summary>
    ''' The list is built lazily from the ID at first access. It is reset to Nothing in ClearMe,
    ''' FetchMe and Deliver, so it is rebuilt with the current ID.
    ''' </summary>
    Private mLines As SmartList(Of OrderShipmentLine)

    Public Sub New()
        Init()
        ' ClearMe runs here, so a new shipment starts with its time set and stays invalid until it
        ' passes Validate.
        ClearMe()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    <PCKAttribute(PropertyType.Native, "", 110, "Tidspunkt")>
    Public ReadOnly Property DateTime As Date
        Get
            Return mDateTime
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 80, "Ordre")>
    Public ReadOnly Property Order As Order
        Get
            ' The callback copies the referenced order's current ID into mOrderID and raises a
            ' change only when the ID differs.
            Return Order.Ref(mOrder, mOrderID, Sub(s, e) If ChangeProperty(mOrderID, mOrder.ID) Then OnPropertyChange("Order"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Ansatt")>
    Public ReadOnly Property Employee As Employee
        Get
            ' Employee also goes through Order.Ref, using the same ID-copying callback for
            ' mEmployeeID.
            Return Order.Ref(mEmployee, mEmployeeID, Sub(s, e) If ChangeProperty(mEmployeeID, mEmployee.ID) Then OnPropertyChange("Employee"))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Transportør")>
    Public ReadOnly Property Transporter As Transporter
        Get
            Return Order.Ref(mTransporter, mTransporterID, Sub(s, e)
                                                                 If ChangeProperty(mTransporterID, mTransporter.ID) Then OnPropertyChange("Transporter")
                                                                 ' The transporter decides whether a package number
                                                                 ' is required, so validity is checked again each
                                                                 ' time this callback runs.
                                                                 Validate()
                                                             End Sub)
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 120, "Kollinr.")>
    Public Property PackageNo As String
        Get
            Return mPackageNo
        End Get
        Set(value As String)
            ' Nothing becomes empty and spaces are trimmed, so "  " counts as no package number.
            ' Validate runs even when the value did not change.
            If ChangeProperty(mPackageNo, If(value, String.Empty).Trim) Then OnPropertyChange("PackageNo")
            Validate()
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Melding")>
    Public Property Message As String
        Get
            Return mMessage
        End Get
        Set(value As String)
            If ChangeProperty(mMessage, If(value, String.Empty)) Then OnPropertyChange("Message")
        End Set
    End Property

    ''' <summary>
    ''' Hva som sendes av hver ordrelinje.
    ''' </summary>
    Public ReadOnly Property OrderShipmentLines As SmartList(Of OrderShipmentLine)
        Get
            ' The filter uses mID at first access, which for an unsaved shipment gives
            ' "OrderShipmentID=0".
            If mLines Is Nothing Then mLines = New SmartList(Of OrderShipmentLine)("OrderShipmentID=" & mID)
            Return mLines
        End Get
    End Property

    ''' <summary>
    ''' Hvorfor forsendelsen ikke er gyldig (tom når den er det).
    ''' </summary>
    Public ReadOnly Property [Error] As String
        Get
            ' The checks run in order and the first failure wins. For example, take a linked order
            ' and a transporter with ID 3 that has PackageNoRequired set, with PackageNo empty:
            ' the result is the package-number message. A transporter with ID 0 never requires a
            ' package number.
            If mOrderID = 0 Then Return "Forsendelsen er ikke knyttet til en ordre."
            If Transporter.ID > 0 AndAlso Transporter.PackageNoRequired AndAlso mPackageNo = String.Empty Then Return "Transportøren krever kollinummer."
            Return String.Empty
        End Get
    End Property

    Private Sub Validate()
        ' The shipment is valid exactly when Error is empty.
        SetIsValid([Error] = String.Empty)
    End Sub

    ''' <summary>
    ''' Leverer resten av ordren: lagrer en forsendelse med det som ikke er levert av hver linje,
    ''' fører det som levert på linjene og merker ordren som ferdig levert.
    ''' </summary>
    Public Shared Function Deliver(ByVal Order As Order, ByVal TransporterID As Integer, ByVal PackageNo As String, ByVal Message As String, ByVal EmployeeID As Integer) As OrderShipment
        ' The fields are set directly, so no property-change notices and no Validate call happen
        ' before the save.
        Dim s As New OrderShipment
        s.mOrderID = Order.ID
        s.mTransporterID = TransporterID
        s.mEmployeeID = EmployeeID
        s.mPackageNo = If(PackageNo, String.Empty).Trim
        s.mMessage = If(Message, String.Empty)
        ' The shipment row is saved first so that s.mID holds its identity for the lines inserted
        ' below.
        s.Save()
        s.ResetSqlConnection()
        Using cmd As SqlCommand = s.SqlCon.CreateCommand
            ' The insert must run before the update. It reads the undelivered remainder before
            ' Delivered is set to Count; in the other order every remainder would be 0 and no
            ' lines would be stored. For example, a line with Count 5 and Delivered 2 gets a
            ' shipment line of 3, while a line with Count 5 and Delivered 5 is skipped.
            cmd.CommandText = "insert into OrderShipmentLines (OrderShipmentID, OrderLineID, Count) select @OrderShipmentID, OrderLineID, Count-isnull(Delivered,0) from OrderLines where OrderID=@OrderID and Count-isnull(Delivered,0)<>0; " &
                              "update OrderLines set Delivered=Count where OrderID=@OrderID; update Orders set AllDelivered=1 where OrderID=@OrderID"
            cmd.Parameters.AddWithValue("OrderShipmentID", s.mID)
            cmd.Parameters.AddWithValue("OrderID", Order.ID)
            s.SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                s.SqlCon.Close()
            End Try
        End Using
        ' Any cached list is dropped, so the next read of OrderShipmentLines creates a new list
        ' filtered on this shipment's ID.
        s.mLines = Nothing
        Return s
    End Function

    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("OrderShipmentID", "int", True, False, String.Empty),
                New ColumnDef("OrderID", "int", False, "Orders", "OrderID"),
                New ColumnDef("EmployeeID", "int", False),
                New ColumnDef("TransporterID", "int", False),
                New ColumnDef("PackageNo", "nvarchar(100)", False, False, "''"),
                New ColumnDef("Message", "nvarchar(500)", False),
                New ColumnDef("ShipmentDateTime", "datetime", False),
                New ColumnDef("JournalNo", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "OrderShipmentID"
    End Sub

    Protected Overrides Sub ClearMe()
        mOrderID = 0
        ' Referenced objects that were already loaded are cleared in place, not dropped.
        If mOrder IsNot Nothing Then mOrder.Clear()
        mEmployeeID = 0
        If mEmployee IsNot Nothing Then mEmployee.Clear()
        mTransporterID = 0
        If mTransporter IsNot Nothing Then mTransporter.Clear()
        mPackageNo = String.Empty
        mMessage = String.Empty
        mDateTime = Now
        mLines = Nothing
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The lines are deleted first, then the shipment row, in a single batch.
        Using cmd As New SqlCommand("delete from OrderShipmentLines where OrderShipmentID=@OrderShipmentID; delete from OrderShipments where OrderShipmentID=@OrderShipmentID", SqlCon)
            cmd.Parameters.AddWithValue("OrderShipmentID", mID)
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
            ' This follows the same pattern as the other classes: an optional filter after
            ' "where", a default sort by ID unless the filter has its own "order by", and a reader
            ' that closes the connection when it is closed.
            Dim cmd As New SqlCommand("select OrderShipmentID, OrderID, EmployeeID, TransporterID, PackageNo, Message, ShipmentDateTime from OrderShipments" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by OrderShipmentID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mOrderID = IsNull(SqlReader(1), 0)
            mEmployeeID = IsNull(SqlReader(2), 0)
            mTransporterID = IsNull(SqlReader(3), 0)
            mPackageNo = IsNull(SqlReader(4), String.Empty)
            mMessage = IsNull(SqlReader(5), String.Empty)
            ' A NULL timestamp falls back to the current time.
            mDateTime = IsNull(SqlReader(6), Now)
            Order.Follow(mOrder, mOrderID)
            Order.Follow(mEmployee, mEmployeeID)
            Order.Follow(mTransporter, mTransporterID)
            ' The cached lines belonged to the previous row, so they are dropped.
            mLines = Nothing
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' Validity is worked out from the loaded values rather than set to true, so a stored
            ' shipment with no order reads as invalid.
            Validate()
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
                cmd.CommandText = "insert into OrderShipments (OrderID, EmployeeID, TransporterID, PackageNo, Message, ShipmentDateTime) values (@OrderID, @EmployeeID, @TransporterID, @PackageNo, @Message, @DateTime); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update OrderShipments set OrderID=@OrderID, EmployeeID=@EmployeeID, TransporterID=@TransporterID, PackageNo=@PackageNo, Message=@Message where OrderShipmentID=@OrderShipmentID; select @OrderShipmentID"
            End If
            cmd.Parameters.AddWithValue("OrderShipmentID", mID)
            cmd.Parameters.AddWithValue("OrderID", mOrderID)
            ' Employee and transporter IDs of 0 are stored as NULL, while OrderID is written as it
            ' is. CObj gives both branches of If the type Object.
            cmd.Parameters.AddWithValue("EmployeeID", If(mEmployeeID = 0, CObj(DBNull.Value), mEmployeeID))
            cmd.Parameters.AddWithValue("TransporterID", If(mTransporterID = 0, CObj(DBNull.Value), mTransporterID))
            cmd.Parameters.AddWithValue("PackageNo", mPackageNo)
            cmd.Parameters.AddWithValue("Message", mMessage)
            ' Only the insert uses @DateTime.
            cmd.Parameters.AddWithValue("DateTime", mDateTime)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' ExecuteScalar returns the new identity after an insert and the unchanged ID
                ' after an update.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
End Class
