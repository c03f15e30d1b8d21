''' <summary>
''' En linje på en elektronisk pakkseddel fra leverandøren (se SupplierEdi.ReadPackingList).
''' </summary>
Public Class PackingListLine
    ''' <summary>Bestillingsnummeret hos oss (0 når leverandøren ikke har det).</summary>
    Public Property OurId As Integer
    ''' <summary>Leverandørens ordrenummer; bestillingens Merket begynner med det.</summary>
    Public Property OrderNo As String
    Public Property ArticleNo As String
    Public Property Count As Decimal
    Public Property Price As Decimal?
    Public Property Discount As Decimal?
    Public Property CurrencyCode As String
End Class
