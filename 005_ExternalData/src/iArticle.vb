''' <summary>
''' Product or service line on an order, with id, name and price.
''' </summary>
Public Interface iArticle

    Property Id As Integer
    Property Name As String
    Property Price As Decimal
End Interface
