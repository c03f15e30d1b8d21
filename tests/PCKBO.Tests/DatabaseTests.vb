Imports PELLANOR

Public Class DatabaseTests

    <Fact>
    Public Sub CheckDatabase_creates_the_schema_and_writes_the_version()
        Dim cs = CreateCurrentDatabase()
        ' A new, empty database needs no confirmed conversion.
        Assert.False(Convert.MustConvert())

        Convert.CheckDatabase()

        ' The second argument names the missing table in the failure message.
        For Each t In {"Setup", "Users", "WebShops"}
            Assert.True(TableExists(cs, t), t)
        Next
        ' Raden i Setup lages ikke her (en ny demobase får den ved kopien), men ved programmets
        ' første start; versjonen skrives i den.
        Dim s As New Setup
        ' There is no Setup row yet, so ID is 0; Save creates it so the next CheckDatabase has a
        ' row to write the version into.
        Assert.Equal(0, s.ID)
        s.Save()
        Convert.CheckDatabase()
        Assert.Equal(Convert.DatabaseVersion, Database.GetDbVersion)
        ' En ny kjøring på en oppdatert database endrer ingenting og krever ingen bekreftelse.
        Convert.CheckDatabase()
        ' (New Setup).ID equal to s.ID shows the rerun did not add a second row.
        Assert.False(Convert.MustConvert())
        Assert.Equal(s.ID, (New Setup).ID)
        ' En database fra en eldre versjon må bekreftes (MustConvertForm) før den konverteres.
        s.DbVersion = "0.9.0.0"
        s.Save()
        Assert.True(Convert.MustConvert())
        Assert.Equal(Convert.OpenDaysTakings.None, Convert.CheckOpenDaysTakings())
        Convert.CheckDatabase()
        Assert.False(Convert.MustConvert())
    End Sub

    <Fact>
    Public Sub Setup_is_saved_and_read_back_and_the_shared_values_follow()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim s As New Setup
        s.Name = "Butikken AS"
        s.MailingCity = "Andeby"
        s.LoginName = String.Empty
        s.LightVersion = True
        s.AutoOpenForm = 2
        s.ExpireDate = New Date(2030, 1, 31)
        s.LoginButtonBackColor = Color.FromArgb(255, 10, 20, 30)
        s.WebRegisterVersion = WebRegisterVersionEnum.WebRegister3
        ' The shared values are refreshed only by Save, so before it the name is still empty.
        Assert.Equal("", Setup.SharedName)
        s.Save()

        Dim r As New Setup
        Assert.Equal(s.ID, r.ID)
        Assert.Equal("Butikken AS", r.Name)
        Assert.Equal(2, r.AutoOpenForm)
        Assert.Equal(New Date(2030, 1, 31), r.ExpireDate)
        ' Colours are compared as ARGB, since Color equality also looks at how the value was
        ' created, not only its channels.
        Assert.Equal(Color.FromArgb(255, 10, 20, 30).ToArgb, r.LoginButtonBackColor.ToArgb)
        Assert.Equal(WebRegisterVersionEnum.WebRegister3, r.WebRegisterVersion)
        ' Lagring fornyer de delte verdiene.
        Assert.Equal("Butikken AS", Setup.SharedName)
        Assert.Equal("Andeby", Setup.SharedMailingCity)
        Assert.True(Setup.SharedLightVersion)
        Assert.True(Setup.IsIllegalForm("HqSetup"))
        Assert.False(Setup.IsIllegalForm("VatForm"))
    End Sub

    <Fact>
    Public Sub The_culture_is_Norwegian_before_a_database_is_chosen()
        ' With no current database, ResetShared falls back to nb-NO.
        Database.CurrentDatabase = Nothing
        Setup.ResetShared()
        Assert.Equal("nb-NO", Setup.SharedCultureSpecificLanguage)
    End Sub
End Class

Public Class VatTests

    <Fact>
    Public Sub A_changed_rate_is_announced_and_the_article_prices_follow_it()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        ' Both VAT slots of the group point at the same 25 % rate.
        Dim high As New Vat With {.Name = "Høy", .Percentage = 25}
        high.Save()
        Dim group As New PostingGroup
        group.Vat1.ID = high.ID
        group.Vat2.ID = high.ID
        group.Save()
        Dim a As New Article
        a.PostingGroup.ID = group.ID
        a.SalesPrice = 125
        a.AlternativePrice2 = 80
        a.Save()

        Dim read As New Article With {.ID = a.ID}
        ' SalesPrice 125 is stored as net 100; AlternativePrice2 80 is taken as net, giving 80 ×
        ' 1.25 = 100 with VAT.
        Assert.Equal(100D, read.NetPrice)
        Assert.Equal(125D, read.SalesPrice)
        Assert.Equal(100D, read.AlternativePrice2WithVat)

        Dim vats As New SmartList(Of Vat)(True)
        Dim changes As New List(Of Decimal)
        ' The handler gets the old and the new rate, so once the change is saved the list holds 25
        ' and then 15.
        AddHandler vats(0).PercentageChanged, Sub(v, oldP, newP) changes.AddRange({oldP, newP})
        vats(0).Percentage = 15
        vats.AcceptChanges()
        Assert.Equal({25D, 15D}, changes)
        ' The net price 100 is kept and the sales price follows the new rate: 100 × 1.15 = 115.
        Assert.Equal(115D, (New Article With {.ID = a.ID}).SalesPrice)
    End Sub
End Class
