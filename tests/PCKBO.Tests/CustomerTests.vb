Imports PELLANOR

Public Class CustomerTests

    <Fact>
    Public Sub Phone_numbers_become_E164_and_only_mobile_numbers_are_valid_for_SMS()
        ' Eight digits with no prefix get the default country 47; a number with its own + or 00
        ' prefix keeps its country.
        Assert.Equal("+4791234567", SMS.MakeE164Number("912 34 567", 8, "47"))
        Assert.Equal("+46701234567", SMS.MakeE164Number("+46 70 123 45 67", 8, "47"))
        Assert.Equal("+46701234567", SMS.MakeE164Number("0046 70 123 45 67", 8, "47"))
        ' With "+46" and a national length of 9, the leading 0 of 070 is dropped, giving +46
        ' followed by 701234567.
        Assert.Equal("+46701234567", SMS.MakeE164Number("070-123 45 67", 9, "+46"))
        ' Empty input gives an empty string, not a bare country code.
        Assert.Equal(String.Empty, SMS.MakeE164Number("", 8, "47"))

        Assert.True(SMS.MobileNo.IsValid("912 34 567"))
        Assert.True(SMS.MobileNo.IsValid("+47 412 34 567"))
        Assert.True(SMS.MobileNo.IsValid("+46 70 123 45 67"))
        ' Fasttelefon (22...) og for korte nummer får ikke SMS.
        Assert.False(SMS.MobileNo.IsValid("22 33 44 55"))
        Assert.False(SMS.MobileNo.IsValid("1234"))
        Assert.False(SMS.MobileNo.IsValid(Nothing))
    End Sub

    <Fact>
    Public Sub Customer_numbers_are_given_found_and_refused_by_the_rules()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        ' Nummerserien for kunder begynner på 1000.
        Dim ui As New SetupUI With {.CustomerNoStart = 1000, .CustomerNoEnd = 1999}
        ui.Save()
        Dim group As New CustomerGroup With {.Name = "Storkunder"}
        group.Save()

        Dim ola As New Customer With {.Name = "Ola Nordmann"}
        ' Without a number and without AutoNewNo the customer is invalid, and Error names the
        ' customer number.
        Assert.False(ola.IsValid)
        Assert.Contains("kundenummer", ola.Error)
        ola.AutoNewNo = True
        Assert.True(ola.IsValid)
        ola.CustomerGroup.ID = group.ID
        ola.Birthdate = New Date(1980, 5, 17)
        ola.Save()
        Dim kari As New Customer With {.Name = "Kari Nordmann", .AutoNewNo = True, .Telephone = "91234567"}
        kari.Save()
        Assert.Equal({1000, 1001}, {ola.CustomerNo, kari.CustomerNo})

        ' Et kundenummer som finnes henter kunden, med koblingene.
        Dim found As New Customer
        found.CustomerNo = 1000
        ' Setting CustomerNo on a new object loads the existing customer, so it comes back
        ' unchanged, with its group and birthdate.
        Assert.Equal(ola.ID, found.ID)
        Assert.Equal("Storkunder", found.CustomerGroup.Name)
        Assert.Equal(New Date(1980, 5, 17), found.Birthdate.Value)
        Assert.False(found.IsChanged)
        ' Et nytt nummer på en kunde der nye er nektet, er en feil.
        found.SetDenyCreate(True)
        ' Once new customers are denied, setting a number that is not found throws
        ' WarningException.
        Assert.Throws(Of ComponentModel.WarningException)(Sub() found.CustomerNo = 99)

        ' Samme telefonnummer hos en annen kunde, i hvilket som helst av telefonfeltene.
        Assert.Equal(1001, Customer.CheckDuplicateField(4, "91234567", ola.ID))
        Assert.Equal(0, Customer.CheckDuplicateField(3, "91234567", kari.ID))
    End Sub
End Class
