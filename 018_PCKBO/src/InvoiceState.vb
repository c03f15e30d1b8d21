''' <summary>
''' Status for en faktura (Invoices.State). Under Paid er fakturaen åpen.
''' </summary>
Public Enum InvoiceState
    Open = 0
    PartlyPaid = 1
    Paid = 2
    ManuallyClosed = 3
End Enum
