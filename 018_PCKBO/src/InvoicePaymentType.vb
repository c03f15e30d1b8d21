''' <summary>
''' Hvordan en innbetaling på en faktura kom inn (InvoicePayments.PaymentType).
''' </summary>
Public Enum InvoicePaymentType
    ''' <summary>Innbetalt i kassen med kort e.l.</summary>
    NonCash = 0
    ''' <summary>Registrert på annen måte (f.eks. åpen post-import).</summary>
    Other = 1
End Enum
