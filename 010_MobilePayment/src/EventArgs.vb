''' <summary>
''' Sent with iMobilePaymentService.PaymentFinished when a payment, refund or abort has ended.
''' Amount is in kroner (the services divide their minor units by 100); TransactionId is the id
''' a later StartRefund takes.
''' </summary>
Public Class PaymentFinishedEventArgs
    Inherits EventArgs
    Public Property Message As String
    Public Property Result As PaymentResult
    Public Property TransactionId As String
    Public Property Amount As Decimal
End Class

''' <summary>
''' Sent with iMobilePaymentService.PaymentInfoReceived: the link for the customer and, when the
''' till can show one, the text to put in a QR code.
''' </summary>
Public Class PaymentInfoReceivedEventArgs
    Inherits EventArgs
    Public Property ShortLink As String
    Public Property Message As String
    Public Property QR As String
End Class

''' <summary>
''' Sent with iMobilePaymentService.PaymentInfoNeeded. The handler sets MobileNumber before it
''' returns; left blank, the payment goes on without one.
''' </summary>
Public Class PaymentInfoNeededEventArgs
    Inherits EventArgs
    Public Property MobileNumber As String
End Class
