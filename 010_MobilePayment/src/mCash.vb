' Wraps a remote mobile-payment REST API behind iMobilePaymentService, using RestSharp for
' transport and a custom authenticator that signs every request. The constructor builds the client
' and registers a point of sale once if none is saved in settings. StartPayment and StartRefund
' each run one BackgroundWorker, and the shared mWorker field lets only one operation run at a
' time. DoWork creates a shortlink when needed, starts the payment request, then polls the outcome
' once a second, capturing or aborting as required, while every step writes Status and raises
' StatusChanged. The completion handlers turn the worker's result into a PaymentFinished event and
' clear mWorker so the next operation can start.
Imports RestSharp
Imports RestSharp.Authenticators

Public Class mCash
    Implements iMobilePaymentService


#Region " API Class "
    ''' <summary>
    ''' Base for every response type, holding the error fields that GetErrorText reads in order:
    ''' description, then detail, then type.
    ''' </summary>
    Private Class mCashResponse
        Public Property error_detail As String
        Public Property error_type As String
        Public Property error_description As String
    End Class

    ''' <summary>
    ''' Serialized as the JSON body of POST payment_request/. Amount is sent as a string formatted
    ''' by DoWork, and customer holds a shortlink reference whose prefix depends on the QR type.
    ''' </summary>
    Private Class PaymentStartRequest
        Public currency As String
        Public customer As String
        Public amount As String
        Public allow_credit As Boolean
        Public pos_id As String
        Public pos_tid As String
        Public action As String
        Public text As String
        Public expires_in As Integer
    End Class
    ''' <summary>
    ''' Body for PUT payment_request/{id}/, where DoWork and DoRefund set action to "capture",
    ''' "abort" or "refund".
    ''' </summary>
    Private Class PaymentChangeRequest
        Public action As String
    End Class
    ''' <summary>
    ''' Reused as the typed response for the PUT calls as well, where only the status code is
    ''' checked.
    ''' </summary>
    Private Class PaymentStartResponse
        Inherits mCashResponse
        Public Property id As String
        Public Property uri As String
    End Class

    Private Class CreatePosRequest
        Public name As String
        Public type As String
        Public id As String
    End Class
    Private Class CreatePosResponse
        Inherits mCashResponse
        Public Property id As String
    End Class

    Private Class CreateShortLinkRequest
        Public callback_uri As String
        Public description As String
        Public serial_number As String
    End Class
    Private Class CreateShortLinkResponse
        Inherits mCashResponse
        Public Property id As String
    End Class
    Private Class GetShortLinkResponse
        Inherits mCashResponse
        Public Property id As String
        Public Property callback_uri As String
        Public Property description As String
        Public Property serial_number As String
        Public Property shortlink_value As String
    End Class

    ''' <summary>
    ''' Outcome of a payment request. DoWork uses status to decide whether to finish, capture or
    ''' keep waiting, and RunWorkerCompleted reads status, status_code and tid.
    ''' </summary>
    Private Class GetOutcomeResponse
        Inherits mCashResponse
        Public Property currency As String
        Public Property amount As String
        Public Property additional_amount As String
        Public Property auth_amount As String
        Public Property auth_additional_amount As String
        Public Property captures As List(Of mCash.Capture)
        Public Property refunds As List(Of mCash.Refund)
        Public Property status As String
        Public Property status_code As Integer
        Public Property customer As String
        Public Property date_modified As String
        Public Property date_expires As String
        Public Property credit As Boolean
        Public Property interchange_fee As String
        Public Property transaction_fee As String
        Public Property report_id As String
        Public Property report_uri As String
        Public Property ledger As String
        Public Property attachment_uri As String
        Public Property pos_id As String
        Public Property pos_tid As String
        Public Property tid As String
        Public Property permissions As String
    End Class

    Public Class Capture
        Public Property id As String
        Public Property amount As String
        Public Property additional_amount As String
    End Class

    Public Class Refund
        Public Property id As String
        Public Property amount As String
        Public Property additional_amount As String
    End Class

#End Region

