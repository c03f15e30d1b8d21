Imports MobilePayment
Imports Xunit

<Collection("StandIn")>
Public Class McashTests

    Private ReadOnly fx As StandInFixture

    Public Sub New(fixture As StandInFixture)
        fx = fixture
    End Sub

    Private Function NewMcash(qrType As mCash.QrType, Optional qr As String = Nothing) As mCash
        Return New mCash("mcash-merchant", "mcash-user", mCash.Authentication.Secret, "mcash-secret", "Takk", qrType, qr)
    End Function

    Private Function Pay() As PaymentFinishedEventArgs
        Dim till = NewMcash(mCash.QrType.Dynamic)
        AddHandler till.PaymentInfoReceived, Sub(s, e) Customer(e.QR, "approve")
        Return Finish(till, Function() till.StartPayment(50D))
    End Function

    <Fact>
    Public Sub Pay_WithDynamicQrIsCaptured()
        Dim result = Pay()

        Assert.Equal(PaymentResult.OK, result.Result)
        Assert.Equal(50D, result.Amount)
        Dim paid = fx.Server.McashPayments.Single(Function(m) m.Tid = result.TransactionId)
        Assert.Equal("ok", paid.Status)
        Assert.Equal("50.00", paid.Amount)
    End Sub

    <Fact>
    Public Sub Refund_OfAPaidRequest()
        Dim paid = Pay()
        Dim till = NewMcash(mCash.QrType.Dynamic)

        Dim result = Finish(till, Function() till.StartRefund(paid.TransactionId))

        Assert.Equal(PaymentResult.OK, result.Result)
        Assert.Equal("Tilbakebetaling gjennomført.", result.Message)
        Assert.True(fx.Server.McashPayments.Single(Function(m) m.Tid = paid.TransactionId).Refunded)
    End Sub

    <Fact>
    Public Sub Timeout_ThenAbortTellsThatTheRequestMayHaveReachedTheCustomer()
        Dim till = NewMcash(mCash.QrType.FixedShortLink, "fast-qr")
        AddHandler till.StatusChanged, Sub(s, e)
                                            If till.Status.Contains("Forsøk 2") Then till.AbortPayment()
                                        End Sub
        fx.Server.ResponseDelay = TimeSpan.FromSeconds(6)
        Try
            Dim result = Finish(till, Function() till.StartPayment(20D))

            Assert.Equal(PaymentResult.Cancelled, result.Result)
            Assert.StartsWith("Forespørsel ble sendt til mCash, men ingen svar ble mottatt.", result.Message)
        Finally
            fx.Server.ResponseDelay = TimeSpan.Zero
        End Try
    End Sub

    ' A test key made with "openssl genrsa -traditional 1024"; the stand-in knows only its public half.
    Private Const TestKeyModulus As String = "B071D9AEBE090EA4EA44C944B679FB64EB3339428F89A978615EA00C5487239D9D4EF184240BD83EB9F09F82B796E75852A180CF96633836F72B3694B56AF1EE0B0F67899F7A156715EA8B10277EB4EDD8D30D5912C667A68B47AE4AFE11F433BC5DC7294FBF58ACA06916D68583321541E10E77A9C91C035A8BA1815176918D"
    Private Shared ReadOnly TestKey As String =
        "-----BEGIN RSA PRIVATE KEY-----" & vbLf &
        "MIICXQIBAAKBgQCwcdmuvgkOpOpEyUS2eftk6zM5Qo+JqXhhXqAMVIcjnZ1O8YQk" & vbLf &
        "C9g+ufCfgreW51hSoYDPlmM4NvcrNpS1avHuCw9niZ96FWcV6osQJ3607djTDVkS" & vbLf &
        "xmemi0euSv4R9DO8XccpT79YrKBpFtaFgzIVQeEOd6nJHANai6GBUXaRjQIDAQAB" & vbLf &
        "AoGAVYB2KhVwsiX8WCToJTzrM7Y99kto3x6+dQCzsgXsDrg8GJs0m3sZ6RuVnNZt" & vbLf &
        "PLUSucgFcZLAteb803X5jggq/45mKrFUeRjnzP8R4R6+9FHuTQiTzjEQFth5CWt8" & vbLf &
        "vXCp1dM5Pr9cpgXMvveF8AQ236/rAUCAnCcwt2AQ4m3zSkkCQQDqfmbmYv/dwAPE" & vbLf &
        "izyNKpQFZwoj5XIdpb0WY5J8d7C4uABANDdghTMF1qdb7PfJHwAkIJcTUGwM5lOW" & vbLf &
        "TTWYaR0HAkEAwKCJBFyGO7VGbMBaYIfrcMhV7Fzr9SxRPrjrOidRRsZHVf36jghu" & vbLf &
        "mX9ZEH8OUGd/ZtOwvdvt/ylrngboFSjLywJBAITI1Q4K62avj7KhQcWSYcV5ZqWT" & vbLf &
        "DP661osyEUZIJJtFHmc86krOwmjA9343fsy1sEfE6Ke4N6dKWfTXfczzYMsCQFqJ" & vbLf &
        "Wb0eC812h1JIGnJyj/ujfZcpmZHTsaAMZCsiHbZpLVBCnogxeGJXE7KINV8fNidL" & vbLf &
        "ai/idftPKZDN6DlBwn8CQQC3U5EjjJpuro4mlRuQ2hfnjELkfeiPUBuMVrhi7KS/" & vbLf &
        "sqduZsTr0pJth2JXumcitU+UUV4xBJsy9o4VGTcOMwRi" & vbLf &
        "-----END RSA PRIVATE KEY-----" & vbLf

    <Fact>
    Public Sub Pay_SignedWithPrivateKey()
        fx.Server.McashPublicKey = New Security.Cryptography.RSAParameters With {
            .Modulus = Enumerable.Range(0, TestKeyModulus.Length \ 2).Select(Function(i) Convert.ToByte(TestKeyModulus.Substring(i * 2, 2), 16)).ToArray(),
            .Exponent = {1, 0, 1}}
        Dim till As New mCash("mcash-merchant", "mcash-user", mCash.Authentication.Key, TestKey, "Takk", mCash.QrType.Dynamic, Nothing)
        AddHandler till.PaymentInfoReceived, Sub(s, e) Customer(e.QR, "approve")

        Dim result = Finish(till, Function() till.StartPayment(75D))

        Assert.Equal(PaymentResult.OK, result.Result)
        Assert.Equal("75.00", fx.Server.McashPayments.Single(Function(m) m.Tid = result.TransactionId).Amount)
    End Sub
End Class
