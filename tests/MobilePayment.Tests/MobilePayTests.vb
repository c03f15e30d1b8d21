Imports MobilePayment
Imports Xunit

<Collection("StandIn")>
Public Class MobilePayTests

    Private ReadOnly fx As StandInFixture

    Public Sub New(fixture As StandInFixture)
        fx = fixture
    End Sub

    ''' <summary>Starts a payment of 10.50 at till unit UNIT1, and the customer pays it there.</summary>
    Private Function Pay() As Boolean
        Dim mobilePay As New MobilePay("POS123456789", "LOC1", "UNIT1", "mobilepay-key", "Kasse 1")
        Dim started = mobilePay.StartPayment(10.5D)
        If started Then Customer(fx.Server.Url & "mobilepay/unit/UNIT1", "approve")
        Return started
    End Function

    <Fact>
    Public Sub Pay_RegistersTheTillAndStartsASignedPayment()
        Assert.True(Pay())

        Dim paid = fx.Server.MobilePayPayments.Last()
        Assert.Equal("10.50", paid.Amount)
        Assert.Equal(100, paid.PaymentStatus)
    End Sub

    <Fact>
    Public Sub New_GivesARegisteredTillWithoutUnitTheUnit()
        Assert.True(Pay())
        Dim settings = StandInFixture.MobilePaymentSettings()
        Dim firstTill = settings("MobilePay_PosId")
        settings("MobilePay_PosId") = ""
        Try
            ' A second till is registered, but UNIT1 belongs to the first till, so it is left without a unit.
            Assert.Throws(Of Exception)(Function() New MobilePay("POS123456789", "LOC1", "UNIT1", "mobilepay-key", "Kasse 2"))

            Dim secondTill As New MobilePay("POS123456789", "LOC1", "UNIT2", "mobilepay-key", "Kasse 2")
            Assert.True(secondTill.StartPayment(5D))
        Finally
            settings("MobilePay_PosId") = firstTill
        End Try
    End Sub

    <Fact>
    Public Sub AbortAndStart_WithoutAnAnswer_GiveFalseAndAStatus()
        Dim settings = StandInFixture.MobilePaymentSettings()
        Dim firstTill = settings("MobilePay_PosId")
        Dim gone As New MobilePaymentApi.MobilePaymentApiServer()
        gone.Start()
        settings("MobilePayUrl") = gone.Url & "mobilepay"
        settings("MobilePay_PosId") = ""
        Try
            Dim mobilePay As New MobilePay("POS123456789", "LOC1", "UNIT1", "mobilepay-key", "Kasse 1")
            gone.Dispose()

            Assert.False(mobilePay.AbortPayment())
            Assert.False(String.IsNullOrEmpty(mobilePay.Status))
            Assert.False(mobilePay.StartPayment(10.5D))
        Finally
            gone.Dispose()
            settings("MobilePayUrl") = fx.Server.Url & "mobilepay"
            settings("MobilePay_PosId") = firstTill
        End Try
    End Sub

    <Fact>
    Public Sub Refund_OfAPaidOrder()
        Assert.True(Pay())
        Dim mobilePay As New MobilePay("POS123456789", "LOC1", "UNIT1", "mobilepay-key", "Kasse 1")

        Assert.True(mobilePay.StartRefund(fx.Server.MobilePayPayments.Last().OrderId))
        Assert.Equal(110, fx.Server.MobilePayPayments.Last().PaymentStatus)
    End Sub
End Class
