Imports RestSharp
Imports System.Net
Imports System.Drawing

' The rest of MobilePay (MobilePay.vb): the two interface members that part lacks, written in
' the style of its StartPayment and AbortPayment.
Partial Public Class MobilePay

    Private Class PaymentRefundRequest
        Public MerchantId As String
        Public LocationId As String
        Public PoSId As String
        Public OrderId As String
    End Class

    ''' <summary>
    ''' Asks MobilePay to refund the payment with the given order id. True when the service
    ''' accepts it.
    ''' </summary>
    Public Function StartRefund(id As String) As Boolean Implements iMobilePaymentService.StartRefund
        Dim myRequest As New RestRequest("PaymentRefund", Method.POST)

        Dim refundReq As New PaymentRefundRequest With
            {
                .MerchantId = mMerchantId.Trim,
                .LocationId = mLocationId.Trim,
                .PoSId = My.Settings.MobilePay_PosId,
                .OrderId = id
            }
        myRequest.AddJsonBody(refundReq)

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

    Public Function GetIcon() As Image Implements iMobilePaymentService.GetIcon
        Return Nothing
    End Function
End Class
