Imports PELLANOR
Imports PCKBO

''' <summary>
''' SetupForms knapper for backup, vekt, språk, Bestseller og verktøyene på Import-fanen, og backupen
''' etter dagsoppgjøret.
''' </summary>
Public Class SetupButtonsTests

    ''' <summary>
    ''' Lukker meldingsboksene (OK) og legger tittel og tekst i shown.
    ''' </summary>
    Private Shared Function CloseMessageBoxes(ByVal shown As List(Of String)) As Timer
        ' The timer ticks every 50 ms on the UI thread, so message boxes shown during a click that
        ' has not yet returned are still answered. Callers dispose the timer through Using.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' Message boxes are recognised by their type name. ToList takes a
                               ' snapshot first, because answering a box closes it.
                               For Each m In OpenForms().Where(Function(x) x.Visible AndAlso x.GetType.Name = "MessageBoxForm").ToList
                                   ' The title and text are joined as "title: text", which the
                                   ' tests match with StartsWith and Contains. The text is read
                                   ' from a non-public field by reflection.
                                   shown.Add(m.Text & ": " & CStr(m.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m)))
                                   ' Setting DialogResult on a modal form closes it, here with OK.
                                   m.DialogResult = DialogResult.OK
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>
    ''' Velger fanene kontrollen ligger på, slik brukeren gjør før hun bruker den.
    ''' </summary>
    Private Shared Function OnTab(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Dim c = Find(Of T)(f, name)
        Dim p = c.Parent
        Dim pages As New List(Of TabPage)
        While p IsNot Nothing
            ' Each page is inserted at the front, so the outermost page comes first. An inner tab
            ' control is therefore selected only after its outer page is showing.
            If TypeOf p Is TabPage Then pages.Insert(0, CType(p, TabPage))
            p = p.Parent
        End While
        For Each page In pages
            CType(page.Parent, TabControl).SelectedTab = page
            ' Pumping after each selection lets the tab switch be processed before the next level
            ' is selected or the control is used.
            Pump()
        Next
        ' A control that is on no tab page is returned without any tab being selected.
        Return c
    End Function

    Private Shared Function OpenSetupForm() As GaldeRel.SetupForm
        Dim f As New GaldeRel.SetupForm
        f.Show()
        ' One pump lets the form finish showing before a tab is selected.
        Pump()
        Return f
    End Function

    ''' <summary>Backupinnstillingene mot en server; backupfilen legges i en egen mappe.</summary>
    Private Shared Sub SetBackup(ByVal Server As String, ByVal Port As Integer, ByVal Catalog As String, ByVal User As String, ByVal Password As String)
        Assert.False(Database.TransferringBackup, "En backup fra en tidligere test er fortsatt på vei")
        Dim s As New Setup
        ' A new GUID folder for each test keeps its zip files apart from those of earlier runs.
        s.BackupPath = IO.Path.Combine(IO.Path.GetTempPath, "backup-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(s.BackupPath)
        s.BackupEmail = "drift@example.no"
        ' The server, port, catalog and credentials come from the caller. The FTP tests pass the
        ' port of the local server.
        s.BackupFTPServer = Server
        s.BackupFTPPort = Port
        s.BackupFTPCatalog = Catalog
        s.BackupFTPUser = User
        s.BackupFTPPsw = Password
        s.Save()
    End Sub

    ''' <summary>
    ''' Venter til backupen testen startet, er ferdig, sendt eller feilet, så ingen backup er på vei når
    ''' neste test begynner (PELLANOR prøver en FTP-feil på nytt 11 ganger med 30 s mellom). Backupfilene i
    ''' mappen tilbake.
    ''' </summary>
    Private Shared Function WaitForFile(ByVal Folder As String) As String()
        ' Six minutes covers 11 retries × 30 s = 330 s, with time to spare.
        Dim until = Now.AddMinutes(6)
        Do While Database.TransferringBackup AndAlso Now < until
            ' DoEvents keeps UI messages flowing, so message boxes and the timers above still run
            ' while the test waits.
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        ' The test fails if the transfer is still running at the deadline.
        Assert.False(Database.TransferringBackup, "Backupen ble ikke ferdig")
        ' Only zip files are returned, taken from the folder that is given.
        Return IO.Directory.GetFiles(Folder, "*.zip")
    End Function

    <Fact>
    Public Sub Send_backup_uploads_the_backup_to_the_FTP_server_of_the_settings()
        NewDatabase()
        ' The server root is a new temporary folder, and its backup subfolder is the catalog in
        ' the settings.
        Dim root = IO.Path.Combine(IO.Path.GetTempPath, "setup-ftp-" & Guid.NewGuid.ToString("N"))
        Using ftp As New FtpStandIn.FtpServer(root, "galderel", "hemmelig")
            ftp.Start()
            IO.Directory.CreateDirectory(IO.Path.Combine(root, "backup"))
            SetBackup("127.0.0.1", ftp.Port, "backup", "galderel", "hemmelig")
            Dim shown As New List(Of String)
            Using closer = CloseMessageBoxes(shown), f = OpenSetupForm()
                Dim files As String()
                Try
                    ' The wait in Finally runs even if the click throws, so no backup is left
                    ' running into the next test.
                    OnTab(Of Button)(f, "Button20").PerformClick()
                Finally
                    files = WaitForFile(IO.Path.Combine(root, "backup"))
                End Try
                ' Exactly one zip must reach the server's backup folder.
                Assert.Single(files)
                ' The test waits for the message titled Backup before searching the list, because
                ' the message comes after the upload.
                PumpUntil(Function() shown.Any(Function(m) m.StartsWith("Backup:")))
                Assert.Contains(shown, Function(m) m.Contains("lastet opp til FTP"))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Trenger SFTP-stand-in (stubs/Sftp/start-sftp.sh) og PELLANOR_SFTP = "port;user;password;folder".
    ''' </summary>
    <Fact>
    Public Sub Send_backup_uploads_the_backup_by_SFTP_to_an_sftp_address()
        Dim cfg = Environment.GetEnvironmentVariable("PELLANOR_SFTP")
        ' When the variable is not set, the test returns and passes without running.
        If String.IsNullOrEmpty(cfg) Then Return
        ' The parts are, in order, the port, the user, the password and the local folder where the
        ' server stores uploads.
        Dim p = cfg.Split(";"c)
        NewDatabase()
        Dim folder = IO.Path.Combine(p(3), "upload")
        ' Zip files already there are listed first and subtracted at the end.
        Dim before = IO.Directory.GetFiles(folder, "*.zip")
        SetBackup("sftp://127.0.0.1", CInt(p(0)), "upload", p(1), p(2))
        Dim shown As New List(Of String)
        Using closer = CloseMessageBoxes(shown), f = OpenSetupForm()
            Try
                OnTab(Of Button)(f, "Button20").PerformClick()
            Finally
                WaitForFile(folder)
            End Try
            PumpUntil(Function() shown.Any(Function(m) m.StartsWith("Backup:")))
            Assert.Contains(shown, Function(m) m.Contains("lastet opp til SFTP"))
        End Using
        ' Exactly one new zip must appear beyond those listed before.
        Assert.Single(IO.Directory.GetFiles(folder, "*.zip").Except(before))
    End Sub

    <Fact>
    Public Sub Closing_the_days_taking_sends_the_backup_when_Backup_after_days_taking_is_on()
        NewDatabase()
        DaysTakingGroup.MatchMachineToDtg()
        DaysTakingGroup.MachineDtg.MachineType = MachineType.Cash_register_with_integrated_cashdrawer
        DaysTakingGroup.MachineDtg.Save()
        Dim root = IO.Path.Combine(IO.Path.GetTempPath, "dtg-ftp-" & Guid.NewGuid.ToString("N"))
        Using ftp As New FtpStandIn.FtpServer(root, "galderel", "hemmelig")
            ftp.Start()
            ' The catalog is empty, so the zip is expected at the server root, which is the folder
            ' WaitForFile checks below.
            SetBackup("127.0.0.1", ftp.Port, String.Empty, "galderel", "hemmelig")
            Dim s As New Setup With {.BackupAfterDaystaking = True}
            s.Save()
            ' Ja på spørsmålet om å avslutte, OK på backupens melding (sendt, feilet eller en annen på vei).
            Dim shown As New List(Of String)
            ' Queued before the form opens, the answers are used in order: Yes to the closing
            ' question, then OK to the backup's message.
            AnswerMessageBoxes(shown, DialogResult.Yes, DialogResult.OK)
            WhenShown(Of GaldeRel.DaysTakingCommentForm)(Sub(c)
                                                             Find(Of TextBox)(c, "TextBox1").Text = "Greit"
                                                             Find(Of Button)(c, "Button1").PerformClick()
                                                         End Sub)
            Using f As New GaldeRel.DaysTakingsForm
                f.Show()
                Pump()
                Dim files As String()
                Try
                    ' OnTab also works for a control that lies outside any tab page; here it only
                    ' finds the button.
                    OnTab(Of Button)(f, "Button3").PerformClick()
                    Assert.Equal(1, f.DaysTaking.CashSpecificationNo)
                Finally
                    files = WaitForFile(root)
                End Try
                Assert.Single(files)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Test_vekt_reads_the_weight_from_the_scale_set_in_the_window()
        NewDatabase()
        ' The scale device reports 2.345, and its port name is typed into the settings.
        Using scale As New Global.Scale.ScaleDevice With {.Weight = 2.345D}
            Dim shown As New List(Of String)
            Using closer = CloseMessageBoxes(shown), f = OpenSetupForm()
                Try
                    OnTab(Of TextBox)(f, "TextBox56").Text = scale.Port
                    OnTab(Of TextBox)(f, "TextBox116").Text = "W"
                    ' VB strings have no escape sequences, so "\r" is the two characters backslash
                    ' and r, exactly as a user would type them.
                    OnTab(Of TextBox)(f, "TextBox132").Text = "\r"
                    OnTab(Of TextBox)(f, "TextBox134").Text = "2000"
                    OnTab(Of Button)(f, "Button42").PerformClick()
                    PumpUntil(Function() shown.Any(Function(m) m.StartsWith("Test vekt:")))
                    ' The weight must appear as 2.345D.ToString formats it in the current culture.
                    Assert.Contains(shown, Function(m) m.Contains("Vekten viser " & 2.345D.ToString))
                Finally
                    ' Closed in Finally, so the scale connection is released even when the assert
                    ' fails.
                    Weight.close()
                End Try
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Velg_kultur_sets_the_culture_the_program_starts_with()
        NewDatabase()
        Using closer = CloseMessageBoxes(New List(Of String)), f = OpenSetupForm()
            WhenShown(Of GARSATOR.SmartInput)(Sub(i)
                                         ' The input is typed in lower case, and the stored
                                         ' culture is sv-SE, so the name is normalised on the way.
                                         i.Controls.OfType(Of TextBox).First.Text = "sv-se"
                                         CType(i.AcceptButton, Button).PerformClick()
                                     End Sub)
            OnTab(Of Button)(f, "Button25").PerformClick()
            ' Button1 is clicked after the choice, and only then is the setup reread from the
            ' database.
            OnTab(Of Button)(f, "Button1").PerformClick()
        End Using
        Assert.Equal("sv-SE", New Setup().CultureSpecificLanguage)
    End Sub

    <Fact>
    Public Sub Test_tilkobling_logs_in_to_the_Bestseller_server()
        NewDatabase()
        Dim root = IO.Path.Combine(IO.Path.GetTempPath, "bestseller-" & Guid.NewGuid.ToString("N"))
        Using ftp As New FtpStandIn.FtpServer(root, "butikk", "hemmelig")
            ftp.Start()
            ' The server's catalog ut holds one file, which the message must count as 1 filer.
            IO.Directory.CreateDirectory(IO.Path.Combine(root, "ut"))
            IO.File.WriteAllText(IO.Path.Combine(root, "ut", "varer.csv"), "1;Genser")
            Dim s As New Setup With {.BestsellerServer = "127.0.0.1", .BestSellerPort = ftp.Port, .BestSellerCatalog = "ut", .BestSellerUsername = "butikk", .BestSellerPassword = "hemmelig"}
            s.Save()
            Dim shown As New List(Of String)
            Using closer = CloseMessageBoxes(shown), f = OpenSetupForm()
                OnTab(Of Button)(f, "Button43").PerformClick()
                PumpUntil(Function() shown.Any(Function(m) m.StartsWith("Bestseller:")))
                Assert.Contains(shown, Function(m) m.Contains("Koblet til 127.0.0.1 (1 filer)"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub The_tool_buttons_open_their_windows()
        NewDatabase()
        ' Each button name maps to the window type it must open.
        Dim tools As New Dictionary(Of String, Type) From {
            {"Button18", GetType(GaldeRel.DaysTakingGroupsForm)}, {"Button74", GetType(GaldeRel.ImportOpenInvoicesForm)},
            {"Button73", GetType(GaldeRel.ReadOcrForm)}, {"Button26", GetType(GaldeRel.JoinCustomersForm)},
            {"Button57", GetType(GaldeRel.ExternalDatabaseForm)},
            {"Button56", GetType(GaldeRel.ArticleLabelForm)}, {"Button46", GetType(GaldeRel.ComboDiscountsForm)},
            {"Button51", GetType(GaldeRel.ValidGiftCardsForm)}, {"Button44", GetType(GaldeRel.ITUCardsForm)},
            {"Button27", GetType(GaldeRel.ArticleNotInvoicedForm)}, {"Button28", GetType(GaldeRel.CommissionsForm)},
            {"Button21", GetType(GaldeRel.ProductLinesForm)}, {"Button49", GetType(GaldeRel.WaiterMessagesForm)},
            {"Button35", GetType(GaldeRel.SendSMSForm)}}
        Dim shown As New List(Of String)
        Using closer = CloseMessageBoxes(shown), f = OpenSetupForm()
            For Each t In tools
                Dim opened As Type = Nothing
                ' One timer per button records the modal window that opens and closes it, so the
                ' click can return.
                Dim w As New Timer With {.Interval = 50}
                AddHandler w.Tick, Sub()
                                       ' Message boxes are excluded, because CloseMessageBoxes
                                       ' answers them.
                                       Dim o = OpenForms().FirstOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso x.GetType.Name <> "MessageBoxForm")
                                       If o Is Nothing Then Return
                                       ' Lukkes til den er borte: en Close mens vinduet ennå lastes (bak en melding), tar Mono ikke.
                                       opened = o.GetType
                                       o.Close()
                                   End Sub
                w.Start()
                OnTab(Of Button)(f, t.Key).PerformClick()
                ' The timer is disposed after the click, so it cannot close a window opened by the
                ' next button.
                w.Dispose()
                ' On failure, the message names what opened instead, along with any message boxes
                ' shown, such as a refusal that appeared in place of the window.
                Assert.True(t.Value Is opened, t.Key & " åpnet " & If(opened Is Nothing, "ingenting", opened.Name) & " " & String.Join(" | ", shown))
            Next
        End Using
    End Sub
    <Fact>
    Public Sub Sjekk_EHF_counts_the_customers_Elma_has_as_receivers()
        NewDatabase()
        ' The three customers have a nine-digit organisation number with spaces, no number, and a
        ' four-digit number.
        Call New Customer With {.Name = "Fjordkaffe AS", .CompanyNo = "987 654 321"}.Save()
        Call New Customer With {.Name = "Uten orgnr"}.Save()
        Call New Customer With {.Name = "Feil AS", .CompanyNo = "1234"}.Save()
        Using elma As New ElmaRegister.ElmaServer(FreePort())
            elma.Start()
            ' The application assembly's settings are reached by reflection, because My.MySettings
            ' is Friend in that assembly. The Elma setting is then pointed at the local server's
            ' URL.
            Dim settings = CType(GetType(GaldeRel.SetupForm).Assembly.GetType("GaldeRel.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
            settings("GaldeRel_no_galderel_www_Elma") = elma.Url
            Dim shown As New List(Of String)
            Using closer = CloseMessageBoxes(shown), f = OpenSetupForm()
                OnTab(Of Button)(f, "Button64").PerformClick()
                ' The test waits for the summary message; it is checked after the setup form has
                ' closed.
                PumpUntil(Function() shown.Any(Function(m) m.Contains("kan registreres")))
            End Using
            ' The three counts of 1, 1 and 0 are joined by vbNewLine in a single message.
            Assert.Contains(shown, Function(m) m.Contains("1 mangler" & vbNewLine & "1 kan registreres" & vbNewLine & "0 bør fjernes"))
        End Using
    End Sub

    <Fact>
    Public Sub Databaseinfo_shows_the_database_the_program_is_on()
        NewDatabase()
        Dim shown As New List(Of String)
        Using closer = CloseMessageBoxes(shown), f = OpenSetupForm()
            OnTab(Of Button)(f, "Button41").PerformClick()
            PumpUntil(Function() shown.Any(Function(m) m.StartsWith("Databaseinfo:")))
        End Using
        ' The message must name the database the test created.
        Assert.Contains(shown, Function(m) m.Contains("Database: " & Database.DataBaseName(Database.CurrentDatabase)))
    End Sub
    <Fact>
    Public Sub Test_Kodabas_finds_the_folder_typed_in()
        NewDatabase()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath, "kodabas-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(folder)
        ' The folder holds one file, so the message must report 1 filer together with the folder
        ' path.
        IO.File.WriteAllText(IO.Path.Combine(folder, "katalog.txt"), "1")
        Dim shown As New List(Of String)
        Using closer = CloseMessageBoxes(shown), f = OpenSetupForm()
            OnTab(Of TextBox)(f, "TextBox88").Text = folder
            OnTab(Of Button)(f, "Button23").PerformClick()
            PumpUntil(Function() shown.Any(Function(m) m.StartsWith("Kodabas:")))
        End Using
        Assert.Contains(shown, Function(m) m.Contains("Fant " & folder & " (1 filer)"))
    End Sub

    <Fact>
    Public Sub SMS_status_shows_the_batch_asked_for()
        NewDatabase()
        Call New Setup With {.LicenceNo = "1001", .SMSPassword = "sms-passord"}.Save()
        ' Called after the save. The batch below uses the same licence number, 1001.
        Setup.ResetShared()
        Using sms As New SmsService.SmsServer(FreePort())
            sms.Start()
            PCKBO.Settings.Default("SmsServiceUrl") = sms.Url
            ' Batch 7 carries licence 1001, the same as the setup, and 7 is the number typed into
            ' the input window below.
            sms.Batches.Add(New SmsService.Batch With {.Id = 7, .LicenceNo = "1001", .Message = "Salg i dag", .Numbers = New List(Of String) From {"+4791234567"}})
            Dim message As String = Nothing
            Using closer = CloseMessageBoxes(New List(Of String)), f = OpenSetupForm()
                WhenShown(Of GARSATOR.SmartInput)(Sub(i)
                                                      i.Controls.OfType(Of TextBox).First.Text = "7"
                                                      CType(i.AcceptButton, Button).PerformClick()
                                                  End Sub)
                WhenShown(Of GaldeRel.SendSMSResultForm)(Sub(r)
                                                             ' Label2 of the result window carries the batch's
                                                             ' message, which is read before the window is
                                                             ' closed.
                                                             message = Find(Of Label)(r, "Label2").Text
                                                             r.Close()
                                                         End Sub)
                ' Both handlers are set before Button36 opens the input window and then the result
                ' window.
                OnTab(Of Button)(f, "Button36").PerformClick()
            End Using
            Assert.Equal("Salg i dag", message)
        End Using
    End Sub

    <Fact>
    Public Sub Logg_ut_closes_the_admin_window()
        NewDatabase()
        ' The admin window is shown before the setup form opens, so that logging out has a window
        ' to close.
        Using closer = CloseMessageBoxes(New List(Of String)), admin As New GaldeRel.MainFormNew
            admin.Show()
            Pump()
            Using f = OpenSetupForm()
                OnTab(Of Button)(f, "Button11").PerformClick()
                ' The test pumps until the admin window is disposed, and the assert after it fails
                ' if that never happens.
                PumpUntil(Function() admin.IsDisposed)
            End Using
            Assert.True(admin.IsDisposed)
        End Using
    End Sub
    <Fact>
    Public Sub Bytt_database_opens_the_database_chosen_in_the_start_window()
        NewDatabase()
        Dim cs = Database.CurrentDatabase
        ' The new connection uses the same server and credentials as the current one, but a new
        ' database named B followed by 12 hex characters of a GUID.
        Dim other = "Server=" & Database.ServerName(cs) & ";Database=B" & Guid.NewGuid.ToString("N").Substring(0, 12) & ";User=" & Database.UserName(cs) & ";Password=" & Database.Password(cs)
        ' The shared database list and form are kept so that Finally can restore them, because
        ' later tests share them.
        Dim databases = GARSATOR.SelectDatabase.Databases, itu = GaldeRel.Navigation.SharedItuForm
        Dim nav As New GaldeRel.Navigation
        Try
            ' The picker that Navigation shows on start is closed without a choice.
            WhenShown(Of GARSATOR.SelectDatabase)(Sub(d) d.Close())
            nav.Show()
            Pump()
            ' The list has two entries: the current database at index 0 and the new one at index
            ' 1.
            GARSATOR.SelectDatabase.Databases = New Specialized.StringCollection From {Database.CurrentDatabase, other}
            Using closer = CloseMessageBoxes(New List(Of String)), f = OpenSetupForm()
                WhenShown(Of GARSATOR.SelectDatabase)(Sub(d)
                                                          ' Index 1 chooses the new database.
                                                          Find(Of ListBox)(d).Single.SelectedIndex = 1
                                                          CType(d.AcceptButton, Button).PerformClick()
                                                      End Sub)
                OnTab(Of Button)(f, "Button10").PerformClick()
            End Using
            Assert.Equal(Database.DataBaseName(other), Database.DataBaseName(Database.CurrentDatabase))
            ' The database switched to must report the version the program expects.
            Assert.Equal(PCKBO.Convert.DatabaseVersion, Database.GetDbVersion)
        Finally
            ' Finally restores the shared state even when an assert fails.
            nav.Dispose()
            GARSATOR.SelectDatabase.Databases = databases
            GaldeRel.Navigation.SharedItuForm = itu
        End Try
    End Sub
End Class
