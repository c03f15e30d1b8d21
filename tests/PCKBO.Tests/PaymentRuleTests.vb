Imports PCKBO.no.galderel.GaldeRelGiftCard

''' <summary>
''' Regler i betalingsklassene: gavekorttjenesten som ikke kan nås.
''' </summary>
Public Class PaymentRuleTests

    <Fact>
    Public Sub An_unreachable_gift_card_service_answers_not_available_instead_of_throwing()
        ' The port is free and closed again, so the call to the service finds no listener.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim gc As New GaldeRelGiftCard With {.Url = "http://127.0.0.1:" & port & "/giftcard/GiftCard.asmx"}
        ' The failed call comes back as a result, not an exception: NotAvailable, an error message
        ' and an amount of 0.
        Dim use = gc.Use("1001", "777", 100D, "kasse", "nøkkel")
        Assert.Equal(GaldeRelGiftCard.NotAvailable, use.Result)
        Assert.False(String.IsNullOrEmpty(use.ErrorMessage))
        Assert.Equal(0D, use.Amount)
    End Sub
End Class
