Imports Phonebook

''' <summary>
''' Oppslag i telefonkatalogen (SearchPhonebookDataForm mot stand-in i stubs/Phonebook) og
''' ventedialogen for kasseskuffen (WaitForEventForm).
''' </summary>
Public Class PhonebookTests

    ''' <summary>Proxyenes adresser er GaldeRels innstillinger (My.Settings er Friend).</summary>
    Private Shared Sub PointSettingsAt(s As Server)
        ' The Default settings instance is fetched through reflection from the GaldeRel assembly.
        ' The two web service URLs are overwritten for the rest of the process.
        Dim settings = CType(GetType(GaldeRel.SearchPhonebookData).Assembly.GetType("GaldeRel.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        settings("GaldeRel_no_telefonkatalogen_bedrift_Telefonkatalogen") = s.TelefonkatalogenUrl
        settings("GaldeRel_no_telefonkatalogen_regnskap_TkbCompanyDataService") = s.CompanyDataUrl
    End Sub

    <Fact>
    Public Sub The_phone_book_finds_a_person_by_name_and_keeps_what_it_does_not_know()
        Using s As New Server(FreePort())
            s.Start()
            PointSettingsAt(s)
            ' The initial data carries a fax and a second phone, so the test can check that values
            ' the lookup does not return are kept.
            Dim data As New GaldeRel.SearchPhonebookData("Kari", "", "", "", "", "", "", "", "22 00 00 00", "", "", Nothing, "99887766")
            Using f As New GaldeRel.SearchPhonebookDataForm(data, "Kari Nordmann")
                f.Show()
                Dim list = Find(Of ListView)(f, "ListView1")
                ' The search result arrives asynchronously, so messages are pumped until the list
                ' has an item.
                PumpUntil(Function() list.Items.Count > 0)
                Assert.Equal(1, list.Items.Count)
                Find(Of Button)(f, "OK_Button").PerformClick()
                Assert.Equal(DialogResult.OK, f.DialogResult)
                Assert.Equal("Kari Nordmann", f.ReturnData.Name)
                Assert.Equal("Bakkeveien 7B", f.ReturnData.VisitingAddress)
                ' Uten postboks er besøksadressen også postadressen.
                Assert.Equal({"Bakkeveien 7B", "0465", "Oslo"}, {f.ReturnData.MailingAddress, f.ReturnData.MailingZip, f.ReturnData.MailingCity})
                ' The directory supplies the phone number and the birth date.
                Assert.Equal("91234567", f.ReturnData.Phone)
                Assert.Equal(New Date(1980, 5, 17), f.ReturnData.Birthdate.GetValueOrDefault)
                ' Det katalogen ikke har, beholdes.
                Assert.Equal("22 00 00 00", f.ReturnData.Fax)
                Assert.Equal("99887766", f.ReturnData.Phone2)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub A_company_gets_its_post_office_box_and_the_fax_from_the_company_register()
        Using s As New Server(FreePort())
            s.Start()
            PointSettingsAt(s)
            ' The search text "AS" matches two companies.
            Using f As New GaldeRel.SearchPhonebookDataForm(New GaldeRel.SearchPhonebookData("", "", "", "", "", "", "", "", "", "", ""), "AS")
                f.Show()
                Dim list = Find(Of ListView)(f, "ListView1")
                Dim ok = Find(Of Button)(f, "OK_Button")
                PumpUntil(Function() list.Items.Count > 0)
                ' Flere treff: brukeren må velge selv.
                Assert.Equal(2, list.Items.Count)
                ' OK stays disabled while more than one hit is listed.
                Assert.False(ok.Enabled)
                ' A narrower search leaves one hit, and OK then accepts it.
                Find(Of TextBox)(f, "TextBox1").Text = "fjordkaffe bergen"
                Find(Of Button)(f, "SearchButton").PerformClick()
                Assert.Equal(1, list.Items.Count)
                ok.PerformClick()
                Assert.Equal(DialogResult.OK, f.DialogResult)
                Assert.Equal("Fjordkaffe AS", f.ReturnData.Name)
                ' For the company, the mailing address is the post office box and the visiting
                ' address is the street address.
                Assert.Equal({"Postboks 344 Sentrum", "5804", "Bergen"}, {f.ReturnData.MailingAddress, f.ReturnData.MailingZip, f.ReturnData.MailingCity})
                Assert.Equal({"Strandgaten 12", "5013", "Bergen"}, {f.ReturnData.VisitingAddress, f.ReturnData.VisitingZip, f.ReturnData.VisitingCity})
                Assert.Equal("987654321", f.ReturnData.CompanyNo)
                ' The fax comes from the company register even though the initial data had none.
                Assert.Equal("55301021", f.ReturnData.Fax)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub WaitForEventForm_stays_open_until_the_awaited_event_has_come()
        Dim drawerClosed As New Threading.ManualResetEventSlim
        Dim openWhileWaiting As Boolean
        ' The form runs the action that blocks on the event and stays open while it waits.
        Using f As New GaldeRel.WaitForEventForm("Kasseskuff er åpen", Sub() drawerClosed.Wait())
            ' After 300 ms the timer stops, records whether the form is still visible, and
            ' releases the wait. ShowDialog returns only once the form has closed.
            Dim t As New Timer With {.Interval = 300}
            AddHandler t.Tick, Sub()
                                   t.Stop()
                                   openWhileWaiting = f.Visible
                                   drawerClosed.Set()
                               End Sub
            t.Start()
            f.ShowDialog()
            t.Dispose()
        End Using
        Assert.True(openWhileWaiting)
    End Sub
End Class
