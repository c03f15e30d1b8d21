Imports System.Drawing

''' <summary>
''' Outcome of a payment request. OK is 0, the default value of any enum, so a PaymentResult
''' that was never assigned reads as OK rather than as a failure. Code that reports an outcome
''' should set it explicitly and not rely on the default.
''' </summary>
Public Enum PaymentResult
	''' <summary>
	''' Each member has a fixed number, so reordering the members keeps their values. Changing a
	''' number changes the meaning of any integer that was cast from or stored as a
	''' PaymentResult.
	''' </summary>
	OK = 0
	Cancelled = 1
	Declined = 2
	Approved = OK
	Aborted = Cancelled
End Enum

   ''' <summary>
   ''' Classes implementing this interface will be able to communicate with the underlying payment service
   ''' </summary>
Public Interface iMobilePaymentService

       ''' <summary>
       ''' Request to start the payment transaction from the terminal
       ''' </summary>
       ''' <param name="amount">Amount to be paid</param>
       ''' <param name="fallbackUrl">return address in the event the auto return fails</param>
       ''' <param name="description">Optional description</param>
       ''' <param name="order">Receipt built using information known to the system (customer name, order number, etc.)</param>
       ''' <returns>True if successful, False if a transaction is already in process</returns>
       Function StartPayment(amount As Decimal, Optional fallbackUrl As String = "", Optional description As String = vbNullString, Optional order As Receipt = Nothing) As Boolean

       ''' <summary>
       ''' Request the system to cancel the transaction. This path should be followed on the reception of the iPayment response in the event of user cancel.
       ''' </summary>
       ''' <returns>Returns True if successful, otherwise False</returns>
       Function AbortPayment() As Boolean

       ''' <summary>
       ''' Request a refund or a reversal of the payment method
       ''' </summary>
       ''' <param name="id">Value returned from recent purchase</param>
       ''' <returns>True if successful, False if a transaction is already in process</returns>
       Function StartRefund(ByVal id As String) As Boolean

       ''' <summary>
       ''' Request the small icon (for the status bar, perhaps)
       ''' </summary>
       Function GetIcon() As Drawing.Image

       ''' <summary>
       ''' Notifies the controlling system that the status of the payment system has changed.
       ''' </summary>
       Event StatusChanged As EventHandler(Of EventArgs)

       ''' <summary>
       ''' Notifies the controlling system that a payment- or refund-related request has finished
       ''' </summary>
       Event PaymentFinished As EventHandler(Of PaymentFinishedEventArgs)

       ''' <summary>
       ''' Notifies the controlling system that the Mobile Payment service has provided additional details from the transaction
       ''' </summary>
       Event PaymentInfoReceived As EventHandler(Of PaymentInfoReceivedEventArgs)

       ''' <summary>
       ''' Notifies the controlling system that the Mobile Payment service has requested additional information for a transaction
       ''' </summary>
       Event PaymentInfoNeeded As EventHandler(Of PaymentInfoNeededEventArgs)

       ''' <summary>
       ''' Current status of the service
       ''' </summary>
       Property Status As String
End Interface
