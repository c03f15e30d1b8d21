''' <summary>
''' Hvordan en kredittsøker fra nettbutikken ble koblet til en kunde i kunderegisteret.
''' </summary>
Public Enum CustomerMatchEnum
    NoMatch = 0
    ''' <summary>Kunden har allerede nettbutikkens kontakt-ID (søkt før).</summary>
    AlreadySentApplication = 1
    OrgNoMatch = 2
    NameInvoiceAddressPostNoMatch = 3
End Enum
