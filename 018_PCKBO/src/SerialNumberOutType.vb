''' <summary>
''' Hvordan et serienummer gikk ut (SerialNumbers.OutType); OutID peker på linjen det gikk ut med.
''' </summary>
Public Enum SerialNumberOutType
    None = 0
    ''' <summary>Solgt på en ordrelinje.</summary>
    OrderLine = 1
End Enum
