''' <summary>
''' Hva Posten melder om en kunde i EA-filen (adresseendringer): kode 1, 2 eller 3 i filen.
''' </summary>
Public Enum EANewAddressEnum
    ''' <summary>Kunden har flyttet; ny adresse følger.</summary>
    NewAddress = 1
    ''' <summary>Kunden er ukjent på adressen, og ny adresse er ikke kjent.</summary>
    Unknown = 2
    ''' <summary>Kunden er død.</summary>
    Deceased = 3
End Enum
