Imports PCKBO

''' <summary>
''' Skjemaene programinnstillingene åpner: integrerte enheter, purreoppsett, kjønn på kunder fra
''' SSBs navnelister (stubs/Ssb), factoring og import av ordre.
''' </summary>
Public Class SetupFormsTests

    ''' <summary>Velger fanene knappen ligger på og klikker den, som brukeren.</summary>
    Private Shared Sub ClickOnTab(ByVal f As Form, ByVal name As String)
        ' Find looks up the button by name. The loop then walks up its parents and inserts each
        ' TabPage at the front, so the outermost page comes first. For example, a button on page B
        ' inside page A gives [A, B].
        Dim b = Find(Of Button)(f, name)
        Dim pages As New List(Of TabPage)
        Dim p = b.Parent
        While p IsNot Nothing
            If TypeOf p Is TabPage Then pages.Insert(0, CType(p, TabPage))
            p = p.Parent
        End While
        ' Pages are selected from the outside in, with a pump after each, so every inner
        ' TabControl is already showing when its page is chosen.
        For Each page In pages
            CType(page.Parent, TabControl).SelectedTab = page
            Pump()
        Next
        ' Button.PerformClick raises Click only when the button can be selected, and a button on a
        ' hidden page cannot be. That is why the tabs are selected before this call.
        b.PerformClick()
    End Sub

    ''' <summary>En ny database med en vare "100" til 100 kr + 25 % mva.</summary>
    Private Shared Sub NewDatabaseWithArticle()
        NewDatabase()
        ' The VAT rate is saved first so it has an ID for the posting group. The article then
        ' takes the posting group's ID, so these three saves must run in this order.
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        ' A net price of 100 with the 25 % rate above gives 125 kr including VAT.
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare", .NetPrice = 100}
        a.PostingGroup.ID = pg.ID
        a.Save()
    End Sub

    ''' <summary>
    ''' OK tatt med Enter mens feltet ennå har fokus: verdien i feltet lagres også.
    ''' </summary>
    <Fact>
    Public Sub OK_with_Enter_keeps_the_value_in_the_focused_field()
        NewDatabase()
        Using f As New GaldeRel.IntegratedUnitsForm
            f.Show()
            ' The field has focus while its text changes, and OK is clicked without leaving it. If
            ' the form only took the value when the field lost focus, the value would be lost and
            ' the test would fail.
            Dim t = Find(Of TextBox)(f, "TextBox1")
            t.Focus()
            t.Text = "10.0.0.7"
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        ' The reminder setup form gets the same check, on its own text box.
        Using f As New GaldeRel.SetupRemindersForm
            f.Show()
            Dim t = Find(Of TextBox)(f, "TextBox2")
            t.Focus()
            t.Text = "Inkassovarsel"
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        ' Both values are read through new objects after the forms are disposed, so they must have
        ' been stored, not only held by the form.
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
        ' All three customers are saved without a gender. The first has a first name from the
        ' girls' list and the second one from the boys' list. The third begins with a word on
        ' neither list, so it must stay Unknown.
        For Each n In {"Kari Nordmann", "Ola Hansen", "Ukjent Firma AS"}
            ' AutoNewNo lets Save give each customer a number.
            Call New Customer With {.Name = n, .AutoNewNo = True}.Save()
        Next
        ' The name tables come from a local server on a free port, and the Using stops it after
        ' the form is closed.
        Using ssb As New Ssb.Server(FreePort())
            ssb.Start()
            ' The program's settings class is found by name in its assembly. Its shared Default
            ' instance is read with GetValue(Nothing), and the string indexer then points
            ' SsbTableUrl at the local server.
            Dim settings = CType(GetType(GaldeRel.SetupForm).Assembly.GetType("GaldeRel.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
            settings("SsbTableUrl") = ssb.Url
            Using f As New GaldeRel.SetupForm
                f.Show()
                Pump()
                Dim listed = False
                ' The handler runs when the data grid form opens. It records that the list was
                ' shown and closes the form, so the button click can return.
                WhenShown(Of GARSATOR.GenericDataGridForm)(Sub(d)
                                                               listed = True
                                                               d.Close()
                                                           End Sub)
                ' Message boxes are closed as soon as they appear, but only while the click runs.
                ' Disposing the watcher ends the matching before the asserts.
                Using failed = WhenShown(Of Form)(Sub(m) m.Close(), Function(m) m.GetType.Name = "MessageBoxForm")
                    ClickOnTab(f, "Button80")
                End Using
                Assert.True(listed)
            End Using
        End Using
        ' The customers are read back into a map from name to gender. A duplicate customer name
        ' would make ToDictionary throw.
        Dim genders = New PELLANOR.SmartList(Of Customer)(True).ToDictionary(Function(c) c.Name, Function(c) c.Gender)
        Assert.Equal(Gender.Female, genders("Kari Nordmann"))
        Assert.Equal(Gender.Male, genders("Ola Hansen"))
        Assert.Equal(Gender.Unknown, genders("Ukjent Firma AS"))
    End Sub

    ''' <summary>
    ''' "Importer ordre" leser ordrefilen kassen tar imot og lagrer ordren som kredittordre.
    ''' </summary>
    <Fact>
    Public Sub An_order_is_imported_from_a_file()
        NewDatabaseWithArticle()
        Dim c As New Customer With {.Name = "Kari Kunde", .AutoNewNo = True}
        c.Save()
        ' A GUID in the file name keeps separate runs from sharing one order file.
        Dim file = IO.Path.Combine(IO.Path.GetTempPath, "ordre-" & Guid.NewGuid.ToString("N") & ".xml")
        ' The order names the customer just saved by its number and carries PO-77 under OurRef. It
        ' has one line for article 100 with count 3 and an info text. The asserts below expect
        ' OurRef to end up in the order's YourRef.
        IO.File.WriteAllText(file, "<PurchaseOrders><Order><Customer><CustomerNo>" & c.CustomerNo & "</CustomerNo></Customer>" &
                             "<OurRef>PO-77</OurRef><Reference>Kari</Reference><OrderLines>" &
                             "<OrderLine><ArticleNo>100</ArticleNo><Description>Vare</Description><Count>3</Count><Info>Hentes</Info></OrderLine>" &
                             "</OrderLines></Order></PurchaseOrders>")
        Dim messages As New List(Of String)
        Using f As New GaldeRel.SetupForm
            f.Show()
            Pump()
            ' The handler runs when the import form opens. It fills in the file path and arms the
            ' message box answer. It then clicks import and closes the form, so the click on
            ' Button79 can return.
            WhenShown(Of GaldeRel.ImportOrderForm)(Sub(d)
                                                      Find(Of TextBox)(d, "TextBox1").Text = file
                                                      AnswerMessageBox(messages)
                                                      Find(Of Button)(d, "Button3").PerformClick()
                                                      d.Close()
                                                  End Sub)
            ClickOnTab(f, "Button79")
        End Using
        ' Exactly one message box must appear, with the import heading as its text. Any other box
        ' would make this list longer.
        Assert.Equal({"Importer ordre"}, messages)
        ' Single fails unless the import created exactly one order with OrderType 2.
        Dim o = New PELLANOR.SmartList(Of Order)("OrderType=2").Cast(Of Order).Single
        Assert.Equal(c.ID, o.Customer.ID)
        Assert.Equal("PO-77", o.YourRef)
        Dim l = o.OrderLines.Cast(Of OrderLine).Single
        Assert.Equal("100", l.ArticleNo)
        Assert.Equal(3D, l.Count)
        Assert.Equal("Hentes", l.Info)
    End Sub

    ''' <summary>
    ''' Med purreformat e-post sender fakturajournalens valg for elektroniske purringer purrebrevet
    ''' til kundens e-post for purring, og fakturaen får purrenummeret.
    ''' </summary>
    <Fact>
    Public Sub The_invoice_journal_sends_the_reminders_by_email()
        NewDatabaseWithArticle()
        ' Reminders are set to go by e-mail, and there is a single reminder level with 14 days.
        Call New Setup With {.ReminderFormat = Reminders.ElectronicReminders.ReminderFormat.Email, .DefaultEmail = "butikk@example.no"}.Save()
        Call New Reminder With {.Name = "Betalingsvarsel 1", .Days = 14}.Save()
        Dim c As New Customer With {.Name = "Kari Kunde", .AutoNewNo = True, .ReminderEmail = "kari@example.no"}
        c.Save()
        Dim o As New Order
        o.Customer.ID = c.ID
        o.SetOrderType(OrderType.OrderTemplate)
        o.AddOrderLine("100", 2)
        ' The invoice date is 20 days back and the due date 6 days back, so the invoice is overdue
        ' when the journal runs.
        o.InvoiceDate = Now.Date.AddDays(-20)
        o.DueDate = Now.Date.AddDays(-6)
        o.SetInvoiceNo(1001)
        o.Save()
        ' Each message the tracking server receives is written into this new folder as an .eml
        ' file.
        Dim drop = IO.Path.Combine(IO.Path.GetTempPath, "purring-" & Guid.NewGuid.ToString("N"))
        Dim prefix = "http://127.0.0.1:" & FreePort() & "/webservices/"
        Dim messages As New List(Of String)
        ' The encryption key is passed to the tracking server as it stands.
        Using mail As New EmailService.EmailTrackingServer(prefix, drop, "YOUR_ENCRYPTION_KEY")
            mail.Start()
            ' The mail library's settings are reached through reflection, the same way as the
            ' program's settings in the gender test. They are pointed at the local tracking
            ' endpoint.
            Dim settings = CType(GetType(PELLANOR.Email).Assembly.GetType("PELLANOR.Settings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
            settings("PELLANOR_no_galderel_webservices_EmailTracking") = prefix & "emailtracking.asmx"
            Using f As New GaldeRel.CopyJournalForm
                f.Show()
                Pump()
                ' Only CheckBox7 is left checked before Button2 runs the journal.
                Find(Of CheckBox)(f, "CheckBox6").Checked = False
                Find(Of CheckBox)(f, "CheckBox7").Checked = True
                ' Message boxes from the run are answered and their texts collected, so the click
                ' can return.
                AnswerMessageBox(messages)
                Find(Of Button)(f, "Button2").PerformClick()
            End Using
        End Using
        ' Single fails unless exactly one message was written. That message must contain the
        ' customer's reminder address and the reminder level's name.
        Dim eml = IO.File.ReadAllText(IO.Directory.GetFiles(drop, "*.eml").Single)
        Assert.Contains("kari@example.no", eml)
        Assert.Contains("Betalingsvarsel 1", eml)
        ' LastReminder 1 shows the invoice was given the first reminder number.
        Assert.Equal(1, CInt(Scalar("select LastReminder from Invoices where InvoiceNo=1001")))
    End Sub
End Class
