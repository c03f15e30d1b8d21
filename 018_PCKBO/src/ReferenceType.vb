''' <summary>
''' Hva en rad i ExternalReferences kobler (kolonnen ReferenceType).
''' </summary>
Public Enum ReferenceType
    ''' <summary>Et sentralt gavekort (kortnummeret) solgt på en ordrelinje.</summary>
    GiftCard = 1
    ''' <summary>En tilgodelapp (ordren) som er flyttet til den sentrale tjenesten.</summary>
    CentralizedCreditNotes = 2
End Enum
