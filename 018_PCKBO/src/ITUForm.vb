''' <summary>
''' Den delte dialogen mot integrert betalingsterminal (Navigation.SharedItuForm). Her står
''' typen og egenskapene kallerne setter og leser; betalingsarbeidet mot terminalene kommer med
''' betalingsdelen.
''' </summary>
Public Class ITUForm
    Inherits Form

    Public Property Amount As Decimal
    Public Property PurchaseAmount As Decimal
    Public Property Operation As ItuFormOperationEnum
    Public Property Result As ItuFormResultEnum
    Public Property LastStatus As String = String.Empty
    Public Property PrintText As String = String.Empty
    Public Property MerchantReceipt As String = String.Empty
End Class

Public Enum ItuFormOperationEnum
    Purchase
    CancelOperation
    CashOutOperation
    CheckGiftCard
    PerformSetup
    PrintLastReceipt
    PrintLastTransactions
    Settlement
    XPrint
    ZPrint
End Enum

Public Enum ItuFormResultEnum
    NoContact
    HostReady
    Done
    Successful
    ITUTransactionSuccessful
    CreditApproved
    NotApproved
    TransactionNotApproved
End Enum
