' Drives mobile payments and refunds against a REST payment API through RestSharp and implements
' iMobilePaymentService. The constructor fetches an access token once and installs an
' authenticator that adds it to every later request. StartPayment and StartRefund each launch a
' BackgroundWorker. Its DoWork handler sends the request, retries transport and 5xx failures every
' second, then polls the order's details until a final operation appears, and the matching
' RunWorkerCompleted handler turns the outcome into one PaymentFinished event. Both flows share
' mWorker, so only one operation runs at a time, and both report progress through the shared
' Status property and StatusChanged.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Net
Imports RestSharp
Imports RestSharp.Authenticators
Imports RestSharp.Deserializers


''' <summary>
''' Each instance holds one RestClient whose authenticator carries the token obtained at
''' construction.
''' </summary>
Public Class Vipps
    Implements iMobilePaymentService

    ''' <summary>
    ''' Shape of the refund reply. DoWorkRefund reads transaction.status and
    ''' transactionSummary.refundedAmount from it. UploadReceipt uses it only as a deserialization
    ''' target, since it checks nothing but the status code.
    ''' </summary>
    Private Class RefundTransactionResponse
        Public Property orderId As String
        Public Property transaction As TransactionInfo
        Public Property transactionSummary As TransactionSummary
    End Class

    Private Class TransactionInfo
        Public Property amount As Integer
        Public Property status As String
        Public Property timeStamp As String
        Public Property transactionId As String
        Public Property transactionText As String
    End Class

    ''' <summary>
    ''' Body for capture and refund calls. The New initializers mean merchantInfo and transaction
    ''' exist as soon as the object is built, so callers set their fields directly; the same holds
    ''' for CancelPaymentActionRequest and InitiatePaymentCommand.
    ''' </summary>
    Private Class PaymentActionsRequest
        Public Property merchantInfo As New MerchantInfoPayment
        Public Property transaction As New Transaction
    End Class

    Private Class Transaction
        Public Property amount As Integer
        Public Property transactionText As String
    End Class

    Private Class CancelPaymentActionRequest
        Public Property merchantInfo As New MerchantInfoPayment
        Public Property transaction As New CancelTransaction
    End Class

    Private Class MerchantInfoPayment
        Public Property merchantSerialNumber As String
    End Class

    Private Class CancelTransaction
        Public Property transactionText As String
    End Class

    ''' <summary>
    ''' Reply of the details endpoint. Both polling loops act only on the first entry of
    ''' transactionLogHistory, treating it as the order's current state, and take amounts from
    ''' transactionSummary.
    ''' </summary>
    Private Class TransactionDetails
        Public Property transactionLogHistory As List(Of TransactionLogHistory)
        Public Property transactionSummary As TransactionSummary
    End Class

    Private Class TransactionLogHistory
        Public Property amount As Integer
        Public Property operation As String
        Public Property operationSuccess As Boolean
        Public Property transactionText As String
    End Class

    ''' <summary>
    ''' Amounts are integers in hundredths of the currency unit, and the result builders divide by
    ''' 100, so a capturedAmount of 14950 becomes 149.5.
    ''' </summary>
    Private Class TransactionSummary
        Public Property capturedAmount As Integer
        Public Property refundedAmount As Integer
        Public Property remainingAmountToCapture As Integer
        Public Property remainingAmountToRefund As Integer
    End Class

    Private Class PaymentInitiationResponse
        Public Property orderId As String
        Public Property url As String
    End Class

    ''' <summary>
    ''' Built once per DoWork run and then changed between attempts. orderId is replaced on each
    ''' pass of the initiation loop, and isApp and skipLandingPage are cleared when the service
    ''' answers with error 38.
    ''' </summary>
    Private Class InitiatePaymentCommand
        Public Property customerInfo As New CustomerInfo
        Public Property merchantInfo As New MerchantInfo
        Public Property transaction As New TransactionInfoInitiate
    End Class

    Private Class CustomerInfo
        Public Property mobileNumber As String
    End Class

    ''' <summary>
    ''' fallBack keeps its initializer value unless DoWork receives a non-blank fallbackUrl, which
    ''' also switches isApp to False.
    ''' </summary>
    Private Class MerchantInfo
        Public Property callbackPrefix As String = "https://example.com"
        Public Property fallBack As String = "https://portal.example/vipps.aspx"
        Public Property merchantSerialNumber As String
        Public Property isApp As Boolean
    End Class

    ''' <summary>
    ''' amount is in hundredths. skipLandingPage is set only when a mobile number was supplied
    ''' through PaymentInfoNeeded.
    ''' </summary>
    Private Class TransactionInfoInitiate
        Public Property amount As Integer
        Public Property orderId As String
        Public Property transactionText As String
        Public Property skipLandingPage As Boolean
    End Class

    ''' <summary>
    ''' Holds the token and keys fixed at construction and adds them as headers. RestSharp calls
    ''' Authenticate before each execution of a request.
    ''' </summary>
    Private Class VippsAuthenticator
        Implements IAuthenticator

        Private mAccessToken As String
        Private msubscriptionKey As String
        Private mMerchantSerialNumber As String

        Public Sub New(accessToken As String, subscriptionKey As String, merchantSerialNumber As String)
            mAccessToken = accessToken
            msubscriptionKey = subscriptionKey
            mMerchantSerialNumber = merchantSerialNumber
        End Sub

        Public Sub Authenticate(client As IRestClient, request As IRestRequest) Implements IAuthenticator.Authenticate
            ' Attempts is 0 only on the first execution of a request object. Headers added here
            ' stay on that object, so the retry loops, which re-execute the same RestRequest,
            ' would otherwise stack duplicate headers.
            If request.Attempts = 0 Then
                ' The receipt path is written without a leading slash, so it is the one that
                ' matches this prefix and gets the Bearer scheme; the /ecomm paths receive the
                ' bare token.
                If request.Resource.StartsWith("order-management") Then
                    request.AddHeader("Authorization", "Bearer " & mAccessToken)
                Else
                    request.AddHeader("Authorization", mAccessToken)
                End If
                request.AddHeader("Ocp-Apim-Subscription-Key", msubscriptionKey)
                request.AddHeader("Merchant-Serial-Number", mMerchantSerialNumber)
                request.AddHeader("Vipps-System-Name", My.Application.Info.ProductName)
                request.AddHeader("Vipps-System-Version", My.Application.Info.Version.ToString)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' makeAuthenticator reads access_token from this reply.
    ''' </summary>
    Private Class AuthorizationTokenResponse
        Public Property token_type As String
        Public Property expires_in As Integer
        Public Property ext_expires_in As Integer
        Public Property not_before As Integer
        Public Property resource As String
        Public Property access_token As String
    End Class

    ''' <summary>
    ''' Error replies are read as a JSON list. Callers use the first element's errorMessage, and
    ''' DoWork also compares its errorCode with "38".
    ''' </summary>
    Private Class ErrorResponse
        Public Property errorGroup As String
        Public Property errorCode As String
        Public Property errorMessage As String
        Public Property contextId As String
    End Class

    'Beskjed fra Vipps ved feil ved henting av access_token.
    Private Class AccessTokenErrorResponse
        Public Property message As String   'Denne er allerede på formatet vennlig å vise brukeren
        Public Property [error] As String
        Public Property error_description As String
    End Class

    ''' <summary>
    ''' All request paths below are relative to this base address (setting VippsUrl).
    ''' </summary>
    Private ReadOnly Property uri As String = My.Settings.VippsUrl
    Private mMerchantSerialNumber As String
    ''' <summary>
    ''' False makes DoWork ask for a mobile number through PaymentInfoNeeded before initiating.
    ''' </summary>
    Private mCanShowQr As Boolean
    ''' <summary>
    ''' Forms the prefix of every orderId that DoWork generates.
    ''' </summary>
    Private mMachineId As String
    ''' <summary>
    ''' Shared by every instance call except ShortUrl. It is built against uri in the constructor
    ''' and carries the token authenticator.
    ''' </summary>
    Private Client As RestClient
    Private mAuthenticator As IAuthenticator

    ''' <summary>
    ''' Any failure of the token request throws from here, carrying the most specific message that
    ''' makeAuthenticator can find.
    ''' </summary>
    Public Sub New(client_id As String, client_secret As String, subscriptionKey As String, merchantSerialNumber As String, canShowQR As Boolean, machineId As String)
        ' Fixed literal values are substituted only when all three are blank. If any one is
        ' supplied, blank values pass through unchanged.
        If String.IsNullOrWhiteSpace(client_id) AndAlso String.IsNullOrWhiteSpace(client_secret) AndAlso String.IsNullOrWhiteSpace(subscriptionKey) Then
            client_id = "YOUR_CLIENT_ID"
            client_secret = "YOUR_CLIENT_SECRET"
            subscriptionKey = "YOUR_SUBSCRIPTION_KEY"
        End If

        ' Client must exist before makeAuthenticator runs, because the token request goes through
        ' this same client while it still has no authenticator.
        Client = New RestClient(uri)
        ' Each call gets five-second limits. The retry loops in DoWork and DoWorkRefund treat a
        ' timeout as a reason to try again rather than to fail.
        Client.ReadWriteTimeout = 5000
        Client.Timeout = 5000
        Client.Authenticator = makeAuthenticator(client_id, client_secret, subscriptionKey, merchantSerialNumber)
        mMerchantSerialNumber = merchantSerialNumber
        mCanShowQr = canShowQR
        mMachineId = machineId
    End Sub

    ''' <summary>
    ''' Exchanges the credentials for a token by a POST that carries them as headers. Authentication
    ''' therefore does not depend on any authenticator being set yet.
    ''' </summary>
    Private Function makeAuthenticator(client_id As String, client_secret As String, subscriptionKey As String, merchantSerialNumber As String) As IAuthenticator
        Dim request As New RestSharp.RestRequest("/accesstoken/get", Method.POST)
        request.AddHeader("client_id", client_id)
        request.AddHeader("client_secret", client_secret)
        request.AddHeader("Ocp-Apim-Subscription-Key", subscriptionKey)

        Dim response As IRestResponse(Of AuthorizationTokenResponse) = Client.Execute(Of AuthorizationTokenResponse)(request)
        If response.StatusCode = HttpStatusCode.OK Then
            Return New VippsAuthenticator(response.Data.access_token, subscriptionKey, merchantSerialNumber)
        End If

        ' On any non-OK status the body is read as an error object. The first non-blank of
        ' message, error and error_description becomes the exception text; if all three are blank,
        ' the numeric status and its description are used, such as "401 Unauthorized".
        Dim errordata As AccessTokenErrorResponse = New JsonDeserializer().Deserialize(Of AccessTokenErrorResponse)(response)

        If String.IsNullOrWhiteSpace(errordata.message) Then
            If String.IsNullOrWhiteSpace(errordata.error) Then
                If String.IsNullOrWhiteSpace(errordata.error_description) Then
                    Throw New Exception(CInt(response.StatusCode) & " " & response.StatusDescription)
                Else
                    Throw New Exception(errordata.error_description)
                End If
            Else
                Throw New Exception(errordata.error)
            End If
        Else
            Throw New Exception(errordata.message)
        End If
    End Function

    ''' <summary>
    ''' Written from worker threads and read by the completion handlers, which use it as the final
    ''' message for cancelled outcomes and for declines without an exception.
    ''' </summary>
    Dim _Status As String
    Public Property Status As String Implements iMobilePaymentService.Status
        Get
            Return _Status
        End Get
        Set(value As String)
            _Status = value
        End Set
    End Property

    'Raises in DoWork thread
    Public Event StatusChanged As EventHandler(Of EventArgs) Implements iMobilePaymentService.StatusChanged
    ''' <summary>
    ''' Raised from the completion handlers, before mWorker is cleared.
    ''' </summary>
    Public Event PaymentFinished As EventHandler(Of PaymentFinishedEventArgs) Implements iMobilePaymentService.PaymentFinished
    Public Event PaymentInfoReceived As EventHandler(Of PaymentInfoReceivedEventArgs) Implements iMobilePaymentService.PaymentInfoReceived
    ''' <summary>
    ''' Raised synchronously on the worker thread. DoWork waits until handlers return, then reads
    ''' MobileNumber from the same args object.
    ''' </summary>
    Public Event PaymentInfoNeeded As EventHandler(Of PaymentInfoNeededEventArgs) Implements iMobilePaymentService.PaymentInfoNeeded

    Private mWorker As BackgroundWorker
    ''' <summary>
    ''' Returns False and does nothing while any payment or refund worker exists, since both share
    ''' mWorker. Otherwise it packs amount, fallback URL, text and receipt into a tuple for DoWork
    ''' and returns True at once; the outcome arrives later through PaymentFinished.
    ''' </summary>
    Public Function StartPayment(amount As Decimal, Optional fallbackUrl As String = "", Optional description As String = Nothing, Optional order As Receipt = Nothing) As Boolean Implements iMobilePaymentService.StartPayment
        If mWorker IsNot Nothing Then
            Return False
        End If

        mWorker = New BackgroundWorker
        mWorker.WorkerSupportsCancellation = True
        AddHandler mWorker.DoWork, AddressOf DoWork
        AddHandler mWorker.RunWorkerCompleted, AddressOf RunWorkerCompleted
        ' The description becomes the transaction text sent to the service, and it is also used
        ' for capture and cancel requests later.
        If String.IsNullOrWhiteSpace(description) Then
            description = "Betaling for kjøp"
        End If
        mWorker.RunWorkerAsync(New Tuple(Of Decimal, String, String, Receipt)(amount, fallbackUrl, description, order))
        Return True
    End Function

    ''' <summary>
    ''' Works in three phases: get a payment link, upload the receipt, then poll the order every
    ''' second. The last phase ends when a terminal operation appears or a cancellation is
    ''' confirmed, and it sets e.Result or e.Cancel accordingly.
    ''' </summary>
    Private Sub DoWork(sender As Object, e As DoWorkEventArgs)
        ' The sender is the worker running this handler, and the cancellation checks below use
        ' this local.
        Dim mWorker As BackgroundWorker = DirectCast(sender, BackgroundWorker)
        Dim input As Tuple(Of Decimal, String, String, Receipt) = DirectCast(e.Argument, Tuple(Of Decimal, String, String, Receipt))
        Dim amount As Decimal = input.Item1

        Dim PaymentInfoNeededArgs As New PaymentInfoNeededEventArgs

        ' If no handler fills in MobileNumber, initiation still goes ahead, just without
        ' customerInfo and without skipping the landing page.
        If mCanShowQr = False Then
            'Fordi enhet mangler skjerm eller qr-kode skanner må vi be om telefonnummer her.
            Status = "Spør om mobilnummer"
            RaiseEvent StatusChanged(Me, New EventArgs())
            RaiseEvent PaymentInfoNeeded(Me, PaymentInfoNeededArgs)
        End If

        Status = "Ber Vipps om kundelink"
        RaiseEvent StatusChanged(Me, New EventArgs())

        Dim PaymentCommand As New InitiatePaymentCommand
        PaymentCommand.merchantInfo.merchantSerialNumber = mMerchantSerialNumber
        PaymentCommand.merchantInfo.isApp = True
        ' Converts to hundredths, so 149.50 becomes 14950. CInt rounds halves to even, so 0.005
        ' below a cent would round to the even neighbour.
        PaymentCommand.transaction.amount = CInt(amount * 100)
        PaymentCommand.transaction.transactionText = input.Item3

        ' A non-blank fallback URL switches from app deeplink mode to a shortlink that returns to
        ' that URL.
        If Not String.IsNullOrWhiteSpace(input.Item2) Then
            PaymentCommand.merchantInfo.fallBack = input.Item2
            PaymentCommand.merchantInfo.isApp = False
        End If

        If Not String.IsNullOrWhiteSpace(PaymentInfoNeededArgs.MobileNumber) Then
            PaymentCommand.transaction.skipLandingPage = True
            PaymentCommand.customerInfo.mobileNumber = PaymentInfoNeededArgs.MobileNumber
        End If

        Do
            ' A fresh orderId is made on each pass, so a retry after error 38 starts a new order.
            ' The id is the machine id, a dash, the date as yyyyMMdd, a dash, and hours, minutes,
            ' seconds and hundredths of a second.
            PaymentCommand.transaction.orderId = mMachineId & "-" & Date.Now.ToString("yyyyMMdd-HHmmssff")
            Dim restreq As New RestRequest("/ecomm/v2/payments", Method.POST)
            restreq.AddJsonBody(PaymentCommand)
            Dim response = Client.Execute(Of PaymentInitiationResponse)(restreq)
            ' Retries without limit on a timeout, a 5xx status, or a transport error with no
            ' status. Each round honours cancellation first, waits a second and then re-executes
            ' the same request, so the body and orderId stay unchanged; Attempts in the status
            ' text counts the executions made so far.
            While response.ResponseStatus = ResponseStatus.TimedOut OrElse
                     response.StatusCode >= 500 OrElse
                     ((response.StatusCode = 0) AndAlso (response.ResponseStatus = ResponseStatus.Error))
                If mWorker.CancellationPending Then
                    e.Cancel = True
                    Return
                End If
                Status = "Ber Vipps om kundelink (Kommunikasjonsproblemer)"
                RaiseEvent StatusChanged(Me, New EventArgs())
                Threading.Thread.Sleep(1000)
                Status = "Ber Vipps om kundelink (Forsøk " & restreq.Attempts & ")"
                RaiseEvent StatusChanged(Me, New EventArgs())
                response = Client.Execute(Of PaymentInitiationResponse)(restreq)
            End While
            ' In app mode the link is also shortened for a QR code. In fallback mode only the
            ' shortlink is passed on.
            If response.StatusCode = HttpStatusCode.OK Then
                If PaymentCommand.merchantInfo.isApp Then
                    RaiseEvent PaymentInfoReceived(Me, New PaymentInfoReceivedEventArgs With {.ShortLink = response.Data.url, .Message = "Deeplink received", .QR = ShortUrl(response.Data.url)})
                Else
                    RaiseEvent PaymentInfoReceived(Me, New PaymentInfoReceivedEventArgs With {.ShortLink = response.Data.url, .Message = "Shortlink received"})
                End If
                Exit Do
            End If

            ' Any other final status is read as a list of errors, and its first message becomes
            ' Status without a StatusChanged event.
            Dim jsonDeserializer As New JsonDeserializer
            Dim responseObjects As List(Of ErrorResponse) = jsonDeserializer.Deserialize(Of List(Of ErrorResponse))(response)
            Status = responseObjects(0).errorMessage
            ' Error 38 on a 400 makes the loop drop deeplink mode and landing-page skipping and go
            ' round again. Any other error returns without a Result, which RunWorkerCompleted
            ' reports as Declined with this Status as the message.
            If (response.StatusCode = HttpStatusCode.BadRequest) AndAlso (responseObjects(0).errorCode = "38") Then
                'Ignorer deeplink
                PaymentCommand.merchantInfo.isApp = False
                PaymentCommand.transaction.skipLandingPage = False
            Else
                Return
            End If
        Loop

        Status = "Laster opp kvittering"
        RaiseEvent StatusChanged(Me, New EventArgs())
        ' Runs only after the service has accepted the order, so the receipt has an orderId to
        ' attach to. A Nothing receipt is skipped, and the Boolean result does not affect the
        ' flow.
        UploadReceipt(PaymentCommand.transaction.orderId, input.Item4)

        Status = "Venter på at kunde skal fullføre i Vipps app'n"
        RaiseEvent StatusChanged(Me, New EventArgs())

        'Det som gir status.
        Do While Not e.Cancel
            ' The loop ends only by Exit Do or by e.Cancel. A pending cancellation alone does not
            ' end it: a cancel request goes out each second until the order reports CANCEL or
            ' VOID.
            Dim TransactionRestRequest As New RestRequest("/ecomm/v2/payments/{orderId}/details", Method.GET)
            TransactionRestRequest.AddUrlSegment("orderId", PaymentCommand.transaction.orderId)
            Dim TransactionRest As RestResponse(Of TransactionDetails) = Client.Execute(Of TransactionDetails)(TransactionRestRequest)

            ' Only a successful first history entry is acted on. A missing body, an empty history
            ' or a failed entry falls through to the cancellation check and the one-second wait.
            If ((TransactionRest.Data IsNot Nothing) AndAlso (TransactionRest.Data.transactionLogHistory.Count > 0) AndAlso (TransactionRest.Data.transactionLogHistory(0).operationSuccess = True)) Then
                Select Case TransactionRest.Data.transactionLogHistory(0).operation
                    Case "INITIATE"
                        Status = "Venter på at kunde skal fullføre i Vipps app'n" 'Tror ikke dette er nødvendig er det initiate som er gjort her. Det er antagelig nødvendig å angi en kodedel som med andre operasjoner et sted.
                        RaiseEvent StatusChanged(Me, New EventArgs())
                    ' Posts a capture with transaction.amount left at 0 and keeps polling. The
                    ' capture is sent again every second for as long as RESERVE stays the first
                    ' entry.
                    Case "RESERVE"
                        'Burde ikke være mulig. Dette skjer vel bare med en DirectCapture=false transaksjon
                        'Må capture det som er reservert.
                        Dim CaptureReserveRequest As New RestRequest("/ecomm/v2/payments/{orderId}/capture", Method.POST)
                        CaptureReserveRequest.AddUrlSegment("orderId", PaymentCommand.transaction.orderId)
                        Dim PaymentActionsRequest As New PaymentActionsRequest
                        PaymentActionsRequest.merchantInfo.merchantSerialNumber = mMerchantSerialNumber
                        PaymentActionsRequest.transaction.transactionText = input.Item3
                        CaptureReserveRequest.AddJsonBody(PaymentActionsRequest)
                        Client.Execute(CaptureReserveRequest)
                    Case "SALE"
                        ' The result is a two-element Object array with the amount first and the
                        ' orderId second, matching the indexes RunWorkerCompleted reads. Integer /
                        ' gives a Double, so 14950 becomes 149.5.
                        e.Result = {TransactionRest.Data.transactionSummary.capturedAmount / 100, PaymentCommand.transaction.orderId}
                        Exit Do
                    Case "CAPTURE"
                        e.Result = {TransactionRest.Data.transactionSummary.capturedAmount / 100, PaymentCommand.transaction.orderId}
                        Exit Do
                    Case "REFUND"
                        'Mulig. Spørsmålet er om noen gjør refund manuelt uohi Vipps app'n? Uansett burde det gitt status refunded
                    Case "CANCEL"
                        ' Setting e.Cancel makes the completion report Cancelled with this Status,
                        ' whether the cancellation started here or on the customer's side.
                        Status = "Salget ble avbrutt"
                        e.Cancel = True
                        Exit Do
                    Case "VOID"
                        Status = "Salget ble avbrutt"
                        e.Cancel = True
                        Exit Do
                End Select
            End If

            ' Checked after the status switch, so if the payment has already completed in the same
            ' round, it is reported as success rather than cancelled.
            If mWorker.CancellationPending Then
                'Cancel operation
                Status = "Forsøker å avbryte."
                RaiseEvent StatusChanged(Me, New EventArgs())
                Dim CancelRestRequest As New RestRequest("/ecomm/v2/payments/{orderId}/cancel", Method.PUT)
                CancelRestRequest.AddUrlSegment("orderId", PaymentCommand.transaction.orderId)
                Dim CancelPaymentActionsRequest As New CancelPaymentActionRequest
                CancelPaymentActionsRequest.merchantInfo.merchantSerialNumber = mMerchantSerialNumber
                CancelPaymentActionsRequest.transaction.transactionText = input.Item3
                CancelRestRequest.AddJsonBody(CancelPaymentActionsRequest)
                Dim CancelRestResponse = Client.Execute(CancelRestRequest)
                ' An OK reply only confirms that the cancel request was sent. The outcome still
                ' comes from a later poll seeing CANCEL or VOID.
                If CancelRestResponse.StatusCode = HttpStatusCode.OK Then
                    Status = "Avbryt beskjed gitt"
                    RaiseEvent StatusChanged(Me, New EventArgs())
                Else
                    Status = "Kunne ikke avbryte (Forsøker på nytt)"
                    RaiseEvent StatusChanged(Me, New EventArgs())
                End If
            End If
            ' Paces every round, including rounds that sent a cancel request.
            Threading.Thread.Sleep(1000)
        Loop
    End Sub

    ''' <summary>
    ''' Checks run in this order: cancelled, error, no result, success. A Nothing result means
    ''' DoWork returned after a service error, so Status carries the reason. BackgroundWorker raises
    ''' this through the synchronization context captured by RunWorkerAsync, such as a UI thread.
    ''' </summary>
    Private Sub RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        Dim PaymentFinishedArgs As New PaymentFinishedEventArgs
        If e.Cancelled Then
            PaymentFinishedArgs.Message = Status
            PaymentFinishedArgs.Result = PaymentResult.Cancelled
        ElseIf e.Error IsNot Nothing Then
            PaymentFinishedArgs.Message = "Betaling avvist grunnet feilmelding." & vbCrLf &
                            "(" & e.Error.Message & ")"
            PaymentFinishedArgs.Result = PaymentResult.Declined
        ElseIf e.Result Is Nothing Then
            PaymentFinishedArgs.Message = Status
            PaymentFinishedArgs.Result = PaymentResult.Declined
        Else
            PaymentFinishedArgs.Message = "Betaling gjennomført."
            PaymentFinishedArgs.TransactionId = e.Result(1)
            PaymentFinishedArgs.Amount = e.Result(0)
            PaymentFinishedArgs.Result = PaymentResult.OK
        End If

        RaiseEvent PaymentFinished(Me, PaymentFinishedArgs)
        ' Clearing mWorker last allows StartPayment and StartRefund again. PaymentFinished
        ' handlers run before that, so a Start call made inside them returns False.
        mWorker.Dispose()
        mWorker = Nothing
    End Sub

    ''' <summary>
    ''' Only requests cancellation. During link retries DoWork stops at once; between a successful
    ''' link and the first poll nothing checks the request; in polling, the service is asked to
    ''' cancel and the result waits for confirmation. Returns False when no worker exists.
    ''' </summary>
    Public Function AbortPayment() As Boolean Implements iMobilePaymentService.AbortPayment
        If mWorker Is Nothing Then
            Return False
        End If

        mWorker.CancelAsync()
        Return True
    End Function


    ''' <summary>
    ''' Same single-worker rule as StartPayment. id is the orderId of the payment to refund.
    ''' </summary>
    Public Function StartRefund(id As String) As Boolean Implements iMobilePaymentService.StartRefund
        If mWorker IsNot Nothing Then
            Return False
        End If

        mWorker = New BackgroundWorker
        mWorker.WorkerSupportsCancellation = True
        AddHandler mWorker.DoWork, AddressOf DoWorkRefund
        AddHandler mWorker.RunWorkerCompleted, AddressOf RunWorkerCompletedRefund
        mWorker.RunWorkerAsync(id)
        Return True
    End Function

    ''' <summary>
    ''' Posts the refund with the same retry rule as DoWork. Unless the reply already shows REFUND,
    ''' it then polls the details every second until the first history entry is REFUND.
    ''' </summary>
    Private Sub DoWorkRefund(sender As Object, e As DoWorkEventArgs)
        Dim mWorker As BackgroundWorker = DirectCast(sender, BackgroundWorker)
        Dim id As String = e.Argument
        Status = "Ber Vipps om å refundere"

        RaiseEvent StatusChanged(Me, New EventArgs())

        Dim TransactionRequest As New PaymentActionsRequest
        TransactionRequest.merchantInfo.merchantSerialNumber = mMerchantSerialNumber
        ' The amount in the request body is left at 0, and only the text and merchant serial
        ' number are set.
        TransactionRequest.transaction.transactionText = "Refusjon av kjøp"


        Dim restreq As New RestRequest("/ecomm/v2/payments/{orderId}/refund", Method.POST)
        restreq.AddUrlSegment("orderId", id)
        restreq.AddJsonBody(TransactionRequest)

        Dim response As IRestResponse(Of RefundTransactionResponse) = Client.Execute(Of RefundTransactionResponse)(restreq)
        While response.ResponseStatus = ResponseStatus.TimedOut OrElse
                 response.StatusCode >= 500 OrElse
                 ((response.StatusCode = 0) AndAlso (response.ResponseStatus = ResponseStatus.Error))
            If mWorker.CancellationPending Then
                e.Cancel = True
                Return
            End If
            Status = "Ber Vipps om å refundere (Kommunikasjonsproblemer)"
            RaiseEvent StatusChanged(Me, New EventArgs())
            Threading.Thread.Sleep(1000)
            Status = "Ber Vipps om å refundere (Forsøk " & restreq.Attempts & ")"
            RaiseEvent StatusChanged(Me, New EventArgs())
            response = Client.Execute(Of RefundTransactionResponse)(restreq)
        End While

        ' An OK reply whose transaction status is REFUND, in any letter case, finishes at once. An
        ' OK reply with another or missing status falls through to polling.
        If response.StatusCode = HttpStatusCode.OK Then
            If response.Data?.transaction?.status?.ToUpper() = "REFUND" Then
                e.Result = {response.Data.transactionSummary.refundedAmount / 100, id}
                Return
            End If
        Else 'BadRequest, eller InternalServerError
            ' An empty error list gives a generic message. Either way the early return leaves no
            ' Result, which leads to Declined.
            Dim jsonDeserializer As New JsonDeserializer
            Dim responseObjects As List(Of ErrorResponse) = jsonDeserializer.Deserialize(Of List(Of ErrorResponse))(response)
            If responseObjects.Count > 0 Then
                Status = responseObjects(0).errorMessage
            Else
                Status = "Refundering feilet"
            End If
            Return
        End If

        Status = "Venter på at transaksjonen skal få status refundert..."
        RaiseEvent StatusChanged(Me, New EventArgs())

        'Det som gir status.
        Do While Not e.Cancel
            Dim TransactionRestRequest As New RestRequest("/ecomm/v2/payments/{orderId}/details", Method.GET)
            TransactionRestRequest.AddUrlSegment("orderId", id)
            Dim TransactionRest As RestResponse(Of TransactionDetails) = Client.Execute(Of TransactionDetails)(TransactionRestRequest)

            If ((TransactionRest.Data IsNot Nothing) AndAlso (TransactionRest.Data.transactionLogHistory.Count > 0) AndAlso (TransactionRest.Data.transactionLogHistory(0).operationSuccess = True)) Then
                ' Here SALE and CAPTURE mean the refund is not yet visible, so polling continues.
                ' CANCEL and VOID end the loop as Cancelled.
                Select Case TransactionRest.Data.transactionLogHistory(0).operation
                    Case "INITIATE"
                        Status = "Merkelig status: INITIATE" 'Tror ikke dette er nødvendig er det initiate som er gjort her. Det er antagelig nødvendig å angi en kodedel som med andre operasjoner et sted.
                        RaiseEvent StatusChanged(Me, New EventArgs())
                    Case "RESERVE"
                        Status = "Merkelig status: INITIATE"    'Burde ikke være mulig. Dette skjer vel bare med en DirectCapture=false transaksjon
                        RaiseEvent StatusChanged(Me, New EventArgs())
                    Case "SALE"
                        Status = "Venter på at transaksjonen skal få status refundert..."
                        RaiseEvent StatusChanged(Me, New EventArgs())
                    Case "CAPTURE"
                        Status = "Venter på at transaksjonen skal få status refundert..."
                        RaiseEvent StatusChanged(Me, New EventArgs())
                    Case "REFUND"
                        'Mulig. Spørsmålet er om noen gjør refund manuelt uohi Vipps app'n? Uansett burde det gitt status refunded
                        Status = "Transaksjonen er refundert"
                        e.Result = {TransactionRest.Data.transactionSummary.refundedAmount / 100, id}
                        Exit Do
                    Case "CANCEL"
                        Status = "Merkelig status: CANCEL"
                        e.Cancel = True
                        Exit Do
                    Case "VOID"
                        Status = "Merkelig status: VOID"
                        e.Cancel = True
                        Exit Do
                End Select
            End If

            ' A pending abort sends the same cancel request used for payments, against the
            ' refunded orderId, and repeats it each second until the loop ends.
            If mWorker.CancellationPending Then
                'Cancel operation
                Status = "Forsøker å avbryte."
                RaiseEvent StatusChanged(Me, New EventArgs())
                Dim CancelRestRequest As New RestRequest("/ecomm/v2/payments/{orderId}/cancel", Method.PUT)
                CancelRestRequest.AddUrlSegment("orderId", id)
                Dim CancelPaymentActionsRequest As New CancelPaymentActionRequest
                CancelPaymentActionsRequest.merchantInfo.merchantSerialNumber = mMerchantSerialNumber
                CancelPaymentActionsRequest.transaction.transactionText = "Betaling for kjøp"
                CancelRestRequest.AddJsonBody(CancelPaymentActionsRequest)
                Dim CancelRestResponse = Client.Execute(CancelRestRequest)
                If CancelRestResponse.StatusCode = HttpStatusCode.OK Then
                    Status = "Avbryt beskjed gitt"
                    RaiseEvent StatusChanged(Me, New EventArgs())
                Else
                    Status = "Kunne ikke avbryte (Forsøker på nytt)"
                    RaiseEvent StatusChanged(Me, New EventArgs())
                End If
            End If
            Threading.Thread.Sleep(1000)
        Loop
    End Sub

    ''' <summary>
    ''' Mirrors RunWorkerCompleted. On success, Amount is the refunded amount and TransactionId is
    ''' the refunded orderId.
    ''' </summary>
    Private Sub RunWorkerCompletedRefund(sender As Object, e As RunWorkerCompletedEventArgs)
        Dim PaymentFinishedArgs As New PaymentFinishedEventArgs
        If e.Cancelled Then
            PaymentFinishedArgs.Message = Status
            PaymentFinishedArgs.Result = PaymentResult.Cancelled
        ElseIf e.Error IsNot Nothing Then
            PaymentFinishedArgs.Message = "Betaling avvist grunnet feilmelding." & vbCrLf & "(" & e.Error.Message & ")"
            PaymentFinishedArgs.Result = PaymentResult.Declined
        ElseIf e.Result Is Nothing Then
            PaymentFinishedArgs.Message = Status
            PaymentFinishedArgs.Result = PaymentResult.Declined
        Else
            PaymentFinishedArgs.Message = "Betaling gjennomført."
            PaymentFinishedArgs.TransactionId = e.Result(1)
            PaymentFinishedArgs.Amount = e.Result(0)
            PaymentFinishedArgs.Result = PaymentResult.OK
        End If

        RaiseEvent PaymentFinished(Me, PaymentFinishedArgs)
        mWorker.Dispose()
        mWorker = Nothing
    End Sub

    ''' <summary>
    ''' Uploads the receipt.
    ''' </summary>
    ''' <param name="Id">The id.</param>
    ''' <param name="value">The value.</param>
    Public Function UploadReceipt(Id As String, value As Receipt) As Boolean
        ' Having no receipt counts as success.
        If value Is Nothing Then
            Return True
        End If

        Dim UploadReceiptRequest As New RestRequest("order-management/v2/ecom/receipts/{orderId}", Method.POST)
        UploadReceiptRequest.AddUrlSegment("orderId", Id)
        UploadReceiptRequest.AddJsonBody(value)
        ' This per-request limit matches the client's own five seconds.
        UploadReceiptRequest.Timeout = 5000

        ' Only the status code is used, and any 2xx counts as success. The body is deserialized
        ' into an unrelated type and ignored.
        Dim UploadReceiptResponse As IRestResponse(Of RefundTransactionResponse) = Client.Execute(Of RefundTransactionResponse)(UploadReceiptRequest)

        If UploadReceiptResponse.StatusCode >= 200 AndAlso UploadReceiptResponse.StatusCode <= 299 Then
            Return True
        Else
            Return False
        End If
    End Function


    Public Function GetIcon() As Image Implements iMobilePaymentService.GetIcon
        Return My.Resources.VippsLogo
    End Function

    ''' <summary>
    ''' Short the url using a free UrlShortener.
    ''' </summary>
    ''' <param name="url">The value.</param>
    Public Shared Function ShortUrl(url As String) As String
        ' Posts the URL as a JSON string body to the shortener address from settings and returns
        ' the reply body parsed as JSON. On any non-200 status or exception it returns the input
        ' unchanged, so the QR in DoWork still gets a link.
        Try
            ' The method is Shared, so it builds its own RestClient, which has no token
            ' authenticator.
            Dim Client As New RestClient(My.Settings.VippsShortUrl)
            Dim request As New RestRequest(Method.POST)
            request.AddJsonBody(url)
            Dim response = Client.Execute(request)
            If response.StatusCode = HttpStatusCode.OK Then
                Return RestSharp.SimpleJson.DeserializeObject(response.Content)
            Else
                'Do not double worry about this.
                Return url
            End If
        Catch ex As Exception
            'Do not double worry about this.
            Return url
        End Try
    End Function
End Class