#Region "mCash Authenticator"

    ''' <summary>
    ''' Selects how mCashAuthenticator uses the pass key: sent as a shared secret, or used as an RSA
    ''' private key to sign each request.
    ''' </summary>
    Public Enum Authentication
        Secret
        Key
    End Enum

    ''' <summary>
    ''' Adds the API headers to each request RestSharp executes through the client. The field values
    ''' are fixed at construction, so every request from one mCash instance uses the same
    ''' credentials.
    ''' </summary>
    Private Class mCashAuthenticator
        Implements IAuthenticator

        Private mMerchantId As String
        Private mUserId As String
        Private mAuthentication As Authentication
        Private mPassKey As String

        Public Sub New(ByVal merchantId As String,
                       ByVal userId As String,
                       ByVal authentication As Authentication,
                       ByVal passKey As String)
            mMerchantId = merchantId
            mUserId = userId
            mAuthentication = authentication
            mPassKey = passKey
        End Sub

        Public Sub Authenticate(client As IRestClient, request As IRestRequest) Implements IAuthenticator.Authenticate
            ' Headers are added only on a request's first attempt. The retry loops re-execute the
            ' same RestRequest object, and the headers added the first time stay on it, so they
            ' are not added a second time.
            If request.Attempts = 0 Then
                '' Used for testing 
                request.AddHeader("X-Testbed-Token", "<testbed-token>")
                request.AddHeader("Accept", "application/vnd.mcash.api.merchant.v1+json")

                ' In Secret mode the pass key goes directly into the Authorization header, and no
                ' digest or signature is computed.
                If mAuthentication = Authentication.Secret Then
                    request.AddHeader("X-Mcash-Merchant", mMerchantId)
                    request.AddHeader("X-Mcash-User", mUserId)
                    request.AddHeader("Authorization", "SECRET " & mPassKey)
                Else
                    ' A string body is hashed as given, while any other body object is serialized
                    ' with RestSharp's JSON serializer first. A request without a body hashes the
                    ' UTF-8 bytes of an empty string.
                    Dim body As String = String.Empty
                    For Each par As Parameter In request.Parameters
                        If par.Type = ParameterType.RequestBody Then body = If(TypeOf par.Value Is String, par.Value, New Serialization.Json.JsonSerializer().Serialize(par.Value))
                    Next

                    Dim byteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(body)
                    Using sha256 As System.Security.Cryptography.SHA256 = System.Security.Cryptography.SHA256.Create()
                        Dim hashBytes() As Byte = sha256.ComputeHash(byteArray)
                        request.AddHeader("X-Mcash-Content-Digest", "SHA256=" & System.Convert.ToBase64String(hashBytes))
                    End Using

                    ' These headers must be added before the collection loop below, because the
                    ' signature covers every X-Mcash header, the content digest included.
                    request.AddHeader("X-Mcash-Merchant", mMerchantId)
                    request.AddHeader("X-Mcash-Timestamp", Now.ToUniversalTime.ToString("yyyy-MM-dd HH\:mm\:ss"))
                    request.AddHeader("X-Mcash-User", mUserId)

                    ' Collects the X-Mcash headers in the order they were added (digest, merchant,
                    ' timestamp, user) as NAME=value pairs with upper-cased names. The match is
                    ' case-sensitive, so the testbed token header and the Authorization header are
                    ' left out.
                    Dim McashHeaders As New List(Of String)
                    For Each h In request.Parameters
                        If h.Name.StartsWith("X-Mcash") Then McashHeaders.Add(h.Name.ToUpper & "=" & h.Value)
                    Next
                    Dim uri As Uri = client.BuildUri(request)


                    ' The signed text is "METHOD|absolute URI|headers", for example
                    ' "POST|<absolute
                    ' uri>|X-MCASH-CONTENT-DIGEST=SHA256=...&X-MCASH-MERCHANT=...&X-MCASH-TIMESTAMP=...&X-MCASH-USER=...".
                    ' Its UTF-8 bytes are signed with SHA-256 and the base64 result is sent as
                    ' Authorization.
                    byteArray = System.Text.Encoding.UTF8.GetBytes(request.Method.ToString & "|" & uri.AbsoluteUri & "|" & Join(McashHeaders.ToArray, "&"))
                    Using byteSigner = CryptoTools.CreateRsaProviderFromPrivateKey(mPassKey)
                        Dim byteSignature = byteSigner.SignData(byteArray, "SHA256")
                        request.AddHeader("Authorization", "RSA-SHA256 " & System.Convert.ToBase64String(byteSignature))
                    End Using

                End If
            End If
        End Sub
    End Class

#End Region

#Region "Class Fields/Properties"
    ''' <summary>
    ''' Read from settings when the object is created. Field initializers run before the constructor
    ''' body, so the value is already set when the RestClient is built.
    ''' </summary>
    Private ReadOnly Property uri As String = My.Settings.mCashUrl

    Private Client As RestClient
    Private mAuthenticator As IAuthenticator

    ''' <summary>
    ''' Single-operation guard shared by payments and refunds. It is non-null from StartPayment or
    ''' StartRefund until the matching completion handler disposes it and sets it back to Nothing.
    ''' </summary>
    Private mWorker As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' CreatePos runs synchronously inside the constructor, so a new instance may block on the
    ''' network for up to the 5-second timeout. If it fails, the reason is left in Status.
    ''' </summary>
    Public Sub New(ByVal merchantId As String, ByVal userId As String, ByVal authentication As Authentication, ByVal passkey As String, ByVal text As String, ByVal qrType As QrType, ByVal Qr As String)
        mAuthenticator = New mCashAuthenticator(merchantId, userId, authentication, passkey)
        Client = New RestClient(uri)
        Client.Authenticator = mAuthenticator

        Client.ReadWriteTimeout = 5000
        Client.Timeout = 5000
        ' A point of sale is registered only when no id is saved yet. The settings property is
        ' passed ByRef, so VB copies the new id back into the setting when CreatePos returns, and
        ' settings are saved only when it succeeded.
        If String.IsNullOrWhiteSpace(My.Settings.mCASH_PosId) Then
            If CreatePos("Kasse", My.Settings.mCASH_PosId) Then
                My.Settings.Save()
            End If
        End If

        mQr = Qr
        mQrType = qrType
        ' A blank text falls back to a fixed thank-you message. mText becomes body.text in every
        ' payment request.
        If String.IsNullOrWhiteSpace(text) Then
            mText = "Takk for at du bruker mCash!"
        Else
            mText = text
        End If
    End Sub

    Private mQrType As QrType
    Private mQr As String
    Private mText As String
#End Region

#Region " PaymentFinished Event "
    Public Event PaymentFinished(ByVal sender As Object, _
              ByVal e As PaymentFinishedEventArgs) Implements iMobilePaymentService.PaymentFinished
#End Region

#Region " StatusChanged Event "
    ''' <summary>
    ''' Raised from inside the worker's DoWork, so handlers run on a background thread and have to
    ''' marshal any UI updates themselves.
    ''' </summary>
    Public Event StatusChanged(ByVal sender As Object, ByVal e As System.EventArgs) Implements iMobilePaymentService.StatusChanged
#End Region

#Region " PaymentInfoReceived Event "
    Public Event PaymentInfoReceived(ByVal sender As Object, _
                ByVal e As PaymentInfoReceivedEventArgs) Implements iMobilePaymentService.PaymentInfoReceived
#End Region

#Region " PaymentInfoNeeded Event "
    Public Event PaymentInfoNeeded(ByVal sender As Object, _
                        ByVal e As PaymentInfoNeededEventArgs) Implements iMobilePaymentService.PaymentInfoNeeded
#End Region

#Region " Status Property "
    Private _Status As String

    ''' <summary>
    ''' Plain field written by the worker thread and read by the completion handlers. When a payment
    ''' ends without an outcome, the last value becomes the PaymentFinished message.
    ''' </summary>
    Public Property Status As String Implements iMobilePaymentService.Status
        Get
            Return _Status
        End Get
        Set(ByVal value As String)
            _Status = value
        End Set
    End Property
#End Region

#Region " Payment Functions "

#Region "Refund"
    ''' <summary>
    ''' Controls how DoWork fills the customer field. FixedSerialNo sends "shortlink_sn:" plus mQr,
    ''' FixedShortLink sends "shortlink_id:" plus mQr, and Dynamic first creates a new shortlink and
    ''' then uses its id.
    ''' </summary>
    Public Enum QrType
        FixedSerialNo
        FixedShortLink
        Dynamic
    End Enum

    ''' <summary>
    ''' Only the amount is handed to the worker. Returns False without doing anything while a
    ''' payment or refund is still running.
    ''' </summary>
    Public Function StartPayment(ByVal amount As Decimal, Optional ByVal fallbackUrl As String = "", Optional ByVal description As String = Nothing, Optional ByVal order As Receipt = Nothing) As Boolean Implements iMobilePaymentService.StartPayment


        '' We already have a BackgroundWorker, return if it's in progress
        If mWorker IsNot Nothing Then
            Return False
        End If

        mWorker = New System.ComponentModel.BackgroundWorker
        mWorker.WorkerSupportsCancellation = True
        AddHandler mWorker.DoWork, AddressOf DoWork
        AddHandler mWorker.RunWorkerCompleted, AddressOf RunWorkerCompleted
        mWorker.RunWorkerAsync(amount)

        Return True

    End Function

    ''' <summary>
    ''' Only requests cancellation of whichever operation is running, payment or refund. The worker
    ''' notices it at its next check, which may be up to one poll or retry cycle later.
    ''' </summary>
    Public Function AbortPayment() As Boolean Implements iMobilePaymentService.AbortPayment
        If mWorker Is Nothing Then
            Return False
        Else
            mWorker.CancelAsync()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Shares the mWorker guard with StartPayment, so a refund cannot start while a payment is
    ''' running, and the reverse. The id is the payment request id that DoRefund puts in the URL.
    ''' </summary>
    Public Function StartRefund(ByVal id As String) As Boolean Implements iMobilePaymentService.StartRefund
        If mWorker IsNot Nothing Then Return False

        mWorker = New System.ComponentModel.BackgroundWorker
        mWorker.WorkerSupportsCancellation = True
        AddHandler mWorker.DoWork, AddressOf DoRefund
        AddHandler mWorker.RunWorkerCompleted, AddressOf DoRefundCompleted
        mWorker.RunWorkerAsync(id)

        Return True
    End Function

    Private Sub DoRefund(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim worker As System.ComponentModel.BackgroundWorker = DirectCast(sender, System.ComponentModel.BackgroundWorker)
        Status = "Ber mCash om å tilbakebetale beløpet"
        RaiseEvent StatusChanged(Me, New EventArgs)

        ' Refunds by changing the existing payment request with a PUT whose action is "refund".
        Dim request As RestRequest = New RestRequest("payment_request/" & e.Argument.ToString & "/", Method.PUT)
        Dim body As PaymentChangeRequest = New PaymentChangeRequest
        body.action = "refund"
        request.AddJsonBody(body)
        Dim response As IRestResponse(Of PaymentStartResponse) = Client.Execute(Of PaymentStartResponse)(request)

        ' Retries without a limit while the request timed out, got a 3xx or 5xx, or got no HTTP
        ' status at all because of a transport error. For example, 503 retries while 404 leaves
        ' the loop. The loop sleeps one second per round and checks for cancellation first, and
        ' the count starts at 1, so the first retry shows attempt 2.
        Dim retrycount As Integer = 1
        Do While response.ResponseStatus = ResponseStatus.TimedOut OrElse CInt(response.StatusCode) >= 500 OrElse (CInt(response.StatusCode) >= 300 AndAlso CInt(response.StatusCode) < 400) OrElse (CInt(response.StatusCode) = 0 AndAlso response.ResponseStatus = ResponseStatus.Error)
            If worker.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

            Status = "Ber mCash om å tilbakebetale beløpet (Kommunikasjonsproblemer)"
            RaiseEvent StatusChanged(Me, New EventArgs)

            retrycount += 1
            Threading.Thread.Sleep(1000)

            Status = "Ber mCash om å tilbakebetale beløpet (Forsøk " & retrycount & ")"
            RaiseEvent StatusChanged(Me, New EventArgs)
            response = Client.Execute(Of PaymentStartResponse)(request)
        Loop

        ' Only 204 No Content counts as a successful refund. Any other final status, such as 200
        ' or a 4xx, sets the result to False.
        If response.StatusCode = Net.HttpStatusCode.NoContent Then
            e.Result = True
        Else
            e.Result = False
        End If

    End Sub

    ''' <summary>
    ''' Runs when the refund worker finishes. It maps cancellation, an exception, and the Boolean
    ''' result to PaymentFinished, then frees mWorker for the next operation.
    ''' </summary>
    Private Sub DoRefundCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim pfea As New PaymentFinishedEventArgs
        If e.Cancelled Then
            pfea.Message = "Tilbakebetaling avbrutt."
            pfea.Result = PaymentResult.Cancelled
        ElseIf e.Error IsNot Nothing Then
            pfea.Message = "Tilbakebetaling avvist grunnet feilmelding."
            pfea.Result = PaymentResult.Declined
        ElseIf e.Result = True Then
            pfea.Message = "Tilbakebetaling gjennomført."
            pfea.Result = PaymentResult.OK

        Else
            pfea.Message = "Tilbakebetaling feilet."
            pfea.Result = PaymentResult.Declined
        End If

        RaiseEvent PaymentFinished(Me, pfea)

        mWorker.Dispose()
        mWorker = Nothing
    End Sub
#End Region


    Private Sub RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim pfea As New PaymentFinishedEventArgs
        ' Cancelled and Error must be checked before e.Result is read, because reading Result in
        ' those cases throws.
        If e.Cancelled Then
            pfea.Message = Status
            pfea.Result = PaymentResult.Cancelled
        ElseIf e.Error IsNot Nothing Then
            pfea.Message = "Betaling avvist grunnet feilmelding." & vbNewLine & "(" & e.Error.Message & ")"
            pfea.Result = PaymentResult.Declined
        ElseIf e.Result Is Nothing Then
            pfea.Message = Status
            pfea.Result = PaymentResult.Declined
        Else
            ' The result is the array {outcome, amount} built in DoWork, so index 0 is the
            ' GetOutcomeResponse and index 1 is the Decimal amount.
            Dim result As GetOutcomeResponse = e.Result(0)
            If result.status = "ok" Then
                pfea.Message = "Betaling gjennomført."
                pfea.TransactionId = result.tid
                pfea.Amount = CType(e.Result(1), Decimal)
                pfea.Result = PaymentResult.OK
            ElseIf result.status_code = 4019 Then
                pfea.Message = "Betaling avbrutt"
                pfea.Result = PaymentResult.Cancelled
            ElseIf result.status_code = 5006 Then
                pfea.Message = "Betaling avbrutt av kunde"
                pfea.Result = PaymentResult.Cancelled
            Else
                pfea.Message = "Betaling feilet (" & result.status_code & ")"
                pfea.Result = PaymentResult.Declined
            End If
        End If

        RaiseEvent PaymentFinished(Me, pfea)

        mWorker.Dispose()
        mWorker = Nothing
    End Sub

    Private Sub DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim worker As System.ComponentModel.BackgroundWorker = DirectCast(sender, System.ComponentModel.BackgroundWorker)

        '' BEGIN ---- Only if have to set this up upon opening cash register
        ''Create shortlink (only if not a static shortlink)
        Dim request As RestRequest
        Dim response As IRestResponse(Of CreateShortLinkResponse)
        Dim retrycount As Integer

        ' A Dynamic QR type creates a fresh shortlink for every payment. The shortlink POST has no
        ' body, and its id replaces mQr.
        If mQrType = QrType.Dynamic Then
            Status = "Ber mCash om kundelink"
            RaiseEvent StatusChanged(Me, New EventArgs)

            request = New RestRequest("shortlink/", Method.POST)
            response = Client.Execute(Of CreateShortLinkResponse)(request)

            retrycount = 1
            Do While response.ResponseStatus = ResponseStatus.TimedOut OrElse CInt(response.StatusCode) >= 500 OrElse (CInt(response.StatusCode) >= 300 AndAlso CInt(response.StatusCode) < 400) OrElse (CInt(response.StatusCode) = 0 AndAlso response.ResponseStatus = ResponseStatus.Error)
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If

                Status = "Ber mCash om kundelink (Kommunikasjonsproblemer)"
                RaiseEvent StatusChanged(Me, New EventArgs)

                retrycount += 1
                Threading.Thread.Sleep(1000)

                Status = "Ber mCash om kundelink (Forsøk " & retrycount & ")"
                RaiseEvent StatusChanged(Me, New EventArgs)
                response = Client.Execute(Of CreateShortLinkResponse)(request)
            Loop

            ' Only 201 Created is accepted. Any other final status exits with no result, so
            ' RunWorkerCompleted reports the text from GetErrorText as Declined.
            If response.StatusCode = Net.HttpStatusCode.Created Then
                mQr = response.Data.id
            Else
                Status = GetErrorText(response, response.Data)
                Exit Sub
            End If
        End If
        '' END ---- Only if have to set this up upon opening cash register
        If worker.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        'Start the payment
        Status = "Ber mCash om å starte betaling"
        RaiseEvent StatusChanged(Me, New EventArgs)

        ' The worker argument is the Decimal amount passed by StartPayment.
        Dim amount As Decimal = e.Argument

        request = New RestRequest("payment_request/", Method.POST)

        Dim body As New PaymentStartRequest
        body.currency = "NOK"
        ' The amount is formatted with two decimals and a culture-independent dot, so 123.4
        ' becomes "123.40" whatever the machine's locale.
        body.amount = amount.ToString("0.00", Globalization.NumberFormatInfo.InvariantInfo)
        body.pos_id = My.Settings.mCASH_PosId
        ' A new GUID is made once per payment. Retries re-send this same body, so every attempt
        ' carries the same pos_tid.
        body.pos_tid = Guid.NewGuid.ToString
        body.action = "SALE"
        body.text = mText
        body.allow_credit = True
        body.expires_in = 600
        If mQrType = QrType.FixedSerialNo Then
            body.customer = "shortlink_sn:" & mQr
        Else
            body.customer = "shortlink_id:" & mQr
        End If

        request.AddJsonBody(body)

        Dim Id As String = Nothing

        Dim PaymentResponse As IRestResponse(Of PaymentStartResponse) = Client.Execute(Of PaymentStartResponse)(request)
        retrycount = 1
        Do While PaymentResponse.ResponseStatus = ResponseStatus.TimedOut OrElse CInt(PaymentResponse.StatusCode) >= 500 OrElse (CInt(PaymentResponse.StatusCode) >= 300 AndAlso CInt(PaymentResponse.StatusCode) < 400) OrElse (CInt(PaymentResponse.StatusCode) = 0 AndAlso PaymentResponse.ResponseStatus = ResponseStatus.Error)
            If worker.CancellationPending Then
                ' A timeout or 5xx means the request may have reached the server without an answer
                ' coming back. With a fixed QR the customer's phone could already show it, so the
                ' cashier is told to have the customer cancel there. With a Dynamic QR the code
                ' has not been shown yet, because PaymentInfoReceived is raised only after
                ' success.
                If mQrType <> QrType.Dynamic AndAlso (PaymentResponse.ResponseStatus = ResponseStatus.TimedOut OrElse CInt(PaymentResponse.StatusCode) >= 500) Then
                    Status = "Forespørsel ble sendt til mCash, men ingen svar ble mottatt. Be kunden å avbryte på mobilen dersom de har fått en forespørsel der."
                    RaiseEvent StatusChanged(Me, New EventArgs)
                Else
                    Status = "Forespørsel om betaling ble avbrutt"
                    RaiseEvent StatusChanged(Me, New EventArgs)
                End If
                e.Cancel = True
                Exit Sub
            End If
            ' Status 0 means no HTTP response, so the transport error message is shown instead of
            ' the HTTP status description.
            If CInt(PaymentResponse.StatusCode) = 0 Then
                Status = "Ber mCash om å starte betaling (" & PaymentResponse.ErrorMessage & ")"
            Else
                Status = "Ber mCash om å starte betaling (" & PaymentResponse.StatusDescription & ")"
            End If
            RaiseEvent StatusChanged(Me, New EventArgs)


            retrycount += 1
            Threading.Thread.Sleep(1000)

            Status = "Ber mCash om å starte betaling (Forsøk " & retrycount & ")"
            RaiseEvent StatusChanged(Me, New EventArgs)
            PaymentResponse = Client.Execute(Of PaymentStartResponse)(request)
        Loop

        If PaymentResponse.StatusCode = Net.HttpStatusCode.OK OrElse PaymentResponse.StatusCode = Net.HttpStatusCode.Created Then
            ' Only the Dynamic type announces the new shortlink and its QR value to listeners.
            ' Fixed QR codes are assumed to be on display already.
            If mQrType = QrType.Dynamic Then
                Status = "Ber mCash om QR kode"
                RaiseEvent StatusChanged(Me, New EventArgs)

                Dim pra As PaymentInfoReceivedEventArgs = New PaymentInfoReceivedEventArgs
                pra.ShortLink = mQr
                pra.QR = GetShortLink(mQr)
                pra.Message = "Betal med mCash her!"
                RaiseEvent PaymentInfoReceived(Me, pra)
            End If
            Id = PaymentResponse.Data.id
        Else
            Status = GetErrorText(PaymentResponse, PaymentResponse.Data)
            Exit Sub
        End If

        'Get the result of the payment

        Status = "Venter på status fra mCash"
        RaiseEvent StatusChanged(Me, New EventArgs)

        ' Polls the outcome once a second. The loop exits only when the outcome is "ok" or "fail",
        ' and then e.Result carries the outcome and the amount to RunWorkerCompleted. A Nothing
        ' outcome, meaning a non-200 reply, just leaves GetOutcome's error text in Status and
        ' polls again.
        Do While Not e.Cancel
            Dim result As GetOutcomeResponse = GetOutcome(Id)
            If result IsNot Nothing Then
                If result.status = "ok" OrElse result.status = "fail" Then
                    'Done
                    e.Result = New Object() {result, amount}
                    Exit Sub
                ElseIf result.status = "auth" Then
                    'Begin capture:
                    Status = "Kunde har autorisert, ber mCash trekke pengene."
                    RaiseEvent StatusChanged(Me, New EventArgs)

                    request = New RestRequest("payment_request/" & Id & "/", Method.PUT)
                    Dim body2 As New PaymentChangeRequest
                    body2.action = "capture"
                    request.AddJsonBody(body2)
                    If Client.Execute(Of PaymentStartResponse)(request).StatusCode = Net.HttpStatusCode.NoContent Then
                        Status = "Penger trukket."
                        RaiseEvent StatusChanged(Me, New EventArgs)
                    Else
                        Status = "Kunde har autorisert, ber mCash trekke pengene. (Forsøker på nytt)"
                        RaiseEvent StatusChanged(Me, New EventArgs)
                    End If
                Else
                    Status = "Venter på kunde eller bank"
                    RaiseEvent StatusChanged(Me, New EventArgs)
                End If
            End If

            ' CancellationPending stays true once set, so an abort PUT is sent on every round
            ' until the outcome becomes final. That outcome, for example a cancel status code,
            ' then reaches RunWorkerCompleted through e.Result and not through e.Cancelled.
            If worker.CancellationPending Then
                Status = "Forsøker å avbryte."
                RaiseEvent StatusChanged(Me, New EventArgs)

                request = New RestRequest("payment_request/" & Id & "/", Method.PUT)
                Dim body3 As New PaymentChangeRequest
                body3.action = "abort"
                request.AddJsonBody(body3)

                If Client.Execute(Of PaymentStartResponse)(request).StatusCode = Net.HttpStatusCode.NoContent Then
                    Status = "Betaling avbrutt."
                    RaiseEvent StatusChanged(Me, New EventArgs)
                Else
                    Status = "Kunne ikke avbryte (Forsøker på nytt)"
                    RaiseEvent StatusChanged(Me, New EventArgs)
                End If
            End If

            Threading.Thread.Sleep(1000)

        Loop


    End Sub

    ''' <summary>
    ''' Builds a one-line status text for a failed call. A parsed API error wins, in the order
    ''' description, detail, type, each shown after "code description". For example, 404 with an
    ''' error_description shows "404 Not Found" and the description on the next line.
    ''' </summary>
    Private Function GetErrorText(ByVal response As IRestResponse, ByVal data As mCashResponse) As String

        If data IsNot Nothing Then
            If Not String.IsNullOrWhiteSpace(data.error_description) Then
                Return CInt(response.StatusCode) & " " & response.StatusDescription & vbNewLine & data.error_description
            ElseIf Not String.IsNullOrWhiteSpace(data.error_detail) Then
                Return CInt(response.StatusCode) & " " & response.StatusDescription & vbNewLine & data.error_detail
            ElseIf Not String.IsNullOrWhiteSpace(data.error_type) Then
                Return CInt(response.StatusCode) & " " & response.StatusDescription & vbNewLine & "Errortype: " & data.error_type
            End If
        End If
        ' Without API error fields, a transport error shows RestSharp's error message. An empty
        ' status description shows the status enum name, and anything else shows "code
        ' description".
        If response.ResponseStatus = ResponseStatus.Error Then
            Return response.ErrorMessage
        ElseIf String.IsNullOrWhiteSpace(response.StatusDescription) Then
            Return response.StatusCode.ToString
        Else
            Return CInt(response.StatusCode) & " " & response.StatusDescription
        End If
    End Function
#End Region


#Region "API Commands"
    ''' <summary>
    ''' Registers this register as a point of sale, using a GUID id generated on the client. That
    ''' id, not anything read from the response, is returned through createdPosId on 201 Created. On
    ''' failure, createdPosId is left unchanged and the error goes to Status.
    ''' </summary>
    Private Function CreatePos(ByVal name As String, ByRef createdPosId As String) As Boolean
        Dim request As RestRequest = New RestRequest("pos/", Method.POST)

        Dim body As New CreatePosRequest
        If String.IsNullOrWhiteSpace(name) Then
            body.name = "Kasse 1"
        Else
            body.name = name
        End If
        body.type = "store"
        body.id = Guid.NewGuid.ToString

        request.AddJsonBody(body)
        Dim response As IRestResponse(Of CreatePosResponse) = Client.Execute(Of CreatePosResponse)(request)

        If response.StatusCode = Net.HttpStatusCode.Created Then
            createdPosId = body.id
            Return True
        Else
            Me.Status = GetErrorText(response, response.Data)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Turns a shortlink id into the value to encode as a QR code. If the lookup does not return
    ''' 200, it builds a link from the id instead, so the PaymentInfoReceived handler always gets a
    ''' value.
    ''' </summary>
    Private Function GetShortLink(ByVal id As String) As String
        Dim request As RestRequest = New RestRequest("shortlink/" & id & "/", Method.GET)

        Dim response As IRestResponse(Of GetShortLinkResponse) = Client.Execute(Of GetShortLinkResponse)(request)

        If response.StatusCode = Net.HttpStatusCode.OK Then
            Return response.Data.shortlink_value
        Else
            Return "http://mca.sh/s/" & id & "/"
        End If
    End Function

    ''' <summary>
    ''' Returns the parsed outcome only on 200. Otherwise it writes the error text into Status and
    ''' returns Nothing, which DoWork treats as "poll again".
    ''' </summary>
    Private Function GetOutcome(ByVal id As String) As GetOutcomeResponse
        Dim request As RestRequest = New RestRequest("payment_request/" & id & "/outcome/", Method.GET)

        Dim response As IRestResponse(Of GetOutcomeResponse) = Client.Execute(Of GetOutcomeResponse)(request)

        If response.StatusCode = Net.HttpStatusCode.OK Then
            Return response.Data
        Else
            Me.Status = GetErrorText(response, response.Data)
        End If
        Return Nothing
    End Function

#End Region

    ''' <summary>
    ''' Supplies no icon, so callers receive Nothing.
    ''' </summary>
    Public Function GetIcon() As System.Drawing.Image Implements iMobilePaymentService.GetIcon
        Return Nothing
    End Function

End Class
