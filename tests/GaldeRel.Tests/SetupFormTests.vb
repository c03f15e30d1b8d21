Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Programinnstillinger og databaseverktøy: fri spørring, taxfree-oppsett, backup og tilbakelegging.
''' </summary>
Public Class SetupFormTests

    ''' <summary>
    ''' Svarer på meldingsbokser mens testen kjører: Ja der det spørres, ellers lukkes de
    ''' (SetupForm melder skrivere som ikke finnes). Importens gjennomsynsliste lukkes også.
    ''' </summary>
    Private Shared Function CloseMessageBoxes() As Timer
        ' A Windows Forms timer ticks on the UI thread, and it keeps ticking inside the message
        ' loop of a modal dialog. That lets it answer boxes shown by code the test is still
        ' waiting on.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' ToList copies the open forms first, because clicking or closing a
                               ' form changes the collection during the loop. Only modal message
                               ' boxes and data grid forms are handled.
                               For Each m In OpenForms().Where(Function(x) x.Modal AndAlso (x.GetType.Name = "MessageBoxForm" OrElse TypeOf x Is GARSATOR.GenericDataGridForm)).ToList
                                   ' The Yes button is found by its DialogResult or by its text in
                                   ' English or Norwegian. The text check strips the mnemonic
                                   ' ampersand, so "&Ja" also matches. A form without such a
                                   ' button is simply closed.
                                   Dim yes = m.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.DialogResult = DialogResult.Yes OrElse b.Text.Replace("&", "") = "Yes" OrElse b.Text.Replace("&", "") = "Ja")
                                   If yes IsNot Nothing Then yes.PerformClick() Else m.Close()
                               Next
                           End Sub
        t.Start()
        ' The caller owns the timer, and disposing it in its Using block stops the answering.
        Return t
    End Function

    ''' <summary>
    ''' Velger fanene kontrollen ligger på, slik brukeren gjør før hun endrer den.
    ''' </summary>
    Private Shared Function OnTab(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        ' This works like ClickOnTab but returns the control, so the caller can set or read it
        ' once its pages are showing.
        Dim c = Find(Of T)(f, name)
        Dim p = c.Parent
        Dim pages As New List(Of TabPage)
        While p IsNot Nothing
            If TypeOf p Is TabPage Then pages.Insert(0, CType(p, TabPage))
            p = p.Parent
        End While
        For Each page In pages
            CType(page.Parent, TabControl).SelectedTab = page
            Pump()
        Next
        Return c
    End Function

    ''' <summary>
    ''' En innstilling på hver fane endres i kontrollen og lagres med OK; den står der når vinduet
    ''' åpnes igjen.
    ''' </summary>
    <Fact>
    Public Sub SetupFormKeepsWhatIsChangedOnEachTab()
        NewDatabase()
        ' The answering timer covers the whole test, since the setup form can show message boxes
        ' both while it loads and while it saves.
        Using closer = CloseMessageBoxes()
            Using f As New GaldeRel.SetupForm
                f.Show()
                Pump()
                ' Each control is brought onto its shown page before it changes, as a user would
                ' see it.
                OnTab(Of TextBox)(f, "TextBox29").Text = "Storgata 1"
                OnTab(Of CheckBox)(f, "CheckBox29").Checked = True
                OnTab(Of TextBox)(f, "TextBox66").Text = "35"
                OnTab(Of CheckBox)(f, "CheckBox9").Checked = True
                OnTab(Of TextBox)(f, "TextBox61").Text = "Velkommen"
                OnTab(Of CheckBox)(f, "CheckBox50").Checked = True
                OnTab(Of ComboBox)(f, "ComboBox11").SelectedIndex = 2
                OnTab(Of CheckBox)(f, "CheckBox61").Checked = True
                OnTab(Of CheckBox)(f, "CheckBox37").Checked = True
                OnTab(Of TextBox)(f, "TextBox88").Text = "K:\Kodabas"
                OnTab(Of TextBox)(f, "TextBox18").Text = "1000"
                ' Button1 is OK, and it saves every tab in one go.
                Find(Of Button)(f, "Button1").PerformClick()
            End Using
            ' The values are read through new Setup and SetupUI objects, so they must come from
            ' storage. For example, index 2 of ComboBox11 ends up as AutoOpenForm 2, and the text
            ' 1000 in TextBox18 ends up as CustomerNoStart.
            Dim s As New PCKBO.Setup
            Assert.Equal("Storgata 1", s.VisitingAddress)
            Assert.True(s.AutomaticInvoiceFee)
            Assert.Equal(35D, s.InvoiceFeeAmount)
            Assert.Equal("Velkommen", s.DisplayWelcomeLine1)
            Assert.True(s.UseInternalEmail)
            Assert.Equal(2, s.AutoOpenForm)
            Assert.True(s.ItuAskExtra)
            Assert.True(s.BackupAfterDaystaking)
            Assert.Equal("K:\Kodabas", s.KodabasPath)
            Dim ui As New PCKBO.SetupUI
            Assert.True(ui.CashJournalCompact)
            Assert.Equal(1000, CInt(ui.CustomerNoStart))
            ' Reopening the form shows whether it loads the stored values back into the same
            ' controls.
            Using f As New GaldeRel.SetupForm
                f.Show()
                Pump()
                Assert.Equal("Storgata 1", OnTab(Of TextBox)(f, "TextBox29").Text)
                Assert.True(OnTab(Of CheckBox)(f, "CheckBox9").Checked)
                Assert.Equal(2, OnTab(Of ComboBox)(f, "ComboBox11").SelectedIndex)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SetupFormCancelKeepsNothing()
        NewDatabase()
        Using closer = CloseMessageBoxes()
            Using f As New GaldeRel.SetupForm
                f.Show()
                Pump()
                OnTab(Of TextBox)(f, "TextBox33").Text = "Ikke lagret"
                ' Button2 closes without saving. The assert checks only that the typed name was
                ' not stored, not what the name is.
                Find(Of Button)(f, "Button2").PerformClick()
            End Using
        End Using
        Assert.NotEqual("Ikke lagret", New PCKBO.Setup().Name)
    End Sub

    ''' <summary>
    ''' Tilgang til databasen gis hos RelayServer (stubs/RelayServer) i ExternalLoginsForm; listen
    ''' fordeler tilgangene på fanene for e-post, databaser og apper.
    ''' </summary>
    <Fact>
    Public Sub ExternalLoginsFormGrantsAccessAtTheRelayServer()
        NewDatabase()
        Dim s As New PCKBO.Setup
        ' The licence number is the key the relay server files its access lists under.
        s.LicenceNo = "4242"
        s.Save()
        ' The shared Setup state is reset after the save.
        PCKBO.Setup.ResetShared()
        Dim port = FreePort()
        Dim relay As New RelayServer.Server(port)
        relay.Start()
        ' The relay address goes into the program's settings and points at the local server's
        ' port.
        PCKBO.Settings.Default("RelayServerUrl") = "http://127.0.0.1:" & port & "/relay/"
        ' Each preloaded access has an entry and its secret, separated by a tab. The grids show
        ' only the part before the tab.
        relay.Accesses("4242").Add("1000,demo,db" & vbTab & "nøkkel")
        relay.Accesses("4242").Add("2026-01-01T10:00:00 4242 1#Kasse" & vbTab & "passord")
        Try
            Using closer = CloseMessageBoxes()
                Using f As New GaldeRel.ExternalLoginsForm
                    f.Show()
                    Dim grid1 = Find(Of DataGridView)(f, "DataGridViewRemap1")
                    Dim grid2 = Find(Of DataGridView)(f, "DataGridViewRemap2")
                    Dim grid3 = Find(Of DataGridView)(f, "DataGridViewRemap3")
                    ' The lists fill after the form is shown, so the test pumps messages until
                    ' both grids have rows. The comma-separated entry lands in grid 2 and the
                    ' timestamped one in grid 3.
                    PumpUntil(Function() grid2.Rows.Count > 0 AndAlso grid3.Rows.Count > 0)
                    Assert.Equal("1000,demo,db", CStr(grid2.Rows(0).Cells(0).Value))
                    Assert.Equal("2026-01-01T10:00:00 4242 1#Kasse", CStr(grid3.Rows(0).Cells(0).Value))
                    ' The timer watches for the modal input box that Button1 opens. It stops
                    ' itself before answering, so it types the address and accepts only once.
                    Dim input As New Timer With {.Interval = 50}
                    AddHandler input.Tick, Sub()
                                               Dim b = OpenForms().OfType(Of PCKBO.InputBox).FirstOrDefault(Function(x) x.Modal)
                                               If b IsNot Nothing Then
                                                   input.Stop()
                                                   b.Controls.OfType(Of TextBox).First.Text = "ola@example.no"
                                                   b.AcceptButton.PerformClick()
                                               End If
                                           End Sub
                    input.Start()
                    Find(Of Button)(f, "Button1").PerformClick()
                    ' The input box is modal, so PerformClick returns only after it has been
                    ' answered. Only then is the timer disposed.
                    input.Dispose()
                    PumpUntil(Function() grid1.Rows.Count > 0)
                    Assert.Equal("ola@example.no", CStr(grid1.Rows(0).Cells(0).Value))
                End Using
            End Using
            ' The new e-mail access must also have reached the relay server's list for the
            ' licence.
            Assert.Contains("ola@example.no", relay.Accesses("4242"))
        Finally
            ' The server is stopped even when an assert fails, which frees its port.
            relay.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' Kundene hentes fra UniMicro (stubs/UniMicro) med knappen i programinnstillingene; en kunde
    ''' uten adresse får bare nummer og navn.
    ''' </summary>
    <Fact>
    Public Sub UniMicroCustomersAreImported()
        NewDatabase()
        Dim s As New PCKBO.Setup
        ' The saved accounting type and username decide which service Button63 talks to. The local
        ' server records the usernames that connect.
        s.AccountingJournalType = PCKBO.AccountingJournalTypeEnum.UniMicro
        s.AccountingJournalUsername = "regnskap"
        s.Save()
        Dim port = FreePort()
        Dim um As New UniMicro.Server(port)
        um.Start()
        PCKBO.Settings.Default("UniMicroUrl") = "http://127.0.0.1:" & port & "/unimicro/api/"
        Try
            Using closer = CloseMessageBoxes()
                Using f As New GaldeRel.SetupForm
                    f.Show()
                    Pump()
                    OnTab(Of Button)(f, "Button63").PerformClick()
                End Using
            End Using
            ' The connection must have used the username saved in Setup.
            Assert.Contains("regnskap", um.Connected)
        Finally
            um.Stop()
        End Try
        ' The imported customers get numbers 10001 and 10002 from the server's data. Only the name
        ' of the second is checked, because it has no address.
        Dim c As New PCKBO.Customer
        Assert.True(c.Fetch("CustomerNo=10001"))
        Assert.Equal("Fjellet Regnskap AS", c.Name)
        Assert.Equal("999888777", c.CompanyNo)
        Assert.Equal("0150", c.MailingZip)
        Assert.Equal("post@fjellet.example", c.Email)
        Dim k As New PCKBO.Customer
        Assert.True(k.Fetch("CustomerNo=10002"))
        Assert.Equal("Kari Nordmann", k.Name)
    End Sub

    ''' <summary>
    ''' Konverter til ekstra firma: firmaopplysningene i feltene blir databasens.
    ''' </summary>
    <Fact>
    Public Sub ConvertToExtraCompanyTakesTheCompanyDetails()
        NewDatabase()
        Using f As New GaldeRel.ConvertToExtraCompanyForm
            f.Show()
            Find(Of TextBox)(f, "TextBox1").Text = "Datter AS"
            ' The postcode in TextBox4 is filled in, but no assert checks it.
            Find(Of TextBox)(f, "TextBox4").Text = "5003"
            Find(Of TextBox)(f, "TextBox5").Text = "BERGEN"
            Find(Of TextBox)(f, "TextBox6").Text = "912345678"
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        Dim s As New PCKBO.Setup
        Assert.Equal("Datter AS", s.Name)
        Assert.Equal("BERGEN", s.MailingCity)
        Assert.Equal("912345678", s.CompanyNo)
    End Sub

    ''' <summary>
    ''' Klientoppsettet lagres, og "Importer nå" henter PCKLink-filen fra mappen i oppsettet.
    ''' </summary>
    <Fact>
    Public Sub SetupClientFormSavesAndImportsFromTheFolder()
        NewDatabase()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath, "klient-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(folder)
        ' The file is written in Windows-1252 with a START line and one tab-separated record. Its
        ' third field should become a main group after the import.
        IO.File.WriteAllLines(IO.Path.Combine(folder, "hk.txt"), {"START", "A" & vbTab & "3" & vbTab & "Sko" & vbTab & "30"}, Text.Encoding.GetEncoding(1252))
        Using closer = CloseMessageBoxes()
            Using f As New GaldeRel.SetupClientForm
                f.Show()
                Find(Of TextBox)(f, "TextBox1").Text = folder
                Find(Of TextBox)(f, "TextBox4").Text = "hk.txt"
                ' Checking the first item of the last CheckedListBox should store _Shop as
                ' IncludeFavorites.
                Dim favourites = CType(f.Controls.OfType(Of CheckedListBox).Last, CheckedListBox)
                favourites.SetItemChecked(0, True)
                ' The import button has no name that is used here, so it is found by its caption.
                f.Controls.OfType(Of Button).Single(Function(b) b.Text = "Importer nå").PerformClick()
            End Using
        End Using
        Dim sc As New PCKBO.SetupClient
        ' Ftp is expected off because the server is a local folder.
        Assert.False(sc.Ftp)
        Assert.Equal(folder, sc.Server)
        Assert.Equal("hk.txt", sc.FileName)
        Assert.Equal(PCKBO.SetupClient.FavouritesImport._Shop, sc.IncludeFavorites)
        Assert.True(New PCKBO.MainGroup().Fetch("Name='Sko'"))
        ' The empty folder shows that the import removed the file after reading it.
        Assert.Empty(IO.Directory.GetFiles(folder))
    End Sub

    <Fact>
    Public Sub SetupPrintingFormKeepsTheEhfDelivery()
        NewDatabase()
        Using f As New GaldeRel.SetupPrintingForm
            f.Show()
            ' Single assumes the form has exactly one combo box and one text box, and throws
            ' otherwise.
            f.Controls.OfType(Of ComboBox).Single.SelectedItem = PCKBO.EHFDeliveryMethodEnum.Email
            ' The text 778 is expected back as the number EASubscriptionNo.
            f.Controls.OfType(Of TextBox).Single.Text = "778"
            f.Controls.OfType(Of Button).Single(Function(b) b.Text = "OK").PerformClick()
        End Using
        Dim sp As New PCKBO.SetupPrinting
        Assert.Equal(PCKBO.EHFDeliveryMethodEnum.Email, sp.EHFDeliveryMethod)
        Assert.Equal(778, sp.EASubscriptionNo)
    End Sub

    ''' <summary>
    ''' Fri spørring: en SELECT som skrives inn, viser radene i listen; en UPDATE nektes.
    ''' </summary>
    <Fact>
    Public Sub QueryFormRunsSelect()
        NewDatabase()
        Dim u1 As New PCKBO.Unit With {.Name = "Stk"}
        u1.Save()
        Dim u2 As New PCKBO.Unit With {.Name = "Kg"}
        u2.Save()
        Using f As New GaldeRel.QueryForm
            f.Show()
            Find(Of TextBox)(f, "TextBox1").Text = "select Name from Units order by Name"
            Find(Of Button)(f, "Button1").PerformClick()
            Dim grid = Find(Of DataGridView)(f, "DataGridView1")
            ' The grid's new-row placeholder is skipped. Sorting by name puts Kg before Stk.
            Assert.Equal({"Kg", "Stk"}, grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray)
            ' The label reports the row count, here 2.
            Assert.Contains("2 rader hentet", Find(Of Label)(f, "Label1").Text)
            Dim shown As New List(Of String)
            ' The message answer is armed before the second click, so the refusal text is
            ' captured.
            AnswerMessageBox(shown)
            Find(Of TextBox)(f, "TextBox1").Text = "update Units set Name='X'"
            Find(Of Button)(f, "Button1").PerformClick()
            Assert.Equal({"kan ikke kjøre update, delete eller insert"}, shown)
        End Using
        ' No unit named X shows that the update never ran.
        Assert.Equal(0, CInt(Scalar("select count(*) from Units where Name='X'")))
    End Sub

    ''' <summary>
    ''' Fri spørring: en satsvis kjøring som tømmer lagerstedene og avslutter med commit, endrer ikke
    ''' basen.
    ''' </summary>
    <Fact>
    Public Sub QueryFormKeepsTheDataWhenTheBatchCommits()
        NewDatabase()
        Dim l As New PCKBO.Location With {.Name = "Lager"}
        l.Save()
        Dim before = CInt(Scalar("select count(*) from Locations"))
        Using f As New GaldeRel.QueryForm
            f.Show()
            Dim shown As New List(Of String)
            AnswerMessageBox(shown)
            ' The batch empties Locations and then commits. The unchanged count afterwards shows
            ' the form kept none of it.
            Find(Of TextBox)(f, "TextBox1").Text = "truncate table Locations; commit"
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        Assert.Equal(before, CInt(Scalar("select count(*) from Locations")))
    End Sub

    ''' <summary>
    ''' Ny demodatabase (Button31 under databaseverktøyene): databasen lages på serveren, tabellene
    ''' settes opp med Convert.CheckDatabase, registrene kopieres uten historikk
    ''' (CopyDatabaseWithNoHistory), og demofirmaet står i Setup. Programmet fortsetter på databasen
    ''' det startet med, og knappen gjør ikke noe mer enn dette (ingen import fra en annen base).
    ''' </summary>
    <Fact>
    Public Sub NewDemoDatabaseCopiesTheRegisters()
        NewDatabase()
        Dim unit As New PCKBO.Unit With {.Name = "Eske"}
        unit.Save()
        ' The current connection is saved so the test can check the program stays on it and can
        ' switch back.
        Dim original = Database.CurrentDatabase
        ' Eight hex characters from a GUID give each run a demo database name that is not in use.
        Dim demo = "Demo" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Using closer = CloseMessageBoxes()
            Using f As New GaldeRel.SetupForm
                f.Show()
                Pump()
                ' The name prompt is answered with the demo name when it opens, and only while
                ' Button31 runs.
                Using input = WhenShown(Of GARSATOR.SmartInput)(Sub(i)
                                                                     i.Controls.OfType(Of TextBox).Single.Text = demo
                                                                     i.AcceptButton.PerformClick()
                                                                 End Sub)
                    OnTab(Of Button)(f, "Button31").PerformClick()
                End Using
                Pump()
                ' No database picker may be left open after the button finishes.
                Assert.Empty(OpenForms().OfType(Of GARSATOR.SelectDatabase))
            End Using
        End Using
        Assert.Equal(original, Database.CurrentDatabase)
        Assert.True(Database.DbExists(demo))
        ' Only the database name in the connection is swapped for the demo one. Finally switches
        ' back even if an assert fails.
        Database.CurrentDatabase = original.Replace(Database.DataBaseName(original), demo)
        Try
            Assert.Equal("-= DEMO =-", CStr(Scalar("select Name from Setup")))
            ' The unit saved before the copy must exist in the demo database.
            Assert.Equal(1, CInt(Scalar("select count(*) from Units where Name='Eske'")))
        Finally
            Database.CurrentDatabase = original
        End Try
    End Sub

    ''' <summary>
    ''' Lenken "Hovedkontor" i Admin åpner HqSetup (hovedkontorets liste over butikkene) i en fane,
    ''' også uten gyldig lisens.
    ''' </summary>
    <Fact>
    Public Sub HqSetupOpensFromTheAdminLink()
        NewDatabase()
        Using closer = CloseMessageBoxes()
            Using f As New GaldeRel.MainFormNew
                f.Show()
                Pump()
                Dim link = Find(Of LinkLabel)(f, "LinkLabel5")
                ' OnLinkClicked is protected, so it is called through reflection with the first
                ' link. That raises LinkClicked as a real click would.
                GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
                Pump()
                Assert.Contains(OpenForms(), Function(x) TypeOf x Is GaldeRel.HqSetup)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TaxfreeSetupIsSaved()
        NewDatabase()
        Using f As New GaldeRel.TaxfreeSetupForm
            f.Show()
            Find(Of CheckBox)(f, "CheckBox1").Checked = True
            Find(Of TextBox)(f, "TextBox1").Text = "4711"
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        ' IsActive reflects the checked box after OK, and reopening the form must show the stored
        ' number.
        Assert.True(PCKBO.Taxfree.IsActive)
        Using f As New GaldeRel.TaxfreeSetupForm
            f.Show()
            Assert.Equal("4711", Find(Of TextBox)(f, "TextBox1").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Backup og tilbakelegging slik SetupForm gjør det: en endring etter backupen er borte etter
    ''' tilbakeleggingen.
    ''' </summary>
    <Fact>
    Public Sub BackupAndRestore()
        NewDatabase()
        Dim setup As New PCKBO.Setup
        setup.Name = "Før backup"
        setup.Save()
        ' The backup file is named after the current database and placed in the temp folder.
        Dim file = IO.Path.Combine(IO.Path.GetTempPath, Database.DataBaseName(Database.CurrentDatabase) & ".bak")
        ' An empty string from the backup call means it succeeded.
        Assert.Equal(String.Empty, Database.BackupDatabaseToDisk(file))
        setup.Name = "Etter backup"
        setup.Save()
        ' Tilbakeleggingen sletter innloggingene på lisensen (tabellen Users) og melder ingen feil.
        Assert.Equal(String.Empty, Database.RestoreDatabase(file))
        ' The name from before the backup is back, so the restore replaced the later change.
        Assert.Equal("Før backup", CStr(Scalar("select Name from Setup")))
    End Sub

    ''' <summary>Legger teksten i hver meldingsboks (Monos MessageBoxForm) i texts og svarer OK.</summary>
    Private Shared Function MessageTexts(ByVal texts As List(Of String)) As Timer
        ' On each tick the timer finds at most one visible message box. It reads the box's text
        ' from the private field msgbox_text through reflection and adds it to texts.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim m = OpenForms().FirstOrDefault(Function(x) x.Visible AndAlso x.GetType.Name = "MessageBoxForm")
                               If m Is Nothing Then Return
                               texts.Add(CStr(m.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m)))
                               ' Setting DialogResult on a modal form closes it, which answers OK.
                               m.DialogResult = DialogResult.OK
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>
    ''' Diller-oppsettet: et tomt felt gir sin melding og lagrer ingenting; utfylt lagres ordrevarslingen
    ''' "Diller" (samme rad ved nytt oppsett), og hver kjøring legger til en favorittside med tre knapper.
    ''' </summary>
    <Fact>
    Public Sub DillerSetupSavesTheNotificationAndAddsAFavouritesPage()
        NewDatabase()
        ' An existing command is set for the bonus program button. The final assert can then show
        ' that the new command is put in front and the old ones kept.
        Touch.ShortCuts.SetSpecialButton(Touch.ShortCuts.ButtonType.BonusProgram, "%%%§gammel;;%%a2")
        ' The favourites are counted first, so the failed save can be shown to add none.
        Dim favourites = CInt(Scalar("select count(*) from Favourites"))
        Dim texts As New List(Of String)
        Using answer = MessageTexts(texts)
            Using f As New GaldeRel.SetupDillerForm
                f.Show()
                Find(Of TextBox)(f, "ClientId").Text = "klient"
                Find(Of TextBox)(f, "ClientSecret").Text = "hemmelig"
                Find(Of TextBox)(f, "WarningEmail").Text = "varsel@butikk.example"
                Find(Of CheckBox)(f, "UpdateCustomers").Checked = False
                ' With the department field empty, the first click only shows its message, and the
                ' two asserts confirm nothing was stored.
                Find(Of Button)(f, "Button1").PerformClick()
                Assert.Equal(0, CInt(Scalar("select count(*) from OrderNotificationPrograms")))
                Assert.Equal(favourites, CInt(Scalar("select count(*) from Favourites")))
                Find(Of TextBox)(f, "DepartmentID").Text = "7"
                ' Two saves in a row both succeed. They keep a single notification row but each
                ' adds a favourites page, so three texts are expected in total.
                Find(Of Button)(f, "Button1").PerformClick()
                Find(Of Button)(f, "Button1").PerformClick()
            End Using
        End Using
        Assert.Equal({"Du må fylle ut Avdeling", "Diller er satt opp!", "Diller er satt opp!"}, texts)
        ' The expected headers are the three "Name: value" lines joined with CRLF, then encoded as
        ' UTF-8 and Base64.
        Dim headers = System.Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("ClientId: klient" & vbCrLf & "ClientSecret: hemmelig" & vbCrLf & "DepartmentID: 7"))
        Assert.Equal(1, CInt(Scalar("select count(*) from OrderNotificationPrograms")))
        Dim program As New PCKBO.OrderNotificationProgram
        Assert.True(program.Fetch("Name='Diller'"))
        Assert.Equal(headers, program.Headers)
        Assert.Equal("varsel@butikk.example", program.Email)
        Assert.Equal(2, CInt(Scalar("select max(Page) from Favourites where Line=0 and Text='Diller'")))
        Assert.Equal(3, CInt(Scalar("select count(*) from Favourites where Page=2 and Line=1")))
        ' Bare Opprett kunder gir 8; "Angi kunde på nytt" legger til 4.
        Assert.Equal("%%%§§https://pckv2.diller.app/api/pck/|" & headers & "|12", CStr(Scalar("select Command from Favourites where Page=2 and Line=1 and Position=2")))
        ' Diller-knappen står først i bonusprogrammet, de andre kommandoene blir stående.
        Assert.Equal("%%%§https://pckv2.diller.app/api/pck/|" & headers & "|8;;%%a2", Touch.ShortCuts.GetSpecialButton(Touch.ShortCuts.ButtonType.BonusProgram))
    End Sub

    ''' <summary>
    ''' Slett data (Button6) er tatt ut av bruk: vinduet viser sin melding og lukkes uten å slette noe.
    ''' </summary>
    <Fact>
    Public Sub ResetDataFormOnlyGivesItsNotice()
        NewDatabase()
        Call New PCKBO.MainGroup With {.Name = "Sko"}.Save()
        Dim texts As New List(Of String)
        Using closer = CloseMessageBoxes()
            Using f As New GaldeRel.SetupForm
                f.Show()
                Pump()
                ' The closer is stopped so it cannot close the notice before MessageTexts records
                ' its text.
                closer.Stop()
                Using answer = MessageTexts(texts)
                    OnTab(Of Button)(f, "Button6").PerformClick()
                End Using
            End Using
        End Using
        Assert.Equal({"Denne funksjonen er ikke lenger mulig å benytte"}, texts)
        ' The reset form must be closed after the notice is answered.
        Assert.Empty(OpenForms().OfType(Of GaldeRel.ResetDataForm))
        ' The main group saved at the start is still there, so nothing was deleted.
        Assert.Equal(1, CInt(Scalar("select count(*) from MainGroups")))
    End Sub
End Class
