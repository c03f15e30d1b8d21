''' <summary>
''' Kundens kjønn (kolonnen Customers.Gender).
''' </summary>
Public Enum Gender
    Unknown = 0
    Male = 1
    Female = 2
End Enum
