''' <summary>
''' Customer contact data. ToString is redeclared so implementations supply a display text.
''' </summary>
Public Interface iCustomer
    Property Id As Integer
    Property Name As String
    Property Address As String
    Property Zip As String
    Property City As String
    Property Phone As String
    Property Email As String
    Property Notes As String

    Function ToString() As String

End Interface
