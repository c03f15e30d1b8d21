Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En innbetaling på en faktura (tabellen InvoicePayments).
''' </summary>
<PCKClass("DateTime,Amount,PaymentType", "DateTime", "Innbetaling", "Innbetalinger")>
Public Class InvoicePayment
    Inherits ObjectBase
    Implements IChild

    Private mInvoiceID As Integer
    ''' <summary>
    ''' Cached invoice object. It can be the same Invoice whose Payments list filled this payment,
    ''' and it is dropped when a fetched row points at another invoice.
    ''' </summary>
    Private mInvoice As Invoice
    Private mAmount As Decimal
    Private mDateTime As Date
    Private mPaymentType As InvoicePaymentType

    Public Sub New()
        Init()
        ClearMe()
    End Sub

    ''' <summary>
    ''' Me.New runs ClearMe before the invoice is known, so both the object and its ID are set
    ''' afterwards. An unsaved invoice gives ID 0 here, which SaveMe refreshes.
    ''' </summary>
    Public Sub New(ByVal Invoice As Invoice)
        Me.New()
        mInvoice = Invoice
        mInvoiceID = Invoice.ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Faktura", True)>
    Public ReadOnly Property Invoice As Invoice
        Get
            ' Loaded on demand from mInvoiceID, so reading InvoiceNo on a payment fetched on its
            ' own loads its invoice.
            If mInvoice Is Nothing Then mInvoice = New Invoice(mInvoiceID)
            Return mInvoice
        End Get
    End Property

    ''' <summary>
    ''' Fakturanummeret; settes det, knyttes innbetalingen til fakturaen med det nummeret.
    ''' </summary>
    Public Property InvoiceNo As Integer
        Get
            Return Invoice.InvoiceNo
        End Get
        Set(value As Integer)
            ' Looks up the invoice by number and clears it when none matches. Setting 9999 with no
            ' such invoice therefore sets mInvoiceID to 0 and detaches the payment. The
            ' notification is raised for Invoice, not for InvoiceNo.
            Dim i As New Invoice
            If Not i.Fetch("InvoiceNo=" & value) Then i.Clear()
            mInvoice = i
            If ChangeProperty(mInvoiceID, i.ID) Then OnPropertyChange("Invoice")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Beløp")>
    Public Property Amount As Decimal
        Get
            Return mAmount
        End Get
        Set(value As Decimal)
            If ChangeProperty(mAmount, value) Then OnPropertyChange("Amount")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Dato")>
    Public Property DateTime As Date
        Get
            Return mDateTime
        End Get
        Set(value As Date)
            If ChangeProperty(mDateTime, value) Then OnPropertyChange("DateTime")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 80, "Betalingstype")>
    Public Property PaymentType As InvoicePaymentType
        Get
            Return mPaymentType
        End Get
        Set(value As InvoicePaymentType)
            If ChangeProperty(mPaymentType, value) Then OnPropertyChange("PaymentType")
        End Set
    End Property

    Public Sub SetPaymentType(ByVal value As InvoicePaymentType)
        ' Goes through the property, so the change notification is raised just as for a direct
        ' assignment.
        PaymentType = value
    End Sub
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("InvoicePaymentID", "int", True, False, String.Empty),
                New ColumnDef("InvoiceID", "int", False, "Invoices", "InvoiceID"),
                New ColumnDef("Amount", "decimal(18,2)", False, False, "0"),
                New ColumnDef("DateTime", "datetime", False),
                New ColumnDef("PaymentType", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "InvoicePaymentID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' Keeps the link to an attached invoice while resetting the rest: amount 0, today's date
        ' and non-cash.
        mInvoiceID = If(mInvoice Is Nothing, 0, mInvoice.ID)
        mAmount = 0
        mDateTime = Now.Date
        mPaymentType = InvoicePaymentType.NonCash
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from InvoicePayments where InvoicePaymentID=@InvoicePaymentID", SqlCon)
            cmd.Parameters.AddWithValue("InvoicePaymentID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Shared by FillChild and FetchMe, so both read the columns in the order that FetchMe's
    ''' ordinals expect.
    ''' </summary>
    Private Const SelectColumns As String = "select InvoicePaymentID, InvoiceID, Amount, DateTime, PaymentType from InvoicePayments"

    ''' <summary>
    ''' Henter innbetalingene på en faktura.
    ''' </summary>
    Private Function FillChild(ByRef SqlReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        ' The parent is set before reading, so each child points at the same Invoice object
        ' instead of loading its own.
        mInvoice = DirectCast(Parent, Invoice)
        ' Only the first call opens the query; later calls pass the open reader back and just read
        ' the next row. The parent ID goes in as a parameter, and rows come by date, then by ID
        ' for equal dates.
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(SelectColumns & " where InvoiceID=@InvoiceID order by DateTime, InvoicePaymentID", SqlCon)
            cmd.Parameters.AddWithValue("InvoiceID", Parent.ID)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' closeReader False keeps the reader open between rows, and FetchMe closes it once no row
        ' is left.
        Return FetchMe(SqlReader, String.Empty, False)
    End Function

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(Global.PCKBO.Order.SelectSql(SelectColumns, filter, "InvoicePaymentID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mInvoiceID = IsNull(SqlReader(1), 0)
            ' A cached invoice with another ID is dropped so that the Invoice property reloads the
            ' right one.
            If mInvoice IsNot Nothing AndAlso mInvoice.ID <> mInvoiceID Then mInvoice = Nothing
            mAmount = IsNull(SqlReader(2), 0D)
            ' A NULL date becomes Nothing, which is the default Date value and not today.
            mDateTime = IsNull(SqlReader(3), Nothing)
            mPaymentType = CType(IsNull(SqlReader(4), 0), InvoicePaymentType)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' The invoice may have been inserted after this payment was created, so its current ID is
        ' copied in before writing.
        If mInvoice IsNot Nothing Then mInvoiceID = mInvoice.ID
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' Both batches return the payment's ID, so ExecuteScalar yields the identity after an
            ' insert and the same ID after an update.
            If mID = 0 Then
                cmd.CommandText = "insert into InvoicePayments (InvoiceID, Amount, DateTime, PaymentType) values (@InvoiceID, @Amount, @DateTime, @PaymentType); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update InvoicePayments set InvoiceID=@InvoiceID, Amount=@Amount, DateTime=@DateTime, PaymentType=@PaymentType where InvoicePaymentID=@InvoicePaymentID; select @InvoicePaymentID"
            End If
            cmd.Parameters.AddWithValue("InvoicePaymentID", mID)
            cmd.Parameters.AddWithValue("InvoiceID", Global.PCKBO.Order.IdOrNull(mInvoiceID))
            cmd.Parameters.AddWithValue("Amount", mAmount)
            cmd.Parameters.AddWithValue("DateTime", mDateTime)
            cmd.Parameters.AddWithValue("PaymentType", CInt(mPaymentType))
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
