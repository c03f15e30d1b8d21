Imports PELLANOR, GARSATOR
Imports PCKBO
Imports System.Windows.Forms

Partial Public Class SetupForm
    Inherits Form

#Region " Fields "

    ''' <summary>
    ''' WithEvents: assigning another article moves its Handles-bound event handlers over.
    ''' </summary>
    Private WithEvents GiftCardArticle As Article

    Private WithEvents CentralizedGiftCardArticle As Article

    Private WithEvents PrePaymentArticle As Article

    Private SetupUI As SetupUI

    Private SetupMobilePayment As SetupMobilePayment

    ''' <summary>
    ''' Dashbordinnstillingene (SendTurnover, DashboardRESTUrl) ligger i Setup.
    ''' </summary>
    Private mDashboard As Setup

#End Region

    ''' <summary>
    ''' Filen ordrene importeres fra (OrderImportFileName). Knappen er en av "..."-knappene ved
    ''' filstiene (Button65-71).
    ''' </summary>
    Private Sub Button66_Click(sender As Object, e As EventArgs) Handles Button66.Click
        ' CheckFileExists is off so a path to a file that does not exist yet can be chosen. The
        ' dialog opens on the current setting, and the setting is only replaced on OK, so Cancel
        ' keeps the old path.
        Using d As New OpenFileDialog With {.FileName = Setup.OrderImportFileName, .CheckFileExists = False}
            If d.ShowDialog = DialogResult.OK Then Setup.OrderImportFileName = d.FileName
        End Using
    End Sub


