''' <summary>
''' Hvordan en rabatt på en ordrelinje er angitt.
''' </summary>
Public Enum OLDiscountType
    Percent = 0
End Enum
