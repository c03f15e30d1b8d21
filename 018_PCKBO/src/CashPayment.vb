Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En betaling på en ordre (tabellen CashPayments). CashPaymentType 0 og høyere er kortutsteder
''' fra bankterminalen; de negative typene er listet i CashPaymentTypeEnum. RefID peker på
''' serienummeret for et gavekort og på den sentrale bruken for et sentralt gavekort.
''' </summary>
<PCKClass("Name,Amount,Tip", "", "Betaling", "Betalinger")>
Public Class CashPayment
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' Only some negative types are named here. Any value not listed, including gaps such as -4, -6
    ''' or -8, falls into Name's Case Else and shows as "Bankkort".
    ''' </summary>
    Public Enum CashPaymentTypeEnum
        ''' <summary>
        ''' Cash is the type ClearMe sets on every new payment.
        ''' </summary>
        Cash = -1
        CreditNote = -2
        GiftCard = -3
        Currency = -5
        ''' <summary>
        ''' CashOther is shown under the same name as Cash.
        ''' </summary>
        CashOther = -7
        Rounding = -9
        CentralizedGiftCard = -10
        MobilePay = -13
    End Enum

    ''' <summary>
    ''' mOrder and mOrderID form a pair: SaveMe copies mOrder.ID into mOrderID, and FetchMe drops
    ''' mOrder when it belongs to another order.
    ''' </summary>
    Private mOrder As Order
    Private mOrderID As Integer
    Private mCashPaymentType As Integer
    Private mAmount As Decimal
    Private mTip As Decimal
    Private mIntRef As String
    ''' <summary>
    ''' For GiftCard this is the serial number's ID; the SerialNumber property and SaveMe depend on
    ''' that link.
    ''' </summary>
    Private mRefID As Integer
    Private mCreditNoteID As Integer
    Private mCurrencyID As Integer
    Private mCurrency As Currency
    Private mCurrencyAmount As Decimal
    Private mOptionalData As String
    ''' <summary>
    ''' Cached gift card, built lazily by SerialNumber and reset by ClearMe and FetchMe.
    ''' </summary>
    Private mSerialNumber As SerialNumber

    Public Sub New()
        Init()
        ClearMe()
    End Sub

    ''' <summary>
    ''' mOrder is set after ClearMe has already run with no order, so mOrderID stays 0 until SaveMe
    ''' copies mOrder.ID.
    ''' </summary>
    Public Sub New(ByVal Order As Order)
        Me.New()
        mOrder = Order
    End Sub

    ''' <summary>
    ''' En betaling av typen med beløpet (f.eks. -2, tilgodelapp).
    ''' </summary>
    Public Sub New(ByVal CashPaymentType As Integer, ByVal Amount As Decimal, ByVal Order As Order)
        Me.New(Order)
        mCashPaymentType = CashPaymentType
        mAmount = Amount
    End Sub

    ''' <summary>
    ''' Betaling med gavekort; serienummeret må være lagret.
    ''' </summary>
    Public Sub New(ByVal CashPaymentType As Integer, ByVal Amount As Decimal, ByVal Order As Order, ByVal SerialNumber As SerialNumber)
        ' SerialNumber must not be Nothing, since its ID and number are read here. An unsaved card
        ' gives RefID 0.
        Me.New(CashPaymentType, Amount, Order)
        mSerialNumber = SerialNumber
        mRefID = SerialNumber.ID
        mIntRef = SerialNumber.SerialNumber
    End Sub

    ''' <summary>
    ''' Betaling i valuta: beløpet i kroner regnes fra valutabeløpet med valutaens kurs.
    ''' </summary>
    Public Sub New(ByVal CashPaymentType As Integer, ByVal Order As Order, ByVal CurrencyID As Integer, ByVal CurrencyAmount As Decimal)
        ' The constructor stores the currency id before the Currency property is used, so the
        ' property loads that currency.
        Me.New(Order)
        mCashPaymentType = CashPaymentType
        mCurrencyID = CurrencyID
        mCurrencyAmount = CurrencyAmount
        ' Example: CurrencyAmount 100, ExchangeRate 9.87 and ExchangeUnit 1 give 987.00. With unit
        ' 100 and rate 1087.5, the amount is 100 * 1087.5 / 100 = 1087.50. A midpoint such as
        ' 10.005 rounds away from zero to 10.01. If ExchangeUnit is 0, Amount stays 0.
        If Currency.ExchangeUnit <> 0 Then mAmount = Math.Round(CurrencyAmount * Currency.ExchangeRate / Currency.ExchangeUnit, 2, MidpointRounding.AwayFromZero)
    End Sub

    ''' <summary>
    ''' Betaling fra bankterminal, mobil eller sentralt gavekort, med referanse, tips og tilleggsdata.
    ''' </summary>
    Public Sub New(ByVal CashPaymentType As Integer, ByVal Order As Order, ByVal Amount As Decimal, ByVal IntRef As String, ByVal RefID As Integer, ByVal Tip As Decimal, ByVal OptionalData As String)
        ' Tip is stored separately from Amount. Nothing here adds it to Amount or subtracts it.
        Me.New(CashPaymentType, Amount, Order)
        mIntRef = IntRef
        mRefID = RefID
        mTip = Tip
        mOptionalData = OptionalData
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 100, "Ordre", True)>
    Public ReadOnly Property Order As Order
        Get
            ' The order is built lazily from mOrderID when no order object is attached, for
            ' example after FetchMe dropped a mismatched one.
            If mOrder Is Nothing Then mOrder = New Order(mOrderID)
            Return mOrder
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Type")>
    Public Property CashPaymentType As Integer
        Get
            Return mCashPaymentType
        End Get
        Set(value As Integer)
            If ChangeProperty(mCashPaymentType, value) Then OnPropertyChange("CashPaymentType")
        End Set
    End Property

    ''' <summary>
    ''' Betalingsmåten i klartekst.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 120, "Betaling", True)>
    Public ReadOnly Property Name As String
        Get
            ' The Currency case reads the Currency property, which may load the currency on first
            ' use.
            Select Case mCashPaymentType
                Case CashPaymentTypeEnum.Cash, CashPaymentTypeEnum.CashOther : Return "Kontant"
                Case CashPaymentTypeEnum.CreditNote : Return "Tilgodelapp"
                Case CashPaymentTypeEnum.GiftCard : Return "Gavekort"
                Case CashPaymentTypeEnum.Currency : Return "Valuta " & Currency.ISO
                Case CashPaymentTypeEnum.Rounding : Return "Avrunding"
                Case CashPaymentTypeEnum.CentralizedGiftCard : Return "Sentralt gavekort"
                Case CashPaymentTypeEnum.MobilePay : Return "Mobilbetaling"
                ' Case Else covers all terminal card issuers, type 0 and up, and every negative
                ' value not listed above.
                Case Else : Return "Bankkort"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Beløpet i kroner, tips medregnet.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Beløp")>
    Public Property Amount As Decimal
        Get
            Return mAmount
        End Get
        Set(value As Decimal)
            If ChangeProperty(mAmount, value) Then OnPropertyChange("Amount")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 60, "Tips")>
    Public Property Tip As Decimal
        Get
            Return mTip
        End Get
        Set(value As Decimal)
            If ChangeProperty(mTip, value) Then OnPropertyChange("Tip")
        End Set
    End Property

    ''' <summary>
    ''' Ekstern referanse: terminalens referanse, transaksjons-ID eller gavekortnummer.
    ''' </summary>
    Public Property IntRef As String
        Get
            Return mIntRef
        End Get
        Set(value As String)
            If ChangeProperty(mIntRef, value) Then OnPropertyChange("IntRef")
        End Set
    End Property

    ''' <summary>
    ''' Tilgodelappen (ordren) som er brukt som betaling.
    ''' </summary>
    Public Property CreditNoteID As Integer
        Get
            Return mCreditNoteID
        End Get
        Set(value As Integer)
            If ChangeProperty(mCreditNoteID, value) Then OnPropertyChange("CreditNoteID")
        End Set
    End Property

    Public ReadOnly Property Currency As Currency
        Get
            ' The cached currency is cleared in ClearMe and FetchMe, so a changed mCurrencyID is
            ' loaded afresh.
            If mCurrency Is Nothing Then mCurrency = New Currency(mCurrencyID)
            Return mCurrency
        End Get
    End Property

    ''' <summary>
    ''' Gavekortet betalingen er gjort med.
    ''' </summary>
    Public ReadOnly Property SerialNumber As SerialNumber
        Get
            ' Only a GiftCard payment with a positive RefID gets the ID. For every other type,
            ' including CentralizedGiftCard, the result is an empty SerialNumber.
            If mSerialNumber Is Nothing Then
                mSerialNumber = New SerialNumber
                If mCashPaymentType = CashPaymentTypeEnum.GiftCard AndAlso mRefID > 0 Then mSerialNumber.ID = mRefID
            End If
            Return mSerialNumber
        End Get
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' OrderID names the Orders table and its key. RefID, CreditNoteID and CurrencyID name
            ' no table, and the amounts default to "0".
            Return New ColumnDef() {
                New ColumnDef("CashPaymentID", "int", True, False, String.Empty),
                New ColumnDef("OrderID", "int", False, "Orders", "OrderID"),
                New ColumnDef("CashPaymentType", "int", False, False, "0"),
                New ColumnDef("Amount", "decimal(18,2)", False, False, "0"),
                New ColumnDef("Tip", "decimal(18,2)", False, False, "0"),
                New ColumnDef("IntRef", "nvarchar(100)", False),
                New ColumnDef("RefID", "int", False),
                New ColumnDef("CreditNoteID", "int", False),
                New ColumnDef("CurrencyID", "int", False),
                New ColumnDef("CurrencyAmount", "decimal(18,2)", False, False, "0"),
                New ColumnDef("OptionalData", "nvarchar(max)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "CashPaymentID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' An attached order keeps its id, so clearing a payment does not detach it from its order.
        mOrderID = If(mOrder Is Nothing, 0, mOrder.ID)
        mCashPaymentType = CashPaymentTypeEnum.Cash
        mAmount = 0
        mTip = 0
        mIntRef = String.Empty
        mRefID = 0
        mCreditNoteID = 0
        mCurrencyID = 0
        mCurrency = Nothing
        mCurrencyAmount = 0
        mOptionalData = String.Empty
        mSerialNumber = Nothing
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from CashPayments where CashPaymentID=@CashPaymentID", SqlCon)
            cmd.Parameters.AddWithValue("CashPaymentID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The column order fixes the indexes that FetchMe reads, 0 to 10. Both strings must change
    ''' together.
    ''' </summary>
    Private Const SelectColumns As String = "select CashPaymentID, OrderID, CashPaymentType, Amount, Tip, IntRef, RefID, CreditNoteID, CurrencyID, CurrencyAmount, OptionalData from CashPayments"

    ''' <summary>
    ''' Henter betalingene til en ordre.
    ''' </summary>
    Private Function FillChild(ByRef SqlReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        ' mOrder is set to the parent first, so FetchMe keeps it while the rows belong to that
        ' order.
        mOrder = DirectCast(Parent, Order)
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' Rows come in CashPaymentID order. FetchMe is called with closeReader False, so each
            ' call fills the next payment, and the reader closes only when no row is left.
            Dim cmd As New SqlCommand(SelectColumns & " where OrderID=@OrderID order by CashPaymentID", SqlCon)
            cmd.Parameters.AddWithValue("OrderID", Parent.ID)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Return FetchMe(SqlReader, String.Empty, False)
    End Function

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' Global.PCKBO.Order is spelled out because Order inside this class means the Order
            ' property.
            Dim cmd As New SqlCommand(Global.PCKBO.Order.SelectSql(SelectColumns, filter, "CashPaymentID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mOrderID = IsNull(SqlReader(1), 0)
            ' A cached order for another OrderID is dropped, and the Order property rebuilds it
            ' from mOrderID.
            If mOrder IsNot Nothing AndAlso mOrder.ID <> mOrderID Then mOrder = Nothing
            ' An unknown or null type is read as 0, which Name shows as "Bankkort".
            mCashPaymentType = IsNull(SqlReader(2), 0)
            mAmount = IsNull(SqlReader(3), 0D)
            mTip = IsNull(SqlReader(4), 0D)
            mIntRef = IsNull(SqlReader(5), String.Empty)
            mRefID = IsNull(SqlReader(6), 0)
            mCreditNoteID = IsNull(SqlReader(7), 0)
            mCurrencyID = IsNull(SqlReader(8), 0)
            ' The currency and serial number caches are reset so they are rebuilt for the loaded
            ' row's ids.
            mCurrency = Nothing
            mCurrencyAmount = IsNull(SqlReader(9), 0D)
            mOptionalData = IsNull(SqlReader(10), String.Empty)
            mSerialNumber = Nothing
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' mOrderID is refreshed from the order object, which covers an order that got its id after
        ' this payment was created.
        If mOrder IsNot Nothing Then mOrderID = mOrder.ID
        ' RefID is taken from the gift card only when the card has a positive ID. Otherwise the
        ' value from the constructor or the fetched row is kept.
        If mSerialNumber IsNot Nothing AndAlso mSerialNumber.ID > 0 Then mRefID = mSerialNumber.ID
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into CashPayments (OrderID, CashPaymentType, Amount, Tip, IntRef, RefID, CreditNoteID, CurrencyID, CurrencyAmount, OptionalData) values (@OrderID, @CashPaymentType, @Amount, @Tip, @IntRef, @RefID, @CreditNoteID, @CurrencyID, @CurrencyAmount, @OptionalData); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update CashPayments set OrderID=@OrderID, CashPaymentType=@CashPaymentType, Amount=@Amount, Tip=@Tip, IntRef=@IntRef, RefID=@RefID, CreditNoteID=@CreditNoteID, CurrencyID=@CurrencyID, CurrencyAmount=@CurrencyAmount, OptionalData=@OptionalData where CashPaymentID=@CashPaymentID; select @CashPaymentID"
            End If
            With cmd.Parameters
                .AddWithValue("CashPaymentID", mID)
                .AddWithValue("OrderID", mOrderID)
                .AddWithValue("CashPaymentType", mCashPaymentType)
                .AddWithValue("Amount", mAmount)
                .AddWithValue("Tip", mTip)
                .AddWithValue("IntRef", If(mIntRef, String.Empty))
                ' The three optional ids go through Order.IdOrNull, while OrderID and the type are
                ' written as they are.
                .AddWithValue("RefID", Global.PCKBO.Order.IdOrNull(mRefID))
                .AddWithValue("CreditNoteID", Global.PCKBO.Order.IdOrNull(mCreditNoteID))
                .AddWithValue("CurrencyID", Global.PCKBO.Order.IdOrNull(mCurrencyID))
                .AddWithValue("CurrencyAmount", mCurrencyAmount)
                .AddWithValue("OptionalData", If(mOptionalData, String.Empty))
            End With
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' Insert returns scope_identity and update returns @CashPaymentID, so OnIdChanged
                ' fires only for a new row.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region

    ''' <summary>
    ''' Ekstrabeløpene (tips) på kontantsalg i perioden.
    ''' </summary>
    Public Shared Function GetExtra(ByVal FromDate As Date, ByVal ToDate As Date) As ExtraAmount
        ' Returns a new ExtraAmount built for the period; no query runs in this method.
        Return New ExtraAmount(FromDate, ToDate)
    End Function
End Class
