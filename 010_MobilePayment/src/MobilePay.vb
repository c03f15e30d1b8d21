Imports RestSharp
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Imports System.Drawing

Partial Public Class MobilePay
    Implements iMobilePaymentService
    ''' <summary>
    ''' Talks to a point-of-sale payment REST service through RestSharp: it registers this device,
    ''' binds a unit id to it, and starts, polls and cancels payments. The constructor drives setup.
    ''' On first run it registers the device and keeps the returned PoS id in application settings.
    ''' Otherwise it reads the unit bound to the stored id and re-binds it when it differs from the
    ''' one supplied. Each call builds a request object, sends it as a JSON body through one shared
    ''' RestClient whose authenticator signs it, and turns the deserialized response into a boolean
    ''' or code. Failures write the service's status text or the transport error into Status.
    ''' </summary>
    Private ReadOnly Property uri As String = My.Settings.MobilePayUrl
    ''' <summary>
    ''' RestSharp calls Authenticate while preparing each request, so the signature covers the final
    ''' URI and body of every call made through Client.
    ''' </summary>
    Private Class MobilePayAuthenticator
        Implements Authenticators.IAuthenticator

        Private mKey As String
        Public Sub New(key As String)
            ' A Nothing key becomes empty so Trim below cannot throw; trimming makes the signature
            ' independent of surrounding whitespace in the configured key.
            If key Is Nothing Then

                key = String.Empty

            End If
            mKey = key.Trim
        End Sub

        Public Sub Authenticate(client As IRestClient, request As IRestRequest) Implements Authenticators.IAuthenticator.Authenticate


            ' BuildUri resolves the resource name against the client's base URL, so the signed
            ' string holds the absolute URI that is actually requested.
            Dim fullpath = client.BuildUri(request)

            Dim postString As String = String.Empty
            ' If several body parameters exist the last one wins; with none, postString stays
            ' empty and the signed text becomes URI, two spaces, timestamp.
            For Each parameter In request.Parameters
                If parameter.Type = ParameterType.RequestBody Then
                    ' String bodies are signed as they are; objects are serialized again here, so
                    ' the signed text matches the sent body only while both serializations produce
                    ' the same JSON.
                    postString = If(TypeOf parameter.Value Is String, CStr(parameter.Value), New Serialization.Json.JsonSerializer().Serialize(parameter.Value))
                End If
            Next

            ' ToFileTimeUtc gives a count of 100-nanosecond ticks since 1601 UTC; its decimal
            ' digits go both into the hashed text and the header, so the server can rebuild the
            ' same message.
            Dim lNow = Now.ToFileTimeUtc()


            Dim UTF8 = Encoding.UTF8

            ' Hashed message is URI, space, body, space, ticks; for a body of {} it reads as the
            ' URI, then " {} ", then the tick count.
            Dim postBytes = UTF8.GetBytes(fullpath.AbsoluteUri & " " & postString & " " & lNow)

            ' The HMAC key is the UTF-8 bytes of the trimmed key; an empty key still yields a
            ' hash, it just will not match the server's.
            Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes(mKey))
                Dim hashBytes() As Byte = hmac.ComputeHash(postBytes)

                ' Header value is the base64 hash, a space, then the same tick value; a 32-byte
                ' SHA-256 hash always encodes to 44 base64 characters.
                request.AddHeader("Authorization", Convert.ToBase64String(hashBytes) & " " & lNow)
            End Using

        End Sub
    End Class

#Region "Json classes"
    ''' <summary>
    ''' Request classes are serialized as JSON bodies, so their field names are the wire property
    ''' names; renaming one changes what the service receives. Response classes inherit
    ''' MobilePayResponse to expose the service's own status.
    ''' </summary>
    Private Class GetUniquePosIdRequest
        Public MerchantId As String
    End Class
    Private Class GetUniquePosIdResponse
        Inherits MobilePayResponse

        Public Property PoSId As String

    End Class
    Private Class RegisterPoSRequest

        Public MerchantId As String

        Public LocationId As String

        Public PoSId As String

        Public Name As String

    End Class
    Private Class RegisterPoSResponse
        Inherits MobilePayResponse

        ''' <summary>
        ''' The unique id (as a string) to use for the PoSId - this value is "used to identify  the specific device within MobilePay and must be reported with each transaction for  this specific device in the future",
        ''' </summary>
        Public Property PoSId As String

    End Class
    Private Class UnRegisterPoSRequest
        Public MerchantId As String
        Public LocationId As String
        Public PoSId As String
    End Class

    Private Class AssignPoSUnitIdToPosRequest
        Public MerchantId As String
        Public LocationId As String
        Public PoSId As String
        Public PoSUnitId As String
    End Class
    Private Class UnAssignPoSUnitIdToPosRequest
        Public MerchantId As String
        Public LocationId As String
        Public PoSId As String
        Public PoSUnitId As String
    End Class
    Private Class ReadPoSAssignPoSUnitIdRequest
        Public MerchantId As String
        Public LocationId As String
        Public PoSId As String
    End Class
    Private Class ReadPoSAssignPoSUnitIdResponse
        Inherits MobilePayResponse
        ''' <summary>
        ''' The unique id previously assigned to this device(PoS)- or null if no previous assignment from this PoS to a given PoSUnitId
        ''' </summary>
        Public Property PoSUnitId As String
    End Class

    Private Class UpdateRegisteredPoSNameRequest
        Public MerchantId As String
        Public LocationId As String
        Public PoSId As String
        Public Name As String
    End Class


    ''' <summary>
    ''' HMAC is filled in by StartPayment after the other fields, because it is computed over them.
    ''' </summary>
    Private Class PaymentStartRequest
        Public MerchantId As String
        Public LocationId As String
        Public PoSId As String
        Public OrderId As String
        Public Amount As String
        Public BulkRef As String
        Public Action As String
        Public CustomerTokenCalc As Integer
        Public HMAC As String
    End Class
    Private Class PaymentStartResponse
        Inherits MobilePayResponse
        Public Property ReCalc As Integer
        Public Property CustomerToken As String

        ''' <summary>
        ''' In case CustomerTokenCalc is non-zero, this field will be an encoded form of the CustomerToken that can be presented to the customer to confirm the transaction.
        ''' </summary>
        Public Property CustomerReceiptToken As String
    End Class


    Private Class GetPaymentStatusRequest
        Public MerchantId As String
        Public LocationId As String
        Public PoSId As String
        Public OrderId As String
    End Class
    Private Class GetPaymentStatusResponse
        Inherits MobilePayResponse
        Public Property PoSId As String
        Public Property PaymentStatus As Integer
        ''' <summary>
        ''' No defined structure except it must be a string. Normally it is expected to contain number.
        ''' </summary>
        Public Property OrderId As String
        Public Property TransactionId As String
        Public Property Amount As Decimal
        Public Property CustomerId As String
        Public Property CustomerToken As String
        Public Property CustomerReceiptToken As String
    End Class


    Private Class PaymentCancelRequest
        Public MerchantId As String
        Public LocationId As String
        Public PoSId As String
    End Class
    ''' <summary>
    ''' Service-level status, separate from the HTTP status: failure branches show StatusText, and
    ''' StartPayment treats StatusCode 0 as success even on a non-OK HTTP reply.
    ''' </summary>
    Private Class MobilePayResponse
        Public Property StatusCode As Integer
        Public Property StatusText As String
    End Class
#End Region

    ''' <summary>
    ''' Merchant and location ids are set once in the constructor and sent with every request; the
    ''' PoS id itself is read from My.Settings.MobilePay_PosId rather than kept in a field.
    ''' </summary>
    Private mMerchantId As String
    Private mLocationId As String
    Private mKey As String
    Private mName As String
    ''' <summary>
    ''' Holds the unit currently bound to the PoS; AssignPoSUnitIdToPos sends whatever this field
    ''' contains, so it must be set before that call.
    ''' </summary>
    Private mPosUnitId As String
    Private mPosId As String
    ''' <summary>
    ''' One client carries the base URL, the signing authenticator and the text/plain handler for
    ''' all calls.
    ''' </summary>
    Private Client As RestClient


    Public Sub New(merchantId As String, _
                   locationId As String, posUnitId As String, key As String, name As String)
        Client = New RestClient(uri)
        Client.Authenticator = New MobilePayAuthenticator(key)
        ' Responses labelled text/plain are parsed as JSON; without this handler their bodies
        ' would not be deserialized, leaving Data empty so the failure branches would show only
        ' ErrorMessage.
        Client.AddHandler("text/plain", New RestSharp.Deserializers.JsonDeserializer())
        mMerchantId = merchantId
        mLocationId = locationId
        ' A blank name keeps the previously stored one; RegisterPoS reads the name from settings,
        ' so this must run before registration.
        If Not String.IsNullOrWhiteSpace(name) Then
            My.Settings.MobilePay_Name = name
        End If

        ' No stored PoS id means the device was never registered. RegisterPoS stores the new id in
        ' settings, and AssignPoSUnitIdToPos reads it from there, so registration must succeed
        ' first.
        If String.IsNullOrEmpty(My.Settings.MobilePay_PosId) Then



            If Not RegisterPoS() Then
                Throw New Exception("Could not register pos")
            End If

            mPosUnitId = posUnitId
            If Not AssignPoSUnitIdToPos() Then
                Throw New Exception("Could not register pos unit to pos")
            End If
        Else

            ' The result has three meanings: Nothing when the read failed, empty when no unit is
            ' bound, otherwise the bound unit id.
            mPosUnitId = ReadPosAssignPosUnitId()

            If mPosUnitId IsNot Nothing Then
                ' Nothing is bound yet, so the supplied unit is bound directly.
                If String.IsNullOrWhiteSpace(mPosUnitId) Then
                    mPosUnitId = posUnitId
                    If Not AssignPoSUnitIdToPos() Then
                        Throw New Exception("Could not register pos unit to pos")

                    End If
                Else
                    ' Example: stored unit "A", supplied "B" sends an unassign for "A" and then an
                    ' assign for "B"; if they match, no request is sent. The unassign result is
                    ' not checked, and only the new assignment can throw.
                    If mPosUnitId <> posUnitId Then
                        UnAssignPoSUnitIdToPos(mPosUnitId)

                        mPosUnitId = posUnitId
                        If Not AssignPoSUnitIdToPos() Then
                            Throw New Exception("Could not register pos unit to pos")

                        End If
                    End If
                End If
            Else
                Throw New Exception("Could not read pos unit assignment")
            End If
        End If




    End Sub

    ''' <summary>
    ''' Holds the most recent failure text; no method here clears it on success, so it can still
    ''' show an earlier error.
    ''' </summary>
    Public Property Status As String Implements iMobilePaymentService.Status

    Public Event PaymentFinished As EventHandler(Of PaymentFinishedEventArgs) Implements iMobilePaymentService.PaymentFinished
    Public Event StatusChanged As EventHandler(Of EventArgs) Implements iMobilePaymentService.StatusChanged
    Public Event PaymentInfoReceived As EventHandler(Of PaymentInfoReceivedEventArgs) Implements iMobilePaymentService.PaymentInfoReceived
    Public Event PaymentInfoNeeded As EventHandler(Of PaymentInfoNeededEventArgs) Implements iMobilePaymentService.PaymentInfoNeeded

    ''' <summary>
    ''' Cancels whatever payment is pending for the stored PoS id; the request carries no order id.
    ''' Only an HTTP OK counts as success.
    ''' </summary>
    Public Function AbortPayment() As Boolean Implements iMobilePaymentService.AbortPayment
        'https://mobilepaypos-extest.cloudapp.net/API/V08/PaymentCancel
        Dim myRequest As New RestRequest("PaymentCancel", Method.POST)

        Dim cancelReq As New PaymentCancelRequest With
            {
                .MerchantId = mMerchantId.Trim,
                .LocationId = mLocationId.Trim,
                .PoSId = My.Settings.MobilePay_PosId
            }
        myRequest.AddJsonBody(cancelReq)

        Dim myResponse = Client.Execute(Of GetPaymentStatusResponse)(myRequest)

        If myResponse.StatusCode = HttpStatusCode.OK Then
            Return True
        ElseIf myResponse.StatusCode = HttpStatusCode.Unauthorized Then
            Status = "Unauthorized (Correct key?)"
            Return False
        Else
            ' Prefers the service's StatusText when the body parsed, else the transport error such
            ' as a timeout; either may be Nothing.
            Status = If(myResponse.Data?.StatusText, myResponse.ErrorMessage)
            Return False
        End If

    End Function

    Public Function StartPayment(amount As Decimal, Optional fallbackUrl As String = "", Optional description As String = Nothing, Optional ByVal order As Receipt = Nothing) As Boolean Implements iMobilePaymentService.StartPayment
        'https://mobilepaypos-extest.cloudapp.net/API/V08/PaymentStart
        Dim myRequest As New RestRequest("PaymentStart", Method.POST)

        Dim payReq As New PaymentStartRequest With
            {
                .MerchantId = mMerchantId.Trim,
                .LocationId = mLocationId.Trim,
                .PoSId = My.Settings.MobilePay_PosId,
                .OrderId = CStr(123123),
                .Amount = amount.ToString("0.00", System.Globalization.NumberFormatInfo.InvariantInfo),
                .BulkRef = String.Empty,
                .Action = "Start",
                .CustomerTokenCalc = 0
            }



        ' The HMAC key comes from the six characters at index 3 of the merchant id, e.g.
        ' "ABC123456XYZ" gives "123456"; an id shorter than nine characters makes Substring throw
        ' ArgumentOutOfRangeException.
        Dim merchantId = mMerchantId.Substring(3, 6)
        Dim key() As Byte

        Using sha = SHA256.Create
            ' Hashing the Latin-1 bytes with SHA-256 yields the 32-byte key for the HMAC below.
            key = sha.ComputeHash(System.Text.Encoding.GetEncoding("ISO-8859-1").GetBytes(merchantId))
        End Using

        ' Merchant and location ids are joined with no separator, and each later value is followed
        ' by '#'. Example: "M1", "L1", PoS "P", order "123123", amount "10.00", empty bulk ref
        ' gives "M1L1#P#123123#10.00##". The trimmed values from payReq are used, matching the
        ' body.
        Dim values As Byte() = System.Text.Encoding.GetEncoding("ISO-8859-1").GetBytes(
            String.Format("{0}{1}#{2}#{3}#{4}#{5}#",
                payReq.MerchantId,
                payReq.LocationId,
                payReq.PoSId,
                payReq.OrderId,
                payReq.Amount,
                payReq.BulkRef))
        Using crypto As New HMACSHA256(key)
            Dim hashBytes() As Byte = crypto.ComputeHash(values)

            ' Set before AddJsonBody, so the payment HMAC is part of the serialized body and
            ' therefore of the request signature too.
            payReq.HMAC = Convert.ToBase64String(hashBytes)
        End Using

        myRequest.AddJsonBody(payReq)

        Dim myResponse = Client.Execute(Of PaymentStartResponse)(myRequest)

        If myResponse.StatusCode = HttpStatusCode.OK Then
            Return True
        ElseIf myResponse.StatusCode = HttpStatusCode.Unauthorized Then
            Status = "Unauthorized (Correct key?)"
            Return False
        Else
            Status = If(myResponse.Data?.StatusText, myResponse.ErrorMessage)
            ' A non-OK HTTP reply still returns True when the parsed body reports StatusCode 0; a
            ' missing body returns False.
            Return myResponse.Data IsNot Nothing AndAlso 0 = myResponse.Data.StatusCode
        End If
    End Function

    '    <summary>
    '     After calling PaymentStart, GetPaymentStatus can be called in a polling fashion on regular intervals until
    ' an end-user payment status change is detected. Recommendation is that the polling intervals should be between
    ' 500 ms and 3000 ms depending on other polling activity from the PoS.
    ' GetPaymentStatus can also be called if the PaymentStart(returned code 0) call times out or the connection is
    ' dropped.
    ' If transaction has been successful and CustomerToken and CustomerReceiptToken has been returned, these returned
    ' tokens can be used to validate the transaction in the future by calling GetTransactionById within 30 days of
    ' transaction execution. This can be used with a printed receipt etc.
    ' </summary>
    Private Function GetPaymentStatus(orderId As String) As Integer
        ' Returns the service's PaymentStatus on success and a negative value on failure: -1 for
        ' 401 or when no body parsed, otherwise the service StatusCode negated, so 20 becomes -20.
        ' orderId must not be Nothing, because Trim is called on it.
        Dim myRequest As New RestRequest("GetPaymentStatus", Method.POST)

        Dim getStatusReq As New GetPaymentStatusRequest With
            {
                .MerchantId = mMerchantId.Trim,
                .LocationId = mLocationId.Trim,
                .PoSId = My.Settings.MobilePay_PosId,
                .OrderId = orderId.Trim
            }

        myRequest.AddJsonBody(getStatusReq)

        Dim myResponse = Client.Execute(Of GetPaymentStatusResponse)(myRequest)

        If myResponse.StatusCode = HttpStatusCode.OK Then
            ' Relies on an OK reply carrying a parsable body; if Data is Nothing this line throws.
            Return myResponse.Data.PaymentStatus
        ElseIf myResponse.StatusCode = HttpStatusCode.Unauthorized Then
            Status = "Unauthorized (Correct key?)"
            Return -1
        Else
            Status = If(myResponse.Data?.StatusText, myResponse.ErrorMessage)
            Return If(myResponse.Data?.StatusCode, 1) * -1
        End If
    End Function

    ''' <summary>
    ''' Asks the service for a fresh PoS id for the merchant and stores it in settings; unlike the
    ''' other calls it has no separate Unauthorized message.
    ''' </summary>
    Private Function GetUniquePosId() As Boolean
        Dim req As New GetUniquePosIdRequest() With {.MerchantId = mMerchantId}

        Dim myRequest As New RestRequest("GetUniquePoSId", Method.POST)
        myRequest.AddJsonBody(req)
        Dim myResponse = Client.Execute(Of GetUniquePosIdResponse)(myRequest)

        If myResponse.StatusCode = HttpStatusCode.OK Then
            My.Settings.MobilePay_PosId = myResponse.Data.PoSId
            Return True
        Else
            Status = If(myResponse.Data?.StatusText, myResponse.ErrorMessage)
            Return False
        End If
    End Function

    ''' <summary>
    ''' The request carries no PoS id; the service assigns one, which is written to settings so
    ''' later calls and later constructions reuse it.
    ''' </summary>
    Private Function RegisterPoS() As Boolean
        Dim myRequest As New RestRequest("RegisterPoS", Method.POST)

        Dim regPosReq As New RegisterPoSRequest With {
            .MerchantId = mMerchantId, .LocationId = mLocationId, _
            .Name = My.Settings.MobilePay_Name}

        myRequest.AddJsonBody(regPosReq)

        Dim myResponse = Client.Execute(Of RegisterPoSResponse)(myRequest)

        If myResponse.StatusCode = HttpStatusCode.OK Then
            My.Settings.MobilePay_PosId = myResponse.Data.PoSId
            Return True
        ElseIf myResponse.StatusCode = HttpStatusCode.Unauthorized Then
            Status = "Unauthorized (Correct key?)"
            Return False
        Else
            Status = If(myResponse.Data?.StatusText, myResponse.ErrorMessage)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sends the fields mPosId and mName, not the settings values that the other calls read.
    ''' </summary>
    Private Function UpdateRegisteredPoSName() As Boolean
        'https://mobilepaypos-extest.cloudapp.net/API/V08/UpdateRegisteredPoSName
        Dim myRequest As New RestRequest("UpdateRegisteredPoSName", Method.POST)

        Dim regPosReq As New UpdateRegisteredPoSNameRequest With {
            .MerchantId = mMerchantId, .LocationId = mLocationId, .PoSId = mPosId, .Name = mName}

        myRequest.AddJsonBody(regPosReq)

        Dim myResponse = Client.Execute(Of MobilePayResponse)(myRequest)

        If myResponse.StatusCode = HttpStatusCode.OK Then
            Return True
        ElseIf myResponse.StatusCode = HttpStatusCode.Unauthorized Then
            Status = "Unauthorized (Correct key?)"
            Return False
        Else
            Status = If(myResponse.Data?.StatusText, myResponse.ErrorMessage)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Removes the registration for the stored PoS id but leaves the settings value in place, so a
    ''' later construction still takes the already-registered path.
    ''' </summary>
    Private Function UnRegisterPoS() As Boolean

        Dim myRequest As New RestRequest("UnRegisterPoS", Method.POST)

        Dim regPosReq As New UnRegisterPoSRequest With
            {
                .MerchantId = mMerchantId,
                .LocationId = mLocationId,
                .PoSId = My.Settings.MobilePay_PosId
            }

        myRequest.AddJsonBody(regPosReq)

        Dim myResponse = Client.Execute(Of MobilePayResponse)(myRequest)

        If myResponse.StatusCode = HttpStatusCode.OK Then
            Return True
        ElseIf myResponse.StatusCode = HttpStatusCode.Unauthorized Then
            Status = "Unauthorized (Correct key?)"
            Return False
        Else
            Status = If(myResponse.Data?.StatusText, myResponse.ErrorMessage)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Binds mPosUnitId to the stored PoS id; callers set the field first, as the constructor does.
    ''' </summary>
    Private Function AssignPoSUnitIdToPos() As Boolean
        Dim myRequest As New RestRequest("AssignPoSUnitIdToPos", Method.POST)

        Dim regPosReq As New AssignPoSUnitIdToPosRequest With {
            .MerchantId = mMerchantId, .LocationId = mLocationId,
            .PoSId = My.Settings.MobilePay_PosId, .PoSUnitId = mPosUnitId}

        myRequest.AddJsonBody(regPosReq)

        Dim myResponse = Client.Execute(Of MobilePayResponse)(myRequest)

        If myResponse.StatusCode = HttpStatusCode.OK Then
            Return True
        ElseIf myResponse.StatusCode = HttpStatusCode.Unauthorized Then
            Status = "Unauthorized (Correct key?)"
            Return False
        Else
            Status = If(myResponse.Data?.StatusText, myResponse.ErrorMessage)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Takes the unit id as a parameter so the constructor can release the old unit before
    ''' overwriting mPosUnitId with the new one.
    ''' </summary>
    Private Function UnAssignPoSUnitIdToPos(PosUnitId As String) As Boolean
        Dim myRequest As New RestRequest("UnAssignPoSUnitIdToPos", Method.POST)

        Dim regPosReq As New AssignPoSUnitIdToPosRequest With {
            .MerchantId = mMerchantId,
            .LocationId = mLocationId,
            .PoSId = My.Settings.MobilePay_PosId,
            .PoSUnitId = PosUnitId
        }

        myRequest.AddJsonBody(regPosReq)

        Dim myResponse = Client.Execute(Of MobilePayResponse)(myRequest)

        If myResponse.StatusCode = HttpStatusCode.OK Then
            Return True
        ElseIf myResponse.StatusCode = HttpStatusCode.Unauthorized Then
            Status = "Unauthorized (Correct key?)"
            Return False
        Else
            Status = If(myResponse.Data?.StatusText, myResponse.ErrorMessage)
            Return False
        End If
    End Function

    ''' <summary>
    ''' The constructor throws when this returns Nothing, binds the supplied unit when it returns
    ''' empty, and compares any other value with the supplied unit.
    ''' </summary>
    Private Function ReadPosAssignPosUnitId() As String

        Dim myRequest As New RestRequest("ReadPoSAssignPoSUnitId", Method.POST)

        Dim regPosReq As New ReadPoSAssignPoSUnitIdRequest With
            {.MerchantId = mMerchantId, .LocationId = mLocationId,
        .PoSId = My.Settings.MobilePay_PosId}

        myRequest.AddJsonBody(regPosReq)

        Dim myResponse = Client.Execute(Of ReadPoSAssignPoSUnitIdResponse)(myRequest)

        If myResponse.StatusCode = HttpStatusCode.OK Then
            ' No unit assigned reads as an empty string, since Nothing means the read failed.
            Return If(myResponse.Data.PoSUnitId, String.Empty)
        ElseIf myResponse.StatusCode = HttpStatusCode.Unauthorized Then
            Status = "Unauthorized (Correct key?)"
            Return Nothing
        Else
            Status = If(myResponse.Data?.StatusText, myResponse.ErrorMessage)
            Return Nothing
        End If
    End Function
End Class
