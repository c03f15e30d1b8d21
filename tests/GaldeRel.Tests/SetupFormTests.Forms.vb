Imports PCKBO

''' <summary>
''' Skjemaene programinnstillingene åpner: integrerte enheter, purreoppsett, kjønn på kunder fra
''' SSBs navnelister (stubs/Ssb), factoring og import av ordre.
''' </summary>
Public Class SetupFormsTests

    ''' <summary>
    ''' OK tatt med Enter mens feltet ennå har fokus: verdien i feltet lagres også.
    ''' </summary>
    <Fact>
    Public Sub OK_with_Enter_keeps_the_value_in_the_focused_field()
        NewDatabase()
        Using f As New GaldeRel.IntegratedUnitsForm
            f.Show()
            Dim t = Find(Of TextBox)(f, "TextBox1")
            t.Focus()
            t.Text = "10.0.0.7"
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        Using f As New GaldeRel.SetupRemindersForm
            f.Show()
            Dim t = Find(Of TextBox)(f, "TextBox2")
            t.Focus()
            t.Text = "Inkassovarsel"
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        Dim v As New Vensafe
        v.Fetch()
        Assert.Equal("10.0.0.7", v.ServerAddress)
        Assert.Equal("Inkassovarsel", New SetupReminders().NoticeName)
    End Sub

    ''' <summary>
    ''' "Sett kjønn på kunder" henter jente- og guttenavnene fra stand-in for SSB og setter kjønn på
    ''' kundene uten kjønn etter fornavnet.
    ''' </summary>
    <Fact>
    Public Sub Gender_is_set_from_the_lists_of_names()
        NewDatabase()
        For Each n In {"Kari Nordmann", "Ola Hansen", "Ukjent Firma AS"}
            Call New Customer With {.Name = n, .AutoNewNo = True}.Save()
        Next
        Using ssb As New Ssb.Server(FreePort())
            ssb.Start()
            Dim settings = CType(GetType(GaldeRel.SetupForm).Assembly.GetType("GaldeRel.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
            settings("SsbTableUrl") = ssb.Url
            Using f As New GaldeRel.SetupForm
                f.Show()
                Pump()
                Dim listed = False
                WhenShown(Of GARSATOR.GenericDataGridForm)(Sub(d)
                                                               listed = True
                                                               d.Close()
                                                           End Sub)
                Dim b = Find(Of Button)(f, "Button80")
                Dim page = CType(b.Parent, TabPage)
                CType(page.Parent, TabControl).SelectedTab = page
                Pump()
                Using failed = WhenShown(Of Form)(Sub(m) m.Close(), Function(m) m.GetType.Name = "MessageBoxForm")
                    b.PerformClick()
                End Using
                Assert.True(listed)
            End Using
        End Using
        Dim genders = New PELLANOR.SmartList(Of Customer)(True).ToDictionary(Function(c) c.Name, Function(c) c.Gender)
        Assert.Equal(Gender.Female, genders("Kari Nordmann"))
        Assert.Equal(Gender.Male, genders("Ola Hansen"))
        Assert.Equal(Gender.Unknown, genders("Ukjent Firma AS"))
    End Sub
End Class
