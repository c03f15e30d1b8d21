''' <summary>
''' Hva en logglinje (tabellen Logs) gjelder. Navnene fra ulike utgaver står side om side.
''' </summary>
Public Enum LogTypeEnum
    Debug = 0
    CloseOrderWithLines = 1
    CashOrderChanged = 2
    LogTypeCash = 2
    CashOrderLineDeleted = 3
    LogTypeDelete = 3
    DeleteOrder = 4
    CreditOrderDelete = 5
    DelivereOrder = 6
    PriceChecked = 7
    Betaling = 8
    KontantUttak = 9
    KasseskuffPn = 10
    EndreBeholdning = 11
    vDaysTakingApproved = 12
    PrintInvoice = 13
    PrintInvoiceError = 14
    PrintCreditInvoice = 15
    SendingInvoice = 16
    SendInvoiceError = 17
    SendInvoiceAccepted = 18
    InvoiceAccepted = 19
    SendCreditInvoice = 20
    SendCreditInvoiceElectronicVoucherTicket = 21
End Enum
