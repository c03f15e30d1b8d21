Imports PELLANOR
Imports PCKBO

''' <summary>
''' Programinnstillingene: raden i Setup (og SetupUI, SetupMobilePayment) lagres og leses tilbake,
''' også gjennom de delte medlemmene som resten av programmet bruker.
''' </summary>
Public Class SetupTests

    ''' <summary>
    ''' Saving an empty Setup straight after the schema check creates its row, which the shared
    ''' readers used in these tests depend on.
    ''' </summary>
    Private Shared Sub NewDatabase()
        CreateCurrentDatabase()
        PCKBO.Convert.CheckDatabase()
        ' Som programmets første start: oppsettet får sin rad.
        Call New Setup().Save()
    End Sub

    <Fact>
    Public Sub Settings_of_every_kind_are_kept_and_shared()
        NewDatabase()
        Dim s As New Setup
        s.Name2 = "Avd. sentrum"
        s.CashPrinter = "Kasseskriver"
        s.GiftCardThreshold = 12.5D
        ' ItuDriverEnun is the enum's name as declared.
        s.ItuDriver = ITUForm.ItuDriverEnun.Verifone
        s.WeightStopBits = IO.Ports.StopBits.Two
        s.OrderTotalLayout = OrderTotalLayout.SyreNexCount
        s.ShowPickingListComment = True
        s.SMSPassword = "hemmelig"
        s.BankInterimAccount = 1920
        s.Logo = New Bitmap(3, 2)
        s.Save()

        ' A new instance reads the saved row, so every value asserted below has come back from the
        ' database.
        Dim again As New Setup
        Assert.Equal("Avd. sentrum", again.Name2)
        Assert.Equal(12.5D, again.GiftCardThreshold)
        Assert.Equal(ITUForm.ItuDriverEnun.Verifone, again.ItuDriver)
        Assert.Equal(IO.Ports.StopBits.Two, again.WeightStopBits)
        Assert.Equal(OrderTotalLayout.SyreNexCount, again.OrderTotalLayout)
        Assert.Equal(1920, again.BankInterimAccount)
        ' Width 3 shows that the bitmap came back with its own dimensions, not just as some image.
        Assert.Equal(3, again.Logo.Width)
        ' The shared members read the saved values without needing a Setup instance.
        Assert.Equal("Kasseskriver", Setup.SharedCashPrinter)
        Assert.Equal("hemmelig", Setup.GetSMSPassword())
        Assert.True(Setup.ShowPickingListCommentCurrentValue)
        ' SharedAlternativePriceName was not set in this test, so "Alternativ pris" is the value
        ' it is expected to hold with nothing saved.
        Assert.Equal("Alternativ pris", Setup.SharedAlternativePriceName)
    End Sub

    <Fact>
    Public Sub Cash_specification_numbers_follow_each_other_across_tills()
        NewDatabase()
        ' The two instances stand for two tills. The expected sequence 1, 2, 3 alternates between
        ' them, so each call must move on from the last number issued by any till, not by this
        ' instance.
        Dim till1 As New Setup
        Dim till2 As New Setup
        Assert.Equal(1, till1.GetNextCashSpecificationNo)
        Assert.Equal(2, till2.GetNextCashSpecificationNo)
        Assert.Equal(3, till1.GetNextCashSpecificationNo)
        ' After three numbers have been handed out, a brand-new instance is expected to read 4.
        Assert.Equal(4, New Setup().NextCashSpecificationNo)
    End Sub

    <Fact>
    Public Sub Screen_and_mobile_payment_settings_are_shared_once_saved()
        NewDatabase()
        ' Before any mobile payment settings are saved, IsActive is False. It becomes True once a
        ' merchant serial number has been saved.
        Assert.False(SetupMobilePayment.IsActive)
        Dim m As New SetupMobilePayment With {.VippsMerchantSerialNumber = "212121"}
        m.Save()
        Assert.True(SetupMobilePayment.IsActive)
        Assert.Equal("212121", SetupMobilePayment.GetVippsMerchantSerialNumber)

        Dim ui As New SetupUI With {.CustomerNoStart = 10000, .ShowSCMatrix = True}
        ui.Save()
        ' The shared Get readers see the screen settings only after Save.
        Assert.Equal(10000, SetupUI.GetCustomerNoStart)
        Assert.True(SetupUI.GetShowSCMatrix)
    End Sub
End Class
