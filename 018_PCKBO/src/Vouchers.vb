''' <summary>
''' Bilagslinjene i en journal: konto, tekst og beløp (debet positivt, kredit negativt). En journal
''' som går opp, har summen 0.
''' </summary>
Public Class Vouchers
    Inherits List(Of Vouchers.Line)

    Public Enum JournalType
        Cash = 1
        Invoice = 2
        Web = 3
    End Enum

    Public Class Line
        Public Property VoucherNo As Integer
        Public Property VoucherDate As Date
        Public Property Account As Integer
        Public Property Text As String
        Public Property Amount As Decimal
    End Class

    Public Overloads Sub Add(ByVal VoucherNo As Integer, ByVal VoucherDate As Date, ByVal Account As Integer, ByVal Text As String, ByVal Amount As Decimal)
        ' Zero amounts are dropped, so every stored line moves money.
        If Amount = 0 Then Return
        MyBase.Add(New Line With {.VoucherNo = VoucherNo, .VoucherDate = VoucherDate, .Account = Account, .Text = Text, .Amount = Amount})
    End Sub

    Public ReadOnly Property Debit As Decimal
        Get
            ' With lines of +100, +25 and -125, Debit is 125. Credit is also 125, because it
            ' negates the sum of the negative amounts.
            Return Me.Where(Function(l) l.Amount > 0).Sum(Function(l) l.Amount)
        End Get
    End Property

    Public ReadOnly Property Credit As Decimal
        Get
            Return -Me.Where(Function(l) l.Amount < 0).Sum(Function(l) l.Amount)
        End Get
    End Property

    ''' <summary>
    ''' Summen per konto, sortert på konto.
    ''' </summary>
    Public Function ByAccount() As IEnumerable(Of KeyValuePair(Of Integer, Decimal))
        ' Account 3000 with -100 and -25 and account 1920 with +125 give (1920, 125) then (3000,
        ' -125). An empty list gives no pairs.
        Return Me.GroupBy(Function(l) l.Account).OrderBy(Function(g) g.Key).Select(Function(g) New KeyValuePair(Of Integer, Decimal)(g.Key, g.Sum(Function(l) l.Amount)))
    End Function
End Class
