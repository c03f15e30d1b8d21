Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En faktura (tabellen Invoices): kredittordrene med samme fakturanummer, innbetalingene på dem
''' (InvoicePayments) og purrestatus. Beløpet regnes fra ordrene.
''' </summary>
<PCKClass("InvoiceNo,FirstOrder.InvoiceDate,OrdersAmount,PaidAmount,UnpaidAmount,State", "InvoiceNo", "Faktura", "Fakturaer")>
Public Class Invoice
    Inherits ObjectBase

    Private mInvoiceNo As Integer
    Private mCustomerID As Integer
    ''' <summary>
    ''' Cached customer object. It is resolved from mCustomerID through Order.Ref and passed to
    ''' Order.Follow in FetchMe.
    ''' </summary>
    Private mCustomer As Customer
    Private mState As InvoiceState
    Private mLastReminder As Integer
    Private mLastReminderDate As Date?
    ''' <summary>
    ''' Orders are not a child list of this invoice: they are queried by invoice number, so the list
    ''' is dropped whenever that number changes or a row is fetched.
    ''' </summary>
    Private mOrders As SmartList(Of Order)
    Private mPayments As SmartList(Of InvoicePayment)

    ''' <summary>
    ''' ClearMe sets the defaults here, so a new invoice starts Open with no reminder.
    ''' </summary>
    Public Sub New()
        Init()
        ClearMe()
    End Sub

    ''' <summary>
    ''' CheckState treats an ID that is still 0 after this constructor as no such invoice.
    ''' </summary>
    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Native, "", 70, "Fakturanr")>
    Public Property InvoiceNo As Integer
        Get
            Return mInvoiceNo
        End Get
        Set(value As Integer)
            If ChangeProperty(mInvoiceNo, value) Then
                ' Dropping the cached orders makes the next read of Orders query with the new
                ' number.
                mOrders = Nothing
                OnPropertyChange("InvoiceNo")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Kunde")>
    Public ReadOnly Property Customer As Customer
        Get
            ' The callback copies the customer object's ID into mCustomerID when they differ and
            ' raises Customer, so the stored key follows the referenced object.
            Return Global.PCKBO.Order.Ref(mCustomer, mCustomerID, Sub(s, e) If ChangeProperty(mCustomerID, mCustomer.ID) Then OnPropertyChange("Customer"))
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "", 80, "Status", True)>
    Public ReadOnly Property State As InvoiceState
        Get
            Return mState
        End Get
    End Property

    ''' <summary>
    ''' State is read-only for bindings and is changed through here, as CheckState does.
    ''' </summary>
    Public Sub SetState(ByVal value As InvoiceState)
        If ChangeProperty(mState, value) Then OnPropertyChange("State")
    End Sub

    ''' <summary>
    ''' Nummeret på siste purring (0 = ikke purret).
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 50, "Purring")>
    Public Property LastReminder As Integer
        Get
            Return mLastReminder
        End Get
        Set(value As Integer)
            If ChangeProperty(mLastReminder, value) Then OnPropertyChange("LastReminder")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Purredato")>
    Public Property LastReminderDate As Date?
        Get
            Return mLastReminderDate
        End Get
        Set(value As Date?)
            If ChangeProperty(mLastReminderDate, value) Then OnPropertyChange("LastReminderDate")
        End Set
    End Property

    ''' <summary>
    ''' Kredittordrene med fakturanummeret.
    ''' </summary>
    <PCKAttribute(PropertyType.List, "", 100, "Ordrer", True)>
    Public ReadOnly Property Orders As SmartList(Of Order)
        Get
            ' Built on first read from a filter on order type and invoice number, ordered by
            ' OrderID so that Orders(0) is the earliest. With InvoiceNo 0 it selects the orders
            ' whose InvoiceNo is 0.
            If mOrders Is Nothing Then mOrders = New SmartList(Of Order)("OrderType=" & CInt(OrderType.OrderTemplate) & " and InvoiceNo=" & mInvoiceNo & " order by OrderID")
            Return mOrders
        End Get
    End Property

    ''' <summary>
    ''' Første ordre på fakturaen (fakturadato og forfall).
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Ordre", True)>
    Public ReadOnly Property FirstOrder As Order
        Get
            ' With no orders, a new empty Order is returned instead of Nothing, so paths such as
            ' FirstOrder.InvoiceDate still resolve.
            Return If(Orders.Count > 0, Orders(0), New Order)
        End Get
    End Property

    <PCKAttribute(PropertyType.List, "", 100, "Innbetalinger", True)>
    Public ReadOnly Property Payments As SmartList(Of InvoicePayment)
        Get
            If mPayments Is Nothing Then mPayments = New SmartList(Of InvoicePayment)(Me, mID > 0)
            Return mPayments
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Beløp", True)>
    Public ReadOnly Property OrdersAmount As Decimal
        Get
            ' Summed again on every read with nothing cached, so the three amounts always follow
            ' the current Orders and Payments lists.
            Return Orders.Sum(Function(o) o.Amount)
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Betalt", True)>
    Public ReadOnly Property PaidAmount As Decimal
        Get
            Return Payments.Sum(Function(p) p.Amount)
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Utestående", True)>
    Public ReadOnly Property UnpaidAmount As Decimal
        Get
            ' Orders of 1000.00 and payments of 400.00 give 600.00 here, and an overpayment makes
            ' the result negative.
            Return OrdersAmount - PaidAmount
        End Get
    End Property

    ''' <summary>
    ''' Setter statusen for fakturaen ut fra innbetalingene: betalt når ingenting står igjen,
    ''' delbetalt når noe er betalt, ellers åpen. En manuelt lukket faktura røres ikke.
    ''' </summary>
    Public Shared Sub CheckState(ByVal InvoiceID As Integer)
        ' Works on a freshly loaded instance rather than on any Invoice object the caller holds.
        Dim i As New Invoice(InvoiceID)
        ' An ID of 0 after loading means no invoice was found for InvoiceID.
        If i.ID = 0 OrElse i.State = InvoiceState.ManuallyClosed Then Return
        ' The cases are checked in this order. Orders of 1000 with payments of 1000 give Paid,
        ' payments of 400 give PartlyPaid, and no payments give Open. An invoice with no orders
        ' and no payments has 0 unpaid and becomes Paid. An overpaid one, 1200 against 1000,
        ' leaves -200 unpaid and becomes PartlyPaid.
        If i.UnpaidAmount = 0 Then
            i.SetState(InvoiceState.Paid)
        ElseIf i.PaidAmount <> 0 Then
            i.SetState(InvoiceState.PartlyPaid)
        Else
            i.SetState(InvoiceState.Open)
        End If
        ' AcceptChanges commits the new state.
        i.AcceptChanges()
    End Sub
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("InvoiceID", "int", True, False, String.Empty),
                New ColumnDef("InvoiceNo", "int", False, False, "0"),
                New ColumnDef("CustomerID", "int", False),
                New ColumnDef("State", "int", False, False, "0"),
                New ColumnDef("LastReminder", "int", False, False, "0"),
                New ColumnDef("LastReminderDate", "datetime", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "InvoiceID"
    End Sub

    ''' <summary>
    ''' Orders are set to Nothing because their query depends on the invoice number, while the
    ''' payments list is emptied in place.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mInvoiceNo = 0
        mCustomerID = 0
        If mCustomer IsNot Nothing Then mCustomer.Clear()
        mState = InvoiceState.Open
        mLastReminder = 0
        mLastReminderDate = Nothing
        mOrders = Nothing
        If mPayments IsNot Nothing Then mPayments.Clear()
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Payments are deleted first in the same batch, since InvoicePayments.InvoiceID references
        ' Invoices. The orders carrying the number are left untouched.
        Using cmd As New SqlCommand("delete from InvoicePayments where InvoiceID=@InvoiceID; delete from Invoices where InvoiceID=@InvoiceID", SqlCon)
            cmd.Parameters.AddWithValue("InvoiceID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Uses the same one-row-per-call reader protocol as the other classes. Order.SelectSql
    ''' combines the base select, the filter and InvoiceNo.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(Global.PCKBO.Order.SelectSql("select InvoiceID, InvoiceNo, CustomerID, State, LastReminder, LastReminderDate from Invoices", filter, "InvoiceNo"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mInvoiceNo = IsNull(SqlReader(1), 0)
            mCustomerID = IsNull(SqlReader(2), 0)
            ' State is stored as its integer value and cast back, and a NULL becomes 0.
            mState = CType(IsNull(SqlReader(3), 0), InvoiceState)
            mLastReminder = IsNull(SqlReader(4), 0)
            ' DBNull becomes Nothing, so an invoice that was never reminded has no date rather
            ' than a default one.
            mLastReminderDate = If(IsDBNull(SqlReader(5)), Nothing, CType(SqlReader(5), Date?))
            Global.PCKBO.Order.Follow(mCustomer, mCustomerID)
            ' The row may carry another invoice number, so the cached orders are dropped. Payments
            ' are refilled only if that list already exists.
            mOrders = Nothing
            If mPayments IsNot Nothing Then mPayments.Fill(Me)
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
                cmd.CommandText = "insert into Invoices (InvoiceNo, CustomerID, State, LastReminder, LastReminderDate) values (@InvoiceNo, @CustomerID, @State, @LastReminder, @LastReminderDate); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Invoices set InvoiceNo=@InvoiceNo, CustomerID=@CustomerID, State=@State, LastReminder=@LastReminder, LastReminderDate=@LastReminderDate where InvoiceID=@InvoiceID; select @InvoiceID"
            End If
            cmd.Parameters.AddWithValue("InvoiceID", mID)
            cmd.Parameters.AddWithValue("InvoiceNo", mInvoiceNo)
            cmd.Parameters.AddWithValue("CustomerID", Global.PCKBO.Order.IdOrNull(mCustomerID))
            cmd.Parameters.AddWithValue("State", CInt(mState))
            cmd.Parameters.AddWithValue("LastReminder", mLastReminder)
            ' A missing reminder date is written as DBNull.
            cmd.Parameters.AddWithValue("LastReminderDate", If(mLastReminderDate.HasValue, CObj(mLastReminderDate.Value), DBNull.Value))
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' Only payments that are already loaded are committed; orders are never saved from here.
        If mPayments IsNot Nothing Then mPayments.AcceptChanges()
    End Sub
#End Region

    ''' <summary>
    ''' The invoice number alone is the display text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mInvoiceNo.ToString
    End Function
End Class
