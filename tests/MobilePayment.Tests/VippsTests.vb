Imports MobilePayment
Imports Xunit

<Collection("StandIn")>
Public Class VippsTests

    ''' <summary>
    ''' Shared through the xUnit collection, so every test here talks to the same server and sees
    ''' the payments earlier tests left in it; that is why the abort test reads the newest entry
    ''' with Last().
    ''' </summary>
    Private ReadOnly fx As StandInFixture

    Public Sub New(fixture As StandInFixture)
        fx = fixture
    End Sub

    Private Function NewVipps(Optional canShowQR As Boolean = True) As Vipps
        Return New Vipps("vipps-client", "vipps-secret", "vipps-subscription", "123456", canShowQR, "K1")
    End Function

    ''' <summary>
    ''' Subscribes a handler that passes each short link to Customer with "approve", then runs a
    ''' StartPayment of 123.45 through Finish; the handler is never removed from this instance.
    ''' </summary>
    Private Function Pay(vipps As Vipps, Optional receipt As MobilePayment.Receipt = Nothing) As PaymentFinishedEventArgs
        AddHandler vipps.PaymentInfoReceived, Sub(s, e) Customer(e.ShortLink, "approve")
        Return Finish(vipps, Function() vipps.StartPayment(123.45D, order:=receipt))
    End Function

    <Fact>
    Public Sub Pay_ShowsQrUploadsReceiptAndCaptures()
        Dim vipps = NewVipps()
        Dim info As PaymentInfoReceivedEventArgs = Nothing
        Dim statuses As New List(Of String)
        AddHandler vipps.PaymentInfoReceived, Sub(s, e) info = e
        AddHandler vipps.StatusChanged, Sub(s, e) statuses.Add(vipps.Status)
        Dim receipt As New MobilePayment.Receipt
        receipt.orderLines.Add(New MobilePayment.OrderLine With {.id = "1", .name = "Kaffe", .totalAmount = 12345})
        receipt.bottomLine.totalAmount = 12345

        Dim result = Pay(vipps, receipt)

        Assert.Equal(PaymentResult.Approved, result.Result)
        Assert.Equal(123.45D, result.Amount)
        Dim paid = fx.Server.VippsPayments(result.TransactionId)
        ' The server holds amounts in hundredths: 123.45 becomes 12345, the same figure the
        ' receipt's line and bottom line carry.
        Assert.Equal(12345, paid.Captured)
        Assert.Equal("Kaffe", CStr(paid.Receipt("orderLines")(0)("name")))
        Assert.StartsWith(fx.Server.Url & "short/", info.QR)
        Assert.Contains("Venter på at kunde skal fullføre i Vipps app'n", statuses)
        Assert.NotNull(vipps.GetIcon())
    End Sub

    <Fact>
    Public Sub Abort_CancelsThePayment()
        Dim vipps = NewVipps()
        ' No approving handler is attached here; aborting from inside the info event is what gives
        ' the Aborted result and CANCEL as the first log entry.
        AddHandler vipps.PaymentInfoReceived, Sub(s, e) vipps.AbortPayment()

        Dim result = Finish(vipps, Function() vipps.StartPayment(50D))

        Assert.Equal(PaymentResult.Aborted, result.Result)
        Assert.Equal("Salget ble avbrutt", result.Message)
        Assert.Equal("CANCEL", fx.Server.VippsPayments.Values.Last().Log(0))
    End Sub

    <Fact>
    Public Sub Refund_ReturnsTheCapturedAmount()
        Dim paid = Pay(NewVipps())
        ' A fresh instance refunds by transaction id alone, and the whole 12345 captured by Pay
        ' comes back.
        Dim vipps = NewVipps()

        Dim result = Finish(vipps, Function() vipps.StartRefund(paid.TransactionId))

        Assert.Equal(PaymentResult.OK, result.Result)
        Assert.Equal(123.45D, result.Amount)
        Assert.Equal(12345, fx.Server.VippsPayments(paid.TransactionId).Refunded)
    End Sub

    <Fact>
    Public Sub Pay_WithBadMobileNumberIsDeclined()
        ' With canShowQR off, the class raises PaymentInfoNeeded to get a number; the number "12"
        ' is refused and the payment ends as Declined.
        Dim vipps = NewVipps(canShowQR:=False)
        AddHandler vipps.PaymentInfoNeeded, Sub(s, e) e.MobileNumber = "12"

        Dim result = Finish(vipps, Function() vipps.StartPayment(10D))

        Assert.Equal(PaymentResult.Declined, result.Result)
        Assert.Equal("Ugyldig mobilnummer", result.Message)
    End Sub

    <Fact>
    Public Sub SignIn_WithWrongSecretFailsWithTheServicesError()
        ' Signing in happens in the constructor, so a wrong secret throws from New, with the
        ' service's error code as the message.
        Dim ex = Assert.Throws(Of Exception)(Function() New Vipps("vipps-client", "feil", "vipps-subscription", "123456", True, "K1"))
        Assert.Equal("unauthorized_client", ex.Message)
    End Sub
End Class