#Region " Innlogging "

    ''' <summary>
    ''' Bytter til en annen database i velgeren; startvinduet åpner den som ved start.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' Every open Navigation window reopens Database.CurrentDatabase, read after the selector
        ' closes. If the selector is cancelled, nothing is reopened.
        Using f As New SelectDatabase
            If f.ShowDialog = DialogResult.OK Then
                ' ToList takes a snapshot of OpenForms, so forms opened or closed by OpenDatabase
                ' do not change the collection while the loop runs.
                For Each n In Application.OpenForms.OfType(Of Navigation).ToList
                    n.OpenDatabase(Database.CurrentDatabase)
                Next
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Logger ut: lukker administrasjonsvinduet og kassene, så bare startvinduet med
    ''' innloggingsknappene står igjen.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        ' The forms are collected into a list first, because closing a form while enumerating
        ' OpenForms would change that collection during the loop.
        Dim Forms = Application.OpenForms.Cast(Of Form).Where(Function(f) TypeOf f Is MainFormNew OrElse TypeOf f Is orderform).ToList
        ' BeginInvoke queues the closes to run after this click handler has returned, so no window
        ' is closed in the middle of the current event.
        BeginInvoke(New MethodInvoker(Sub() Forms.ForEach(Sub(f) f.Close())))
    End Sub

#End Region

#Region " Backup "

    ''' <summary>
    ''' Tar backup til backupmappen og sender den dit backupinnstillingene sier: FTP-serveren
    ''' (sftp://-adresse: SFTP), ellers på e-post. Også etter dagsoppgjøret (BackupAfterDaystaking).
    ''' </summary>
    Friend Shared Sub SendBackup(ByVal Setup As Setup)
        ' The name is the database name plus a timestamp to the second. Backups taken in different
        ' seconds get distinct files; two taken within the same second get the same name.
        Dim FileName = IO.Path.Combine(Setup.BackupPath, Database.DataBaseName(Database.CurrentDatabase) & "_" & Now.ToString("yyyyMMdd_HHmmss") & ".bak")
        Dim Result = Database.BackupDatabaseToDisk(FileName)
        ' BackupDatabaseToDisk returns an empty string on success and the error text otherwise. On
        ' error the text is shown and nothing is sent.
        If Result <> String.Empty Then
            MessageBox.Show(Result, "Klarte ikke ta backup", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        ' The status window stays up while sending. It is unloaded either in the completion
        ' callback or in the WarningException handler.
        Dim S As New Status("Sender backup...")
        Try
            ' SendBackupAsync reports back through two callbacks. The progress callback shows each
            ' non-Nothing message and never sets Cancel, so sending is not stopped from here. The
            ' completion callback closes the status window and shows the result, with an
            ' Information icon on success and an Error icon otherwise.
            Database.SendBackupAsync(Setup.LicenceNo, Setup.Name, FileName, Setup.BackupEmail, Setup.BackupFTPServer, Setup.BackupFTPPort, Setup.BackupFTPCatalog, Setup.BackupFTPUser, Setup.BackupFTPPsw, Setup.DefaultEmail, Setup.Name,
                                     Sub(Message As String, Percentage As Integer, ByRef Cancel As Boolean)
                                         If Message IsNot Nothing Then S.DisplayText(Message)
                                     End Sub,
                                     Sub(Success As Boolean, Message As String)
                                         S.unload()
                                         MessageBox.Show(Message, "Backup", MessageBoxButtons.OK, If(Success, MessageBoxIcon.Information, MessageBoxIcon.Error))
                                     End Sub)
        Catch ex As System.ComponentModel.WarningException
            S.unload()
            MessageBox.Show(ex.Message, "Backup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        ' Bindings on the backup tab are written to Setup first, so values edited in the window
        ' but not yet committed are the ones the backup uses.
        For Each b As Binding In AllBindings(TabPage6)
            b.WriteValue()
        Next
        ' The shared SendBackup is called with this form's Setup, the same path used after the
        ' day's settlement.
        SendBackup(Setup)
    End Sub

    ''' <summary>
    ''' Viser SQL-serveren og databasen programmet står på.
    ''' </summary>
    Private Sub Button41_Click(sender As Object, e As EventArgs) Handles Button41.Click
        Dim Info = Database.GetSqlInfo()
        MessageBox.Show("Server: " & Info.ServerName & vbNewLine & "Versjon: " & Info.ServerVersion & vbNewLine & "Database: " & Info.DbName & vbNewLine & "Database-ID: " & Info.DbGuid.ToString, "Databaseinfo", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region

#Region " Språk "

    ''' <summary>
    ''' Kulturen (språk og tallformat) programmet starter med, f.eks. nb-NO eller sv-SE.
    ''' </summary>
    Private Sub Button25_Click(sender As Object, e As EventArgs) Handles Button25.Click
        Using F As New SmartInput
            ' The dialog is prefilled with SharedCultureSpecificLanguage.
            If F.ShowDialog("Kultur", "Språkkode (f.eks. nb-NO, sv-SE, da-DK, en-GB)", Setup.SharedCultureSpecificLanguage, GetType(String)) = DialogResult.OK Then
                Try
                    ' GetCultureInfo both checks and normalizes the code: "nb-no" gives Name
                    ' "nb-NO". An empty entry gives the invariant culture, whose Name is empty, so
                    ' the setting is cleared just as Button48 does.
                    Setup.CultureSpecificLanguage = Globalization.CultureInfo.GetCultureInfo(CStr(F.Result)).Name
                Catch ex As Globalization.CultureNotFoundException
                    MessageBox.Show("Ukjent språkkode " & CStr(F.Result), "Kultur", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
        End Using
    End Sub

    Private Sub Button48_Click(sender As Object, e As EventArgs) Handles Button48.Click
        ' Clears the culture setting to an empty name.
        Setup.CultureSpecificLanguage = String.Empty
    End Sub

#End Region

#Region " Bankterminal, vekt, SMS, Kodabas, Bestseller "

    ''' <summary>
    ''' Tester terminalen (Ingenico Pluto) med en X-rapport.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        ' Nothing happens, and no message is shown, unless the shared terminal form exists and
        ' ITUInUse is set.
        If Navigation.SharedItuForm IsNot Nothing AndAlso Setup.ITUInUse Then
            ' Operation must be set before ShowDialog so the dialog runs the X print. LastStatus
            ' is read once the dialog has closed.
            Navigation.SharedItuForm.Operation = PCKBO.ItuFormOperationEnum.XPrint
            Navigation.SharedItuForm.ShowDialog()
            MessageBox.Show(Navigation.SharedItuForm.LastStatus, "Test terminal", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Leser vekten med innstillingene slik de står i vinduet.
    ''' </summary>
    Private Sub Button42_Click(sender As Object, e As EventArgs) Handles Button42.Click
        ' Only the scale group's bindings are written, so Init gets the scale settings as they
        ' stand in the window, even before the rest of the setup is saved.
        For Each b As Binding In AllBindings(GroupBox5)
            b.WriteValue()
        Next
        Weight.Init(Setup.WeightPort, Setup.WeightBaudRate, Setup.WeightParity, Setup.WeightBits, Setup.WeightStopBits, Setup.WeightHandShake, Setup.WeightMinValue, Setup.WeightStartPos, Setup.WeightLength, Setup.WeightDecimalSeparator, Setup.WeightCommand, Setup.WeightFactor, Setup.WeightSendSuffix, Setup.WeightReceiveTerminator, Setup.WeightReadTimeout, Setup.WeightReadRetries)
        ' IsOpen is checked after Init to find out whether the port could be opened. If it could
        ' not, the read is not attempted.
        If Not Weight.IsOpen Then
            MessageBox.Show("Fikk ikke kontakt med vekten på " & Setup.WeightPort, "Test vekt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Using F As New ReadWeightForm
            ' The weight is only reported when ReadWeightForm returns OK, taking the value from
            ' its TextBox1.
            If F.ShowDialog = DialogResult.OK Then MessageBox.Show("Vekten viser " & F.TextBox1.Text & " kg", "Test vekt", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Using
    End Sub

    ''' <summary>
    ''' Lukker porten til vekten, så den kan brukes av andre.
    ''' </summary>
    Private Sub Button37_Click(sender As Object, e As EventArgs) Handles Button37.Click
        Weight.close()
    End Sub

    ''' <summary>
    ''' Sender en SMS med lisensnummeret og SMS-passordet som er satt.
    ''' </summary>
    Private Sub Button35_Click(sender As Object, e As EventArgs) Handles Button35.Click
        ShowForm(New SendSMSForm)
    End Sub

    ''' <summary>
    ''' Status for en SMS-bunke.
    ''' </summary>
    Private Sub Button36_Click(sender As Object, e As EventArgs) Handles Button36.Click
        Using F As New SmartInput
            ' The batch number defaults to 0. The result form is opened with the entered value
            ' converted by CInt.
            If F.ShowDialog("SMS-status", "Bunkenummer", 0, GetType(Integer)) = DialogResult.OK Then ShowForm(New SendSMSResultForm With {.BatchId = CInt(F.Result)})
        End Using
    End Sub

    ''' <summary>
    ''' Sjekker at Kodabas-mappen finnes.
    ''' </summary>
    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        For Each b As Binding In AllBindings(GroupBox16)
            b.WriteValue()
        Next
        ' A blank or whitespace path goes to the "not found" message without touching the disk.
        If Not String.IsNullOrWhiteSpace(Setup.KodabasPath) AndAlso IO.Directory.Exists(Setup.KodabasPath) Then
            ' GetFiles without a search option counts only files directly in the folder, not in
            ' subfolders.
            MessageBox.Show("Fant " & Setup.KodabasPath & " (" & IO.Directory.GetFiles(Setup.KodabasPath).Length & " filer)", "Kodabas", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Finner ikke mappen " & Setup.KodabasPath, "Kodabas", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Logger inn på Bestseller-serveren (FTP) og leser mappen.
    ''' </summary>
    Private Sub Button43_Click(sender As Object, e As EventArgs) Handles Button43.Click
        For Each b As Binding In AllBindings(GroupBox13)
            b.WriteValue()
        Next
        ' The catalog is appended to the server with "/" only when it is set. For example, server
        ' "host" with catalog "in" gives "host/in", and an empty catalog leaves just "host".
        Dim F As New Ftp With {.Server = Setup.BestsellerServer & If(String.IsNullOrEmpty(Setup.BestSellerCatalog), "", "/" & Setup.BestSellerCatalog), .Port = Setup.BestSellerPort, .User = Setup.BestSellerUsername, .Password = Setup.BestSellerPassword}
        Try
            ' The listing is split on CR and LF with empty entries removed, so "a" CR LF "b" CR LF
            ' counts as 2 files. Any exception from the connection is shown instead.
            Dim Files = F.ListDirectory(String.Empty).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            MessageBox.Show("Koblet til " & Setup.BestsellerServer & " (" & Files.Length & " filer)", "Bestseller", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Kunne ikke koble til Bestseller", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region " Kasse og verktøy "

    ''' <summary>
    ''' Each button in this region only builds its tool window and hands it to ShowForm. The
    ''' exception is Button60, which shows its form modally itself.
    ''' </summary>
    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        ShowForm(New DaysTakingGroupsForm)
    End Sub

    Private Sub Button74_Click(sender As Object, e As EventArgs) Handles Button74.Click
        ShowForm(New ImportOpenInvoicesForm)
    End Sub

    Private Sub Button73_Click(sender As Object, e As EventArgs) Handles Button73.Click
        ShowForm(New ReadOcrForm)
    End Sub

    Private Sub Button26_Click(sender As Object, e As EventArgs) Handles Button26.Click
        ShowForm(New JoinCustomersForm)
    End Sub

    ''' <summary>
    ''' Oppdaterer de aktive varene fra de eksterne databasene; skjemaet lagrer ikke selv, så de endrede varene lagres her.
    ''' </summary>
    Private Sub Button60_Click(sender As Object, e As EventArgs) Handles Button60.Click
        ' Articles is the list that changes are accepted on after the form closes.
        Dim Articles As New SmartList(Of Article)(True)
        ' ToList gives the form a new list holding the same Article objects, so edits it makes to
        ' those articles are seen through Articles. The external databases are passed as a fresh
        ' SmartList.
        Using F As New UpdateArticlesForm With {.ExternalDatabases = New SmartList(Of ExternalDatabase)(True), .Articles = Articles.ToList}
            F.ShowDialog()
            ' AcceptChanges is called only when the form reports ArticlesChanged, so closing the
            ' form without changes calls nothing on the list.
            If F.ArticlesChanged Then Articles.AcceptChanges()
        End Using
    End Sub

    Private Sub Button57_Click(sender As Object, e As EventArgs) Handles Button57.Click
        ShowForm(New ExternalDatabaseForm)
    End Sub

    Private Sub Button56_Click(sender As Object, e As EventArgs) Handles Button56.Click
        ShowForm(New ArticleLabelForm)
    End Sub

    Private Sub Button46_Click(sender As Object, e As EventArgs) Handles Button46.Click
        ShowForm(New ComboDiscountsForm)
    End Sub

    Private Sub Button51_Click(sender As Object, e As EventArgs) Handles Button51.Click
        ShowForm(New ValidGiftCardsForm)
    End Sub

    Private Sub Button44_Click(sender As Object, e As EventArgs) Handles Button44.Click
        ShowForm(New ITUCardsForm)
    End Sub

    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click
        ShowForm(New ArticleNotInvoicedForm)
    End Sub

    Private Sub Button28_Click(sender As Object, e As EventArgs) Handles Button28.Click
        ShowForm(New CommissionsForm)
    End Sub

    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        ShowForm(New ProductLinesForm)
    End Sub

    Private Sub Button49_Click(sender As Object, e As EventArgs) Handles Button49.Click
        ' Like the other launchers here, this handler stores nothing itself, so any saving is left
        ' to the form it opens.
        ShowForm(New WaiterMessagesForm)
    End Sub

#End Region


End Class
