Imports PELLANOR
Imports PCKBO
Imports Phonebook

''' <summary>
''' Kundekortet (CustomerForm) med oppslag i telefonkatalogen (stand-in i stubs/Phonebook), og
''' kundelisten (CustomersForm), i en ny database på SQL Server-stand-in.
''' </summary>
Public Class CustomerFormTests

    ''' <summary>Kontroll i et skjema uten designer (WithEvents-feltet har ikke Name).</summary>
    Private Shared Function Member(Of T)(f As Object, name As String) As T
        ' Visual Basic exposes a WithEvents field as a property with a hidden backing field, so
        ' the control is read through that non-public property by name; an unknown name makes
        ' GetProperty return Nothing and the call fail with a NullReferenceException.
        Return CType(f.GetType.GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), T)
    End Function

    Private Shared Function GaldeRelSettings() As Configuration.ApplicationSettingsBase
        ' My.Settings is not public outside its assembly, so the settings object is reached by
        ' reflection through the shared Default property of GaldeRel's settings class; tests write
        ' service URLs into it to point the forms at local servers.
        Return CType(GetType(GaldeRel.SearchPhonebookData).Assembly.GetType("GaldeRel.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
    End Function

    Private Shared Sub Execute(sql As String, ParamArray values As Object())
        Using dbc As New SqlClient.SqlConnection(Database.CurrentDatabase)
            Using cmd As New SqlClient.SqlCommand(sql, dbc)
                For i = 0 To values.Length - 1
                    ' Values are bound in order as @p0, @p1 and so on, matching the placeholders
                    ' in the SQL text.
                    cmd.Parameters.AddWithValue("p" & i, values(i))
                Next
                dbc.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Velger kunden i neste SmartSearch og trykker OK.</summary>
    Private Shared Sub PickInSmartSearch(c As Customer)
        ' Only registers a handler for the next search dialog; the caller must then click the
        ' button that opens it.
        WhenShown(Of GARSATOR.SmartSearch(Of Customer))(
            Sub(ss)
                Dim grid = Find(Of DataGridView)(ss, "DataGridView1")
                ' The dialog may show before the customer's row is in the grid, so messages are
                ' pumped until a row bound to that customer ID exists.
                PumpUntil(Function() grid.Rows.Cast(Of DataGridViewRow).Any(Function(r) CType(r.DataBoundItem, Customer).ID = c.ID))
                Dim row = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.DataBoundItem, Customer).ID = c.ID)
                ' DataGridView throws if CurrentCell is set to a cell in a hidden column, so the
                ' first visible cell of the row is used.
                grid.CurrentCell = row.Cells.Cast(Of DataGridViewCell).First(Function(x) x.Visible)
                row.Selected = True
                Find(Of Button)(ss, "OK_Button").PerformClick()
            End Sub)
    End Sub

    ''' <summary>Viser fanen knappen ligger på og trykker den.</summary>
    Private Shared Sub Click(f As Form, name As String)
        Dim b = Find(Of Button)(f, name)
        Dim p As Control = b.Parent
        ' Every TabPage between the button and the form becomes the selected tab of its
        ' TabControl, so buttons inside nested tabs are brought forward too.
        Do Until p Is Nothing
            If TypeOf p Is TabPage Then CType(p.Parent, TabControl).SelectedTab = CType(p, TabPage)
            p = p.Parent
        Loop
        b.PerformClick()
    End Sub

    <Fact>
    Public Sub A_customer_is_made_from_the_phone_book_saved_and_found_in_the_customer_list()
        NewDatabase()
        Using s As New Server(FreePort())
            s.Start()
            ' The same settings object that GaldeRelSettings returns; both phone book service URLs
            ' are pointed at the local server.
            Dim settings = CType(GetType(GaldeRel.SearchPhonebookData).Assembly.GetType("GaldeRel.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
            settings("GaldeRel_no_telefonkatalogen_bedrift_Telefonkatalogen") = s.TelefonkatalogenUrl
            settings("GaldeRel_no_telefonkatalogen_regnskap_TkbCompanyDataService") = s.CompanyDataUrl

            Using f As New GaldeRel.CustomerForm
                f.Show()
                Find(Of CheckBox)(f, "CheckBox2").Checked = True
                Find(Of TextBox)(f, "TextBox2").Text = "Kari Nordmann"
                Find(Of TextBox)(f, "TextBox2").Select()
                ' The lookup dialog is answered when it appears: OK is pressed as soon as its list
                ' has at least one item.
                WhenShown(Of GaldeRel.SearchPhonebookDataForm)(
                    Sub(p)
                        Dim list = Find(Of ListView)(p, "ListView1")
                        PumpUntil(Function() list.Items.Count > 0)
                        Find(Of Button)(p, "OK_Button").PerformClick()
                    End Sub)
                ' Button7 opens the lookup; the chosen entry's address and city must be copied
                ' onto the customer.
                Find(Of Button)(f, "Button7").PerformClick()
                Assert.Equal("Bakkeveien 7B", f.Customer.MailingAddress)
                Assert.Equal("Oslo", f.Customer.MailingCity)
                ' Button2 saves, and both the database ID and the customer number must have been
                ' assigned.
                Find(Of Button)(f, "Button2").PerformClick()
                Assert.True(f.Customer.ID > 0)
                Assert.True(f.Customer.CustomerNo > 0)
            End Using
        End Using

        Using f As New GaldeRel.CustomersForm
            f.Show()
            ' Button6 loads the customer list; the saved customer must appear exactly once, with
            ' the postal code from the lookup.
            Find(Of Button)(f, "Button6").PerformClick()
            Dim grid = Find(Of DataGridView)(f, "DataGridView1")
            ' Rows without a bound customer are skipped before Single, which also fails on
            ' duplicates.
            Dim found = grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, Customer)).Single(Function(c) c IsNot Nothing AndAlso c.Name = "Kari Nordmann")
            Assert.Equal("0465", found.MailingZip)
        End Using
    End Sub

    <Fact>
    Public Sub CompanyInfoForm_shows_the_register_data_and_accounts_of_an_organisation_number()
        Using s As New CompanyLookup.LookupServer(FreePort())
            s.Start()
            ' No database is needed here; only the lookup URL is pointed at the local lookup
            ' server.
            GaldeRelSettings()("GaldeRel_no_galderel_lookup_LookupCustomerInfo") = s.Url
            Using f As New GaldeRel.CompanyInfoForm("987 654 321")
                f.Show()
                Assert.Equal("Fjordkaffe AS (Bergen Kaffebrenneri AS)", Find(Of TextBox)(f, "TextBox2").Text)
                Assert.Equal("Registrert i mva registeret", Find(Of Label)(f, "Label12").Text)
                Dim tabs = Find(Of TabControl)(f, "TabControl1")
                ' There is one tab per accounts year, newest first, and the first tab's grid has a
                ' row of account name and amount for sales income.
                Assert.Equal({"2023", "2022"}, tabs.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
                Dim rows = tabs.TabPages(0).Controls.OfType(Of DataGridView).Single.Rows.Cast(Of DataGridViewRow)
                Assert.Equal(12400000D, rows.Single(Function(r) CStr(r.Cells(0).Value) = "Salgsinnteker").Cells(1).Value)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub An_empty_name_is_marked_and_the_customer_is_not_valid()
        NewDatabase()
        Using f As New GaldeRel.CustomerForm
            f.Show()
            Find(Of TextBox)(f, "TextBox2").Text = "Ola"
            ' Entering a name and then clearing it makes a real change to empty text instead of
            ' leaving the box untouched.
            Find(Of TextBox)(f, "TextBox2").Text = String.Empty
            Find(Of TextBox)(f, "TextBox1").Select()
            ' Moving focus to another box lets validation of the name run, and DoEvents processes
            ' the focus messages before the checks.
            Application.DoEvents()
            Assert.False(f.Customer.IsValid)
            ' The ErrorProvider is read from _ErrorProvider1, the backing field of its WithEvents
            ' property; a non-empty error text on the name box means it is marked.
            Dim ep = CType(GetType(GaldeRel.CustomerForm).GetField("_ErrorProvider1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ErrorProvider)
            Assert.NotEqual(String.Empty, ep.GetError(Find(Of TextBox)(f, "TextBox2")))
        End Using
    End Sub

    <Fact>
    Public Sub An_SMS_is_sent_to_the_numbers_and_the_status_of_the_batch_is_shown()
        NewDatabase()
        ' The licence number saved in setup is what the sent SMS batch must carry.
        Dim setup As New Setup With {.LicenceNo = "1001", .SMSPassword = "sms-passord"}
        setup.Save()
        Setup.ResetShared()
        Using sms As New SmsService.SmsServer(FreePort())
            sms.Start()
            ' The SMS service URL in PCKBO's settings is pointed at the local SMS server.
            PCKBO.Settings.Default("SmsServiceUrl") = sms.Url
            Dim receivers As List(Of String) = Nothing
            ' One number without a country code and one with, both written with spaces.
            Using f As New GaldeRel.SendSMSForm(New List(Of String) From {"912 34 567", "+46 70 123 45 67"})
                f.Show()
                Member(Of TextBox)(f, "TextBox2").Text = "Velkommen til salg!"
                WhenShown(Of GaldeRel.SendSMSResultForm)(
                    Sub(r)
                        ' Each row is copied as number and status before the result dialog is
                        ' closed, so the checks can run after the forms are gone.
                        receivers = Find(Of DataGridView)(r, "DataGridView1").Rows.Cast(Of DataGridViewRow).Select(Function(x) CStr(x.Cells(0).Value) & " " & CStr(x.Cells(1).Value)).ToList
                        r.Close()
                    End Sub)
                Member(Of Button)(f, "Button1").PerformClick()
                ' A successful send closes the form with OK.
                Assert.Equal(DialogResult.OK, f.DialogResult)
            End Using
            ' Spaces are removed and the number without a code gets the +47 prefix; both are
            ' reported delivered.
            Assert.Equal({"+4791234567 Levert", "+46701234567 Levert"}, receivers)
            Assert.Equal("1001", sms.Batches.Single.LicenceNo)
        End Using
    End Sub

    <Fact>
    Public Sub GdprForm_anonymises_an_old_customer_with_orders_and_refuses_one_with_recent_receipts()
        NewDatabase()
        Dim old As New Customer With {.Name = "Per Gammel", .AutoNewNo = True, .MailingAddress = "Gamleveien 1", .MailingZip = "5003",
                                      .MailingCity = "Bergen", .Telephone = "91234567", .Email = "per@example.no"}
        old.Save()
        Dim recent As New Customer With {.Name = "Nina Ny", .AutoNewNo = True}
        recent.Save()
        ' Orders are inserted directly with invoice dates six years and two months back, so only
        ' the first customer has no recent receipts.
        Execute("insert into Orders (CustomerID, OrderType, InvoiceNo, InvoiceDate) values (@p0, 1, 1, @p1)", old.ID, Date.Now.AddYears(-6))
        Execute("insert into Orders (CustomerID, OrderType, InvoiceNo, InvoiceDate) values (@p0, 1, 2, @p1)", recent.ID, Date.Now.AddMonths(-2))

        Using f As New GaldeRel.GdprForm
            ' WebView2 har ingen motor under Mono (maling kaller user32); skjult som når navigeringen feiler.
            Find(Of Control)(f, "WebView21").Hide()
            f.Show()
            Dim shown As New List(Of String)
            ' The customer is picked in the search dialog that Button2 opens; the first message is
            ' answered Yes to anonymise instead of delete, the second OK.
            PickInSmartSearch(old)
            AnswerMessageBoxes(shown, DialogResult.Yes, DialogResult.OK)
            Find(Of Button)(f, "Button2").PerformClick()
            Assert.Equal({"Kan ikke slettes. Anonymisere?", "Kunde anonymisert"}, shown)

            ' The recent customer may be neither deleted nor anonymised, so a single refusing
            ' message is the last one shown.
            PickInSmartSearch(recent)
            AnswerMessageBoxes(shown, DialogResult.OK)
            Find(Of Button)(f, "Button2").PerformClick()
            Assert.Equal("Kan ikke slettes", shown.Last)
        End Using

        Dim anonymised As New Customer(old.ID)
        ' Anonymising replaces the name, empties address, phone and email, keeps the postal code
        ' and locks the customer.
        Assert.Equal("GDPR slettet kunde med transer på", anonymised.Name)
        Assert.Equal(String.Empty, anonymised.MailingAddress & anonymised.Telephone & anonymised.Email)
        Assert.Equal("5003", anonymised.MailingZip)
        Assert.Equal(ActivePassivEnum.Locked, anonymised.Status)
        ' The refused customer is left unchanged.
        Assert.Equal("Nina Ny", New Customer(recent.ID).Name)
    End Sub

    <Fact>
    Public Sub The_address_changes_in_an_EA_file_from_Posten_update_the_customers()
        NewDatabase()
        Dim moved As New Customer With {.Name = "Kari Flytter", .AutoNewNo = True, .MailingAddress = "Gamleveien 1", .MailingZip = "5003", .MailingCity = "Bergen"}
        moved.Save()
        Dim unknown As New Customer With {.Name = "Ola Ukjent", .AutoNewNo = True, .MailingAddress = "Bakken 2", .MailingZip = "7011", .MailingCity = "Trondheim"}
        unknown.Save()
        Dim file = IO.Path.GetTempFileName
        ' Two header lines, then per customer: number, code, text, new address, postal code and
        ' city separated by semicolons; the second line has empty address fields.
        IO.File.WriteAllLines(file, {"Fra: Posten", String.Empty,
                                     moved.CustomerNo & ";1;Flyttet;Nyveien 5;0150;Oslo",
                                     unknown.CustomerNo & ";2;Ukjent på adressen;;;"})
        ' Only the moved customer is in the list given to the form, and that in-memory object must
        ' be updated as well as the database.
        Dim list As New SmartList(Of Customer)("CustomerNo=" & moved.CustomerNo)
        Using f As New GaldeRel.UpdateCustomersInfoForm(file, list)
            f.Show()
            Dim rows = Member(Of DataGridView)(f, "DataGridView1").Rows
            ' Both data lines of the file are shown, including the one for the customer not in the
            ' list.
            Assert.Equal(2, rows.Count)
            Dim shown As New List(Of String)
            AnswerMessageBoxes(shown, DialogResult.OK)
            Member(Of Button)(f, "Button1").PerformClick()
            Assert.Equal({"Oppdatert"}, shown)
        End Using
        IO.File.Delete(file)
        Assert.Equal("Nyveien 5", list(0).MailingAddress)
        Dim saved As New Customer(moved.ID)
        Assert.Equal("Nyveien 5 0150 Oslo", saved.MailingAddress & " " & saved.MailingZip & " " & saved.MailingCity)
        ' A line without a new address leaves that customer's address as it was.
        Assert.Equal("Bakken 2", New Customer(unknown.ID).MailingAddress)
    End Sub

    <Fact>
    Public Sub ValidGiftCardsForm_saves_a_number_series_and_refuses_one_that_ends_before_it_starts()
        NewDatabase()
        Using f As New GaldeRel.ValidGiftCardsForm
            f.Show()
            ' New series are added to the list the grid is bound to; Button1 saves.
            Dim list = CType(Find(Of DataGridView)(f, "DataGridViewRemap1").DataSource, SmartList(Of ValidGiftCard))
            Dim series = list.AddNew
            series.FromNo = 1000
            series.ToNo = 1999
            series.Description = "Trykte kort"
            Find(Of Button)(f, "Button1").PerformClick()
            Dim wrong = list.AddNew
            ' A series from 500 to 400 ends before it starts, so saving is refused with one
            ' message.
            wrong.FromNo = 500
            wrong.ToNo = 400
            Dim shown As New List(Of String)
            AnswerMessageBoxes(shown, DialogResult.OK)
            Find(Of Button)(f, "Button1").PerformClick()
            Assert.Equal({"Kan ikke lagre"}, shown)
        End Using
        ' Reading all series back shows that only the valid one was stored.
        Dim saved As New SmartList(Of ValidGiftCard)(True)
        Assert.Equal("1000-1999 Trykte kort", saved.Cast(Of ValidGiftCard).Select(Function(v) v.FromNo & "-" & v.ToNo & " " & v.Description).Single)
    End Sub

    <Fact>
    Public Sub CreditNotesForm_lists_an_open_credit_note_prints_a_copy_and_moves_it_to_the_central_service()
        NewDatabase()
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        ' One unit at 100 under a 25 % VAT rate, invoiced yesterday as a refund note.
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare", .NetPrice = 100}
        a.PostingGroup.ID = pg.ID
        a.Save()
        Dim c As New Customer With {.Name = "Kari Nordmann", .AutoNewNo = True}
        c.Save()
        Dim note As New Order
        note.Customer.ID = c.ID
        note.SetOrderType(OrderType.Normal)
        note.AddOrderLine("100", 1)
        note.RefundNote = True
        note.InvoiceDate = Date.Now.AddDays(-1)
        note.Save()
        ' Licence number and the centralised gift card article are set before the form opens.
        Dim setup As New Setup With {.LicenceNo = "1001", .CentralizedGiftCardId = a.ID}
        setup.Save()
        Setup.ResetShared()

        ' The server is disposed in Finally, so it stops even when an assertion fails.
        Dim central As New GiftCardService.GiftCardServer(FreePort())
        central.Start()
        PCKBO.Settings.Default("GiftCardServiceUrl") = central.Url
        Try
            Using f As New GaldeRel.CreditNotesForm
                Dim shown As New List(Of String)
                ' A message box appears when the form opens; it is answered before Show and waited
                ' for, so shown starts with one entry.
                AnswerMessageBoxes(shown, DialogResult.OK)
                f.Show()
                PumpUntil(Function() shown.Count = 1)
                Find(Of Button)(f, "Button1").PerformClick()
                Dim grid = Find(Of DataGridView)(f, "DataGridView1")
                Assert.Equal(note.ID, CType(grid.Rows.Cast(Of DataGridViewRow).Single.DataBoundItem, Order).ID)
                ' The total is 100 plus 25 % VAT = 125.
                Assert.Equal(125D.ToString("n"), Find(Of Label)(f, "Label3").Text)
                ' Printing a copy needs no dialog answer here; the job must still be PostScript.
                Dim job = PrintJob(Sub() Find(Of Button)(f, "Button2").PerformClick())
                Assert.StartsWith("%!PS", job)

                grid.Rows(0).Selected = True
                AnswerMessageBoxes(shown, DialogResult.Yes, DialogResult.OK)
                ' Button6 moves the selected note after a Yes; the central service then holds one
                ' note whose number is the note's ID and whose amount is 125.
                Find(Of Button)(f, "Button6").PerformClick()
                Assert.Equal("Flytting OK", shown.Last)
                Assert.Equal(note.ID & ":125", central.CreditNotes.Select(Function(n) n.No & ":" & n.Amount.ToString("0")).Single)
                ' En sentral tilgodelapp er ikke lenger åpen her.
                Find(Of Button)(f, "Button1").PerformClick()
                Assert.Equal(0, grid.Rows.Count)
            End Using
        Finally
            central.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub JoinCustomersForm_merges_two_duplicates_into_the_chosen_customer()
        NewDatabase()
        Dim keep As New Customer With {.Name = "Kari Nordmann", .AutoNewNo = True}
        keep.Save()
        Dim dup As New Customer With {.Name = "Kari Nordman", .AutoNewNo = True}
        dup.Save()
        ' An order for the duplicate, as both customer and invoiced customer, is inserted
        ' directly.
        Execute("insert into Orders (CustomerID, InvoicedCustomerID, OrderType) values (@p0, @p0, 1)", dup.ID)
        Using f As New GaldeRel.JoinCustomersForm
            f.Show()
            Dim grid = Find(Of DataGridView)(f, "DataGridViewRemap1")
            Dim list = CType(grid.DataSource, ComponentModel.BindingList(Of JoinCustomer))
            ' The duplicate is added first and the customer to keep second.
            list.AddNew.Customer.CustomerNo = dup.CustomerNo
            list.AddNew.Customer.CustomerNo = keep.CustomerNo
            ' Brukeren står på den første og så på kunden som skal beholdes.
            For Each r In {0, 1}
                grid.CurrentCell = grid.Rows(r).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
            Next
            Assert.True(Find(Of Button)(f, "Button1").Enabled)
            Dim shown As New List(Of String)
            AnswerMessageBoxes(shown, DialogResult.OK)
            Find(Of Button)(f, "Button1").PerformClick()
            ' After joining, the list on the form is emptied.
            Assert.Equal(0, list.Count)
        End Using
        Using dbc As New SqlClient.SqlConnection(Database.CurrentDatabase), cmd As New SqlClient.SqlCommand("select count(*) from Orders where CustomerID=@p0; ", dbc)
            cmd.Parameters.AddWithValue("p0", keep.ID)
            dbc.Open()
            ' The inserted order now belongs to the kept customer, and the duplicate can no longer
            ' be fetched.
            Assert.Equal(1, CInt(cmd.ExecuteScalar))
        End Using
        Dim gone As New Customer
        Assert.False(gone.Fetch("CustomerID=" & dup.ID))
    End Sub

    <Fact>
    Public Sub CustomerLedgersForm_shows_the_invoice_and_the_payment_on_it()
        NewDatabase()
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare", .NetPrice = 100}
        a.PostingGroup.ID = pg.ID
        a.Save()
        Dim c As New Customer With {.Name = "Kari Kunde", .AutoNewNo = True}
        c.Save()
        Dim o As New Order
        o.Customer.ID = c.ID
        ' A template order with invoice number 1001: 2 × 100 plus 25 % VAT = 250, invoiced a week
        ' ago and due in a week.
        o.SetOrderType(OrderType.OrderTemplate)
        o.AddOrderLine("100", 2)
        o.InvoiceDate = Now.Date.AddDays(-7)
        o.DueDate = Now.Date.AddDays(7)
        o.SetInvoiceNo(1001)
        o.Save()
        GaldeRel.PrintRemindersForm.CheckFirstTime()
        GaldeRel.PrintRemindersForm.MakeInvoices()
        Dim i As New Invoice
        ' Invoice 1001 must exist after the two calls above.
        Assert.True(i.Fetch("InvoiceNo=1001"))
        ' A payment of 100 against 250 leaves 150 unpaid.
        Dim p As New InvoicePayment(i) With {.Amount = 100, .DateTime = Now}
        i.Payments.Add(p)
        i.Save()

        Using f As New GaldeRel.CustomerLedgersForm(c.ID)
            f.Show()
            ' Pending messages are processed before the grid is read.
            Application.DoEvents()
            Dim open = Find(Of DataGridView)(f, "DataGridViewRemap1").Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, Invoice)).Single
            Assert.Equal(1001, open.InvoiceNo)
            Assert.Equal(100D, open.PaidAmount)
            Assert.Equal(150D, open.UnpaidAmount)
            ' Et dobbeltklikk på teksten i innbetalt beløp viser innbetalingene én gang.
            Dim g = Find(Of DataGridView)(f, "DataGridViewRemap1")
            ' The paid-amount column is found by its bound property rather than by position.
            Dim paid = g.Columns.Cast(Of DataGridViewColumn).First(Function(col) col.DataPropertyName = "PaidAmount").Index
            Assert.Single(DoubleClickCellText(Of GARSATOR.GenericDataGridForm)(g, paid, 0))
        End Using
    End Sub

    <Fact>
    Public Sub A_customer_is_given_a_payment_term_a_group_and_a_photo_from_the_webcam()
        NewDatabase()
        Dim term As New PaymentTerm With {.Name = "30 dager"}
        term.Save()
        Dim group As New CustomerGroup With {.Name = "Bedrift"}
        group.Save()
        Dim id As Integer
        Using f As New GaldeRel.CustomerForm
            f.Show()
            Find(Of CheckBox)(f, "CheckBox2").Checked = True
            ' Hver verdi skrives til kunden når fokus går videre (validering).
            Find(Of TextBox)(f, "TextBox2").Select()
            Find(Of TextBox)(f, "TextBox2").Text = "Fjordkaffe AS"
            Find(Of ComboBox)(f, "ComboBox1").Select()
            Find(Of ComboBox)(f, "ComboBox1").SelectedValue = term.ID
            Find(Of ComboBox)(f, "ComboBox2").Select()
            Find(Of ComboBox)(f, "ComboBox2").SelectedValue = group.ID
            Find(Of TextBox)(f, "TextBox1").Select()
            ' Button25 sits on a tab page, so Click brings that tab forward before each of the two
            ' presses.
            Click(f, "Button25")
            Click(f, "Button25")
            Find(Of Button)(f, "Button2").PerformClick()
            ' The ID is kept so the customer can be reloaded from the database after the form is
            ' disposed.
            id = f.Customer.ID
        End Using
        Dim saved As New Customer(id)
        Assert.Equal("30 dager", saved.PaymentTerm.Name)
        Assert.Equal("Bedrift", saved.CustomerGroup.Name)
        ' Payment term and group are checked by name after reloading, and an image must have been
        ' stored.
        Assert.NotNull(saved.Image)
    End Sub

    <Fact>
    Public Sub The_EHF_check_asks_Elma_and_turns_on_EHF_for_a_registered_receiver()
        NewDatabase()
        Using elma As New ElmaRegister.ElmaServer(FreePort())
            elma.Start()
            ' The Elma register URL is pointed at the local server.
            GaldeRelSettings()("GaldeRel_no_galderel_www_Elma") = elma.Url
            Using f As New GaldeRel.CustomerForm
                f.Show()
                f.Customer.Name = "Fjordkaffe AS"
                f.Customer.CompanyNo = "987 654 321"
                Dim shown As New List(Of String)
                AnswerMessageBoxes(shown, DialogResult.Yes)
                Dim link = Find(Of LinkLabel)(f, "LinkLabel1")
                ' LinkLabel has no public way to click a link, so its protected OnLinkClicked is
                ' invoked with the first link.
                GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
                Assert.Equal({"Kunden er registrert"}, shown)
                ' For the registered organisation number the Yes answer must turn on EHF
                ' invoicing.
                Assert.True(f.Customer.EHFInvoice)

                f.Customer.CompanyNo = "912345678"
                AnswerMessageBoxes(shown, DialogResult.No)
                ' An unregistered number, answered No, must give the not-registered message last.
                GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
                Assert.Equal("Kunden er IKKE registrert", shown.Last)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub An_address_label_is_printed_for_the_customer()
        NewDatabase()
        Using f As New GaldeRel.CustomerForm
            f.Show()
            f.Customer.Name = "Kari Nordmann"
            f.Customer.MailingAddress = "Bakkeveien 7B"
            ' The address label type is chosen before printing.
            Find(Of ComboBox)(f, "ComboBox4").SelectedItem = CustomerLabelType.Address
            Dim job = PrintJob(Sub()
                                   ' Monos PrintDialog er et CommonDialog-skjema; standardknappen skriver ut.
                                   WhenShown(Of Form)(Sub(d) d.AcceptButton.PerformClick(), Function(d) d.GetType.FullName = "System.Windows.Forms.CommonDialog+DialogForm")
                                   ' Click shows the tab holding Button12 before pressing it.
                                   Click(f, "Button12")
                               End Sub)
            Assert.StartsWith("%!PS", job)
        End Using
    End Sub

    <Fact>
    Public Sub TouchCustomerForm_makes_a_customer_with_a_new_number()
        NewDatabase()
        Using f As New GaldeRel.TouchCustomerForm
            f.Show()
            ' Verdiene skrives til kunden når fokus går videre (validering).
            Find(Of CheckBox)(f, "CheckBox2").Select()
            Find(Of CheckBox)(f, "CheckBox2").Checked = True
            For Each field In {("TextBox2", "Ola Touch"), ("TextBox9", "91234567")}
                Find(Of TextBox)(f, field.Item1).Select()
                Find(Of TextBox)(f, field.Item1).Text = field.Item2
            Next
            Find(Of TextBox)(f, "TextBox3").Select()
            Find(Of Button)(f, "Button2").PerformClick()
            ' After saving, the form holds a fresh customer with an empty name.
            Assert.Equal(String.Empty, f.NewItem.Name)
        End Using
        Dim c As New Customer
        ' The customer is found in the database by name, with the phone number and an assigned
        ' customer number.
        Assert.True(c.Fetch("Name='Ola Touch'"))
        Assert.Equal("91234567", c.Telephone)
        Assert.True(c.CustomerNo > 0)
    End Sub

    ''' <summary>Et lokalt gavekort solgt i kassen: gavekortvaren med serienummeret.</summary>
    Private Shared Sub SellLocalGiftCard(serialNo As String, amount As Decimal)
        Dim o As New Order
        o.SetOrderType(OrderType.Normal)
        ' Needs the article GK to exist; the line amount is set to the card's value.
        o.AddOrderLine("GK", 1)
        o.OrderLines(0).Amount = amount
        ' A serial number entry is added only when the line has none, so the card number always
        ' lands in the first entry.
        If o.OrderLines(0).SerialNumbers.Count = 0 Then o.OrderLines(0).SerialNumbers.AddNew()
        o.OrderLines(0).SerialNumbers(0).SerialNumber = serialNo
        o.InvoiceDate = Date.Now.AddDays(-1)
        o.Save()
    End Sub

    <Fact>
    Public Sub GiftCardsForm_moves_local_cards_to_central_ones_and_cancels_the_sales_when_one_fails()
        NewDatabase()
        Dim v As New Vat With {.Name = "Fri", .Percentage = 0}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        Dim articles As New List(Of Article)
        ' GK is set as the local gift card article and SGK as the centralised one.
        For Each artNo In {"GK", "SGK"}
            Dim a As New Article With {.ArticleNo = artNo, .Name = "Gavekort " & artNo, .SerialNumbers = Article.SerialNumbersEnum.UseSerialNumbers}
            a.PostingGroup.ID = pg.ID
            a.Save()
            articles.Add(a)
        Next
        Dim cash As New Customer With {.Name = "Kontant", .AutoNewNo = True}
        cash.Save()
        Dim emp As New Employee With {.Name = "Kari", .Active = True}
        emp.Save()
        Dim setup As New Setup With {.LicenceNo = "1001", .GiftCardArticleID = articles(0).ID, .CentralizedGiftCardId = articles(1).ID, .CashCustomer = cash.CustomerNo}
        setup.Save()
        Setup.ResetShared()
        SellLocalGiftCard("7001", 500)
        SellLocalGiftCard("7002", 300)

        Using central As New GiftCardService.GiftCardServer(FreePort())
            central.Start()
            PCKBO.Settings.Default("GiftCardServiceUrl") = central.Url
            Using f As New GaldeRel.GiftCardsForm
                Dim shown As New List(Of String)
                AnswerMessageBoxes(shown, DialogResult.OK)
                f.Show()
                ' The message box shown on opening is answered and waited for, so shown starts
                ' with one entry.
                PumpUntil(Function() shown.Count = 1)
                Find(Of Button)(f, "Button1").PerformClick()
                Dim grid = Find(Of DataGridView)(f, "DataGridView1")
                Assert.Equal(2, grid.Rows.Count)
                ' Every listed card is selected for moving.
                For Each r As DataGridViewRow In grid.Rows
                    r.Selected = True
                Next
                ' Kortet som flyttes sist er solgt sentralt fra før: salget feiler, og det første salget annulleres.
                Dim last = CStr(CType(grid.SelectedRows(grid.SelectedRows.Count - 1).DataBoundItem, DataRowView)("serialnumber"))
                ' That card already exists centrally under the same licence, so its sale must
                ' fail.
                central.Cards.Add(New GiftCardService.Card With {.Id = 99, .LicenceNo = "1001", .No = last, .Initial = 1, .Balance = 1})
                AnswerMessageBoxes(shown, DialogResult.Yes)
                ' The failure comes out of the click as a WarningException.
                Dim failed = Assert.Throws(Of ComponentModel.WarningException)(Sub() Find(Of Button)(f, "Button5").PerformClick())
                Assert.Contains("Gavekortet er solgt før", failed.Message)
                ' Only the pre-existing card is left centrally, so the first card's sale was
                ' cancelled.
                Assert.Equal({last}, central.Cards.Select(Function(c) c.No))

                central.Cards.Clear()
                ' With the central list empty the move succeeds; the opening message, the failed
                ' attempt's Yes and these two answers make 4.
                AnswerMessageBoxes(shown, DialogResult.Yes, DialogResult.OK)
                Find(Of Button)(f, "Button5").PerformClick()
                Assert.Equal(4, shown.Count)
            End Using
            ' Both cards now exist centrally with their full values, 500 and 300.
            Assert.Equal({"7001:500", "7002:300"}, central.Cards.Select(Function(c) c.No & ":" & c.Balance.ToString("0")).OrderBy(Function(x) x))
        End Using
        ' The local card 7001 has balance 0 after being moved.
        Assert.Equal(0D, GiftCard.GetBalance("7001"))
    End Sub
End Class
