''' <summary>
''' Hvordan et serienummer kom inn (SerialNumbers.InType); InID peker på linjen det kom inn med.
''' </summary>
Public Enum SerialNumberInType
    None = 0
    ''' <summary>Varemottak (innkjøpslinje).</summary>
    PurchaseOrderLine = 1
    ''' <summary>Retur på en ordrelinje (negativt antall).</summary>
    OrderLine = 2
    ''' <summary>Gavekort brukt som betaling.</summary>
    GiftCard = 3
    ''' <summary>Gavekortnulling.</summary>
    GiftCardReset = 4
    SerialNumberInTypeGiftCard = GiftCard
End Enum
