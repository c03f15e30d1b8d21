''' <summary>
''' Fakturaoppsettet en kunde får (kolonnen Customers.InvoiceLayout).
''' </summary>
Public Enum InvoiceLayout
    Standard = 0
End Enum
