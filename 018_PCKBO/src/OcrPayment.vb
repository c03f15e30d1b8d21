Imports PELLANOR

''' <summary>
''' En innbetaling fra bankens OCR-fil. KID-en er fakturanummeret med et kontrollsiffer (MOD10)
''' til slutt. Finnes fakturaen, føres beløpet som innbetaling på den (én gang; samme beløp og dato
''' leses ikke inn to ganger), og fakturaens status oppdateres.
''' </summary>
<PCKClass("Amount,DateTime,KIDCode,InvoiceAmount,RemainingAmount,PayersAccount", "DateTime", "OCR-innbetaling", "OCR-innbetalinger")>
Public Class OcrPayment
    Inherits ObjectBase

    Private mKIDCode As String
    Private mAmount As Decimal
    Private mDateTime As Date
    Private mPayersAccount As String
    Private mInvoice As Invoice

    ''' <summary>
    ''' The invoice object always exists, so Invoice, InvoiceAmount and the other getters never meet
    ''' Nothing; its ID stays 0 when no invoice is matched.
    ''' </summary>
    Public Sub New()
        Init()
        mKIDCode = String.Empty
        mPayersAccount = String.Empty
        mInvoice = New Invoice
    End Sub

    Public Sub New(ByVal KIDCode As String, ByVal Amount As Double, ByVal DateTime As Date)
        Me.New()
        mKIDCode = KIDCode
        ' The amount arrives as Double and is converted once to Decimal; every later comparison
        ' and total uses the Decimal value.
        mAmount = CDec(Amount)
        mDateTime = DateTime
        ' InvoiceNoFromKid returns 0 for an invalid KID, so a bad KID skips both the lookup and
        ' the settlement.
        Dim no = InvoiceNoFromKid(KIDCode)
        ' When no invoice with this number exists, the constructor looks for orders of type
        ' OrderTemplate that carry the number. If one is found, it makes and saves an invoice for
        ' the customer billed on the first of those orders (by OrderID), so the payment can still
        ' be recorded.
        If no > 0 AndAlso Not mInvoice.Fetch("InvoiceNo=" & no) Then
            Dim orders As New SmartList(Of Order)("OrderType=" & CInt(OrderType.OrderTemplate) & " and InvoiceNo=" & no & " order by OrderID")
            If orders.Count > 0 Then
                mInvoice.Clear()
                mInvoice.InvoiceNo = no
                mInvoice.Customer.ID = orders(0).GetCustomer.ID
                mInvoice.Save()
            End If
        End If
        ' Settlement runs only when an invoice was either fetched or just saved with an ID.
        If mInvoice.ID > 0 Then Settle()
    End Sub

    ''' <summary>
    ''' Fakturanummeret i KID-en: uten ledende nuller og uten kontrollsifferet, når det stemmer;
    ''' 0 når KID-en ikke er gyldig.
    ''' </summary>
    Public Shared Function InvoiceNoFromKid(ByVal KID As String) As Integer
        ' A Nothing KID is treated as empty and surrounding spaces are trimmed. Anything shorter
        ' than two characters, or holding any non-digit, gives 0.
        KID = If(KID, String.Empty).Trim
        If KID.Length < 2 OrElse Not KID.All(AddressOf Char.IsDigit) Then Return 0
        Dim body = KID.Substring(0, KID.Length - 1)
        ' The last digit must equal the check digit of the rest. For "0125", the body "012" gives
        ' 2*2=4, 1*1=1 and 0*2=0, so the sum is 5; 10-5=5 matches '5', and the result is 12 with
        ' the leading zero dropped.
        If Mod10(body) <> KID.Last Then Return 0
        Dim no As Integer
        ' If the body is too large for Integer, TryParse fails and no stays 0, so the KID is
        ' treated as invalid.
        Integer.TryParse(body, no)
        Return no
    End Function

    ''' <summary>
    ''' KID for et fakturanummer: nummeret og kontrollsifferet etter MOD10 (Luhn).
    ''' </summary>
    Public Shared Function MakeKid(ByVal InvoiceNo As Integer) As String
        ' MakeKid(12) gives "125" and MakeKid(123) gives "1230", so InvoiceNoFromKid returns the
        ' original number from either.
        Return InvoiceNo.ToString & Mod10(InvoiceNo.ToString)
    End Function

    Private Shared Function Mod10(ByVal Digits As String) As Char
        Dim sum = 0
        Dim weight = 2
        ' Digits are weighted from the right, starting with 2 and then alternating 2,1,2,1 through
        ' 3 - weight. A weighted value above 9 has 9 subtracted; for example, digit 7 doubled is
        ' 14, which counts as 5.
        For i = Digits.Length - 1 To 0 Step -1
            Dim d = (AscW(Digits(i)) - 48) * weight
            sum += If(d > 9, d - 9, d)
            weight = 3 - weight
        Next
        ' The check digit is what brings the sum up to a multiple of 10. For 123 the sum is
        ' 6+2+2=10, so the digit is (10-0) Mod 10 = 0.
        Return ChrW(48 + (10 - sum Mod 10) Mod 10)
    End Function

    Private Sub Settle()
        ' The same file or a repeated import does not pay twice: a payment with the same amount on
        ' the same calendar day already on the invoice stops settlement. Two genuinely different
        ' payments of equal size on one day are also treated as one.
        If mInvoice.Payments.Any(Function(x) x.Amount = mAmount AndAlso x.DateTime.Date = mDateTime.Date) Then Return
        Dim p = mInvoice.Payments.AddNew
        p.Amount = mAmount
        p.DateTime = mDateTime
        p.PaymentType = InvoicePaymentType.Other
        p.AcceptChanges()
        ' After the payment is added, the invoice's state is rechecked from its ID.
        Invoice.CheckState(mInvoice.ID)
    End Sub

    <PCKAttribute(PropertyType.Native, "n2", 80, "Beløp", True)>
    Public ReadOnly Property Amount As Decimal
        Get
            Return mAmount
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Dato", True)>
    Public ReadOnly Property DateTime As Date
        Get
            Return mDateTime
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 120, "KID", True)>
    Public ReadOnly Property KIDCode As String
        Get
            Return mKIDCode
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 100, "Betalers konto", True)>
    Public ReadOnly Property PayersAccount As String
        Get
            Return mPayersAccount
        End Get
    End Property

    Public Sub SetPayersAccount(ByVal Account As String)
        ' Assigns directly and always raises the change, even if the account is the same.
        mPayersAccount = Account
        OnPropertyChange("PayersAccount")
    End Sub

    Public ReadOnly Property Invoice As Invoice
        Get
            Return mInvoice
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Fakturabeløp", True)>
    Public ReadOnly Property InvoiceAmount As Decimal
        Get
            ' Without a matched invoice, the invoice-based figures are 0 and the order list is
            ' empty, instead of reading the blank invoice.
            Return If(mInvoice.ID > 0, mInvoice.OrdersAmount, 0D)
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Restbeløp", True)>
    Public ReadOnly Property RemainingAmount As Decimal
        Get
            Return If(mInvoice.ID > 0, mInvoice.UnpaidAmount, 0D)
        End Get
    End Property

    <PCKAttribute(PropertyType.List, "", 100, "Ordrer", True)>
    Public ReadOnly Property Orders As SmartList(Of Order)
        Get
            Return If(mInvoice.ID > 0, mInvoice.Orders, New SmartList(Of Order))
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Ordre", True)>
    Public ReadOnly Property FirstOrder As Order
        Get
            ' Without orders, a new blank Order is returned, so bindings to FirstOrder always get
            ' an object.
            Return If(Orders.Count > 0, Orders(0), New Order)
        End Get
    End Property

    <PCKAttribute(PropertyType.Integer, "", 50, "Antall ordre", True)>
    Public ReadOnly Property NoOfOrders As Integer
        Get
            Return Orders.Count
        End Get
    End Property

    ''' <summary>
    ''' A payment is never stored as its own row: Init, Clear, Delete and Save do nothing, and
    ''' FetchMe always reports that no row was found.
    ''' </summary>
    Protected Overrides Sub InitMe()
    End Sub

    Protected Overrides Sub ClearMe()
    End Sub

    Protected Overrides Sub DeleteMe()
    End Sub

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlClient.SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        Return False
    End Function

    Protected Overrides Sub SaveMe()
    End Sub
End Class
