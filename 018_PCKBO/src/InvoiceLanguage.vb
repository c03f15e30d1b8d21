''' <summary>
''' Språket fakturaer og andre utskrifter skrives på: kundens eget valg, eller standarden for
''' utskrifter i de regionale innstillingene.
''' </summary>
Public Enum InvoiceLanguage
    Norwegian = 0
    English = 1
End Enum
