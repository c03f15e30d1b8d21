''' <summary>
''' Hvor prisen på en ordrelinje kommer fra: varekortet, satt for linjen, eller en kontraktspris.
''' </summary>
Public Enum OLPriceType
    Article = 0
    PerLine = 1
    Contract = 2
End Enum
