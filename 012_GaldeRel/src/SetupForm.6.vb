Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
        ' Innstillingene hentes før Load binder kontrollene til dem.
        Setup = New Setup
        ' mDashboard refers to the same Setup object as Setup, not to a copy.
        SetupUI = New SetupUI
        SetupMobilePayment = New SetupMobilePayment
        mDashboard = Setup
    End Sub

    ''' <summary>
    ''' OK: skyver verdiene fra kontrollene inn i objektene, lagrer dem og lukker.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Validate commits the field that has focus, so its binding holds the latest value before
        ' it is written.
        Me.Validate()
        ' Bindings set to Never are skipped and keep their object values. All the others are
        ' pushed into the objects, including those nested in group boxes and tab pages.
        For Each b As Binding In AllBindings(Me)
            If b.DataSourceUpdateMode <> DataSourceUpdateMode.Never Then b.WriteValue()
        Next
        ' Repeats what the IdChanged handlers do, so the stored IDs match the pickers at the
        ' moment of saving.
        Setup.GiftCardArticleID = GiftCardArticle.ID
        Setup.CentralizedGiftCardId = CentralizedGiftCardArticle.ID
        Setup.PrePaymentArticleID = PrePaymentArticle.ID
        ' The three objects are saved in turn. If one save throws, the later ones are not saved
        ' and the form stays open.
        Setup.Save()
        SetupUI.Save()
        SetupMobilePayment.Save()
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Nothing is written or saved here. Changes already made to the objects in memory by the
        ' handlers below stay there unsaved.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first. Each control's own bindings come before those of its
    ''' children, so controls inside containers are covered too.
    ''' </summary>
    Private Shared Iterator Function AllBindings(ByVal parent As Control) As IEnumerable(Of Binding)
        For Each c As Control In parent.Controls
            For Each b As Binding In c.DataBindings
                Yield b
            Next
            For Each b In AllBindings(c)
                Yield b
            Next
        Next
    End Function

    ''' <summary>
    ''' En verdi som ikke lar seg tolke (tall, IBAN, BIC ...) meldes, og feltet viser igjen den
    ''' lagrede verdien.
    ''' </summary>
    Private Sub BindingComplete(sender As Object, e As BindingCompleteEventArgs)
        ' Only failed writes from a control into its object are reported; failed reads are
        ' ignored.
        If e.BindingCompleteState <> BindingCompleteState.Success AndAlso e.BindingCompleteContext = BindingCompleteContext.DataSourceUpdate Then
            MessageBox.Show(e.ErrorText, "Ugyldig verdi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' ReadValue puts the object's current value back into the control, replacing the text
            ' that could not be parsed.
            e.Binding.ReadValue()
        End If
    End Sub

    ''' <summary>
    ''' Enter skriver verdien i feltet tilbake med en gang, så BindingComplete sjekker den.
    ''' </summary>
    Private Sub TextBox_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            For Each b As Binding In CType(sender, Control).DataBindings
                ' Forces an immediate write, so a bad value is reported through BindingComplete at
                ' once instead of when focus leaves.
                b.WriteValue()
            Next
            ' Stops the key from reaching the text box, so no new line or beep follows.
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub TextBox60_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox60.KeyDown
        If e.KeyCode = Keys.F12 Then
            e.SuppressKeyPress = True
            ' F12 in this field opens the field chooser instead of being typed.
            F12Press()
        End If
    End Sub

    ''' <summary>
    ''' Velger varefeltet som vises i felt 1 i kassen (Field1OrderForm) blant varens egenskaper.
    ''' </summary>
    Private Sub F12Press()
        ' Only Article properties marked with PCKAttribute are offered, and their names are also
        ' listed in the prompt.
        Dim Names = (From p As ComponentModel.PropertyDescriptor In ComponentModel.TypeDescriptor.GetProperties(GetType(Article))
                     Where p.Attributes(GetType(PCKAttribute)) IsNot Nothing Select p.Name).ToArray
        Using F As New SmartInput
            If F.ShowDialog("Felt 1", "Varefelt (" & String.Join(", ", Names) & ")", Setup.Field1OrderForm, GetType(String)) = DialogResult.OK Then
                ' Accepts a listed name or an empty value, which clears the field. The match is
                ' exact, so a name that differs only in letter case is rejected and the old value
                ' is kept.
                If Names.Contains(CStr(F.Result)) OrElse String.IsNullOrEmpty(CStr(F.Result)) Then
                    Setup.Field1OrderForm = CStr(F.Result)
                Else
                    MessageBox.Show("Varen har ikke feltet " & CStr(F.Result), "Ukjent felt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End Using
    End Sub

    Private Sub GiftCardArticle_IdChanged(sender As Object, e As EventArgs) Handles GiftCardArticle.IdChanged
        ' Keeps Setup in step while the picker changes, before OK is pressed.
        Setup.GiftCardArticleID = GiftCardArticle.ID
    End Sub

    Private Sub CentralizedGiftCardArticle_IdChanged(sender As Object, e As EventArgs) Handles CentralizedGiftCardArticle.IdChanged
        Setup.CentralizedGiftCardId = CentralizedGiftCardArticle.ID
    End Sub

    Private Sub PrePaymentArticle_IdChanged(sender As Object, e As EventArgs) Handles PrePaymentArticle.IdChanged
        Setup.PrePaymentArticleID = PrePaymentArticle.ID
    End Sub

    Private Function FindArticle() As Article
        Using aFind As New SmartSearch(Of Article)()
            ' Tags the search grid with this form's name before it opens.
            aFind.Controls("DataGridView1").Tag = Me.Name
            ' Returns Nothing on cancel, and the callers then leave the current article unchanged.
            If aFind.ShowDialog() = DialogResult.OK Then Return aFind.SelectedItem
        End Using
        Return Nothing
    End Function

    ' Gavekortvare
    Private Sub Button22_Click(sender As Object, e As EventArgs) Handles Button22.Click
        Dim a = FindArticle()
        ' Setting the picker's ID raises IdChanged, which copies the ID into Setup.
        If a IsNot Nothing Then GiftCardArticle.ID = a.ID
    End Sub

    ' Vare for sentralisert gavekort
    Private Sub Button55_Click(sender As Object, e As EventArgs) Handles Button55.Click
        Dim a = FindArticle()
        If a IsNot Nothing Then CentralizedGiftCardArticle.ID = a.ID
    End Sub

    ' Logo: hent fra fil / fjern
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim img = OpenImage()
        ' On cancel OpenImage returns Nothing and the current logo stays.
        If img IsNot Nothing Then Setup.Logo = img
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Setup.Logo = Nothing
    End Sub

    ' Lokal logo: hent fra fil / fjern
    Private Sub Button53_Click(sender As Object, e As EventArgs) Handles Button53.Click
        Dim img = OpenImage()
        If img IsNot Nothing Then Setup.LocalLogo = img
    End Sub

    Private Sub Button58_Click(sender As Object, e As EventArgs) Handles Button58.Click
        Setup.LocalLogo = Nothing
    End Sub

    Private Shared Function OpenImage() As Image
        Using d As New OpenFileDialog With {.Filter = "Bilder|*.png;*.jpg;*.jpeg;*.bmp;*.gif"}
            ' The bytes are read into memory first, so the image is decoded from memory rather
            ' than kept tied to the file.
            If d.ShowDialog = DialogResult.OK Then Return Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(d.FileName)))
        End Using
        Return Nothing
    End Function

    ''' <summary>
    ''' Tar backup av databasen til backupmappen (BackupPath).
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        ' The name combines the database name with a yyyyMMdd_HHmmss stamp, so each backup gets
        ' its own file unless two are taken within the same second, and the names sort in time
        ' order.
        Dim FileName = IO.Path.Combine(Setup.BackupPath, Database.DataBaseName(Database.CurrentDatabase) & "_" & Now.ToString("yyyyMMdd_HHmmss") & ".bak")
        Dim Result = Database.BackupDatabaseToDisk(FileName)
        ' An empty result counts as success; any other text is shown as the error.
        If Result = String.Empty Then
            MessageBox.Show("Backup er tatt til " & FileName, "Backup", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(Result, "Klarte ikke ta backup", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Legger tilbake en backup over gjeldende database.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        Using d As New OpenFileDialog With {.Filter = "Backup|*.bak|Alle filer|*.*", .InitialDirectory = Setup.BackupPath}
            ' The restore can be abandoned at two points: by cancelling the file dialog or by not
            ' confirming the overwrite.
            If d.ShowDialog <> DialogResult.OK Then Exit Sub
            If MessageBox.Show("Alle data i " & Database.DataBaseName(Database.CurrentDatabase) & " blir erstattet med backupen. Fortsette?", "Legg tilbake backup", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then Exit Sub
            Dim Result = Database.RestoreDatabase(d.FileName)
            ' As with backup, an empty result string counts as success.
            If Result = String.Empty Then
                MessageBox.Show("Backupen er lagt tilbake.", "Backup", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(Result, "Klarte ikke legge tilbake backup", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Using
    End Sub

    Private Shared Sub ShowForm(ByVal F As Form)
        ' The form is disposed once its modal dialog closes, so each caller passes a new instance.
        Using F
            F.ShowDialog()
        End Using
    End Sub

    ' Registre og verktøy
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        ShowForm(New RegionalInfoForm)
    End Sub

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        ShowForm(New PostalCodesForm)
    End Sub

    Private Sub Button24_Click(sender As Object, e As EventArgs) Handles Button24.Click
        ShowForm(New CustomMessagesForm)
    End Sub

    Private Sub Button38_Click(sender As Object, e As EventArgs) Handles Button38.Click
        ShowForm(New SetupRemindersForm)
    End Sub

    Private Sub Button39_Click(sender As Object, e As EventArgs) Handles Button39.Click
        ShowForm(New BookingAccountMappingForm)
    End Sub

    Private Sub Button45_Click(sender As Object, e As EventArgs) Handles Button45.Click
        ShowForm(New IntegratedUnitsForm)
    End Sub

    Private Sub Button47_Click(sender As Object, e As EventArgs) Handles Button47.Click
        ShowForm(New FavouritesHelpForm)
    End Sub

    Private Sub Button59_Click(sender As Object, e As EventArgs) Handles Button59.Click
        ShowForm(New FavouriteArticlesForm(0))
    End Sub

    Private Sub Button29_Click(sender As Object, e As EventArgs) Handles Button29.Click
        ShowForm(New QueryForm)
    End Sub

    Private Sub Button54_Click(sender As Object, e As EventArgs) Handles Button54.Click
        ShowForm(New SQLServerCheckerForm)
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ShowForm(New ResetDataForm)
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ShowForm(New ConvertToExtraCompanyForm)
    End Sub

    ''' <summary>
    ''' Skriver ut regnskapsoppsettet (PrintPage: innstillinger, kontoer, bokføringsgrupper og
    ''' bankkort) i forhåndsvisning.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Fresh fonts are made for each print run. They and the page counter are fields because
        ' the PrintPage handler reads them.
        mStdFont = New Drawing.Font("Arial", 9)
        mBldFont = New Drawing.Font("Arial", 9, FontStyle.Bold)
        mItlFont = New Drawing.Font("Arial", 9, FontStyle.Italic)
        mLrgFont = New Drawing.Font("Arial", 11, FontStyle.Bold)
        mELrgFont = New Drawing.Font("Arial", 14, FontStyle.Bold)
        ' Restarting at 0 makes page numbering start over for each preview.
        mPageNumber = 0
        ' OriginAtMargins makes PrintPage's drawing coordinates start at the page margins.
        Using doc As New Printing.PrintDocument With {.OriginAtMargins = True}
            ' When no printer is configured, the system default printer is used.
            If Not String.IsNullOrEmpty(Setup.Printer) Then doc.PrinterSettings.PrinterName = Setup.Printer
            AddHandler doc.PrintPage, AddressOf PrintPage
            Using d As New PrintPreviewDialog With {.Document = doc}
                d.ShowDialog()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Brukernavn og passord for regnskapssystemet gjelder bare UniMicro, og det samme gjør importen
    ''' av varer og kunder derfra.
    ''' </summary>
    Private Sub ComboBox7_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox7.SelectedIndexChanged
        ' The TypeOf test covers an empty selection or a non-enum item. In both cases the UniMicro
        ' groups are hidden.
        Dim UniMicro = TypeOf ComboBox7.SelectedItem Is AccountingJournalTypeEnum AndAlso CType(ComboBox7.SelectedItem, AccountingJournalTypeEnum) = AccountingJournalTypeEnum.UniMicro
        GroupBox9.Visible = UniMicro
        GroupBox46.Visible = UniMicro
    End Sub

    ''' <summary>
    ''' Tester innloggingen i UniMicro med brukernavnet som er satt.
    ''' </summary>
    Private Sub Button86_Click(sender As Object, e As EventArgs) Handles Button86.Click
        Try
            ' Connect returns the name that is shown on success; any failure is shown as its
            ' message.
            Dim Name = New ElectronicVouchers.UniMicro().Connect(Setup.AccountingJournalUsername)
            MessageBox.Show("Koblet til UniMicro som " & Name, "UniMicro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Kunne ikke koble til UniMicro", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Åpner adressen til nettkassen.
    ''' </summary>
    Private Sub LinkLabel3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        ' A blank address does nothing; otherwise the address is handed to the system to open.
        If Not String.IsNullOrWhiteSpace(Setup.WebRegisterUrl) Then Process.Start(Setup.WebRegisterUrl)
    End Sub

    ''' <summary>
    ''' Sjekker lisensen hos lisenstjeneren.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim State = New Licence().CheckLicence(Setup)
        ' The state is shown by name. Only Valid gets the information icon; every other state gets
        ' a warning.
        MessageBox.Show("Lisensen er " & State.ToString, "Lisens", MessageBoxButtons.OK, If(State = Licence.LicenceState.Valid, MessageBoxIcon.Information, MessageBoxIcon.Warning))
    End Sub

    ''' <summary>
    ''' Registrerer denne maskinen og brukeren på lisensen.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        If New Licence().Login(Setup) Then
            MessageBox.Show("Maskinen er registrert på lisensen.", "Lisens", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Lisenstjeneren godtok ikke registreringen.", "Lisens", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Sender en prøve-e-post til administratoren (AdminEmail).
    ''' </summary>
    Private Sub Button61_Click(sender As Object, e As EventArgs) Handles Button61.Click
        ' The test mail goes from the default address to SetupUI.AdminEmail, with empty fields
        ' after the recipient. An empty result counts as success.
        Dim Result = Email.SendEmail(False, Setup.LicenceNo, Setup.DefaultEmail, Setup.Name, SetupUI.AdminEmail, String.Empty, String.Empty, "Test fra GaldeRel", "Denne e-posten viser at e-post til administrator virker.")
        If Result = String.Empty Then
            MessageBox.Show("E-post er sendt til " & SetupUI.AdminEmail, "E-post", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(Result, "Kunne ikke sende e-post", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Shared Function ChooseFolder(ByVal Path As String) As String
        Using d As New FolderBrowserDialog With {.SelectedPath = Path}
            ' Cancelling returns the old path, so the callers' assignment leaves the setting
            ' unchanged.
            If d.ShowDialog = DialogResult.OK Then Return d.SelectedPath
        End Using
        Return Path
    End Function

    ' Mapper: bilag, kundeskjermens bilder, regnskapsfiler, Kodabas, Bestseller
    Private Sub Button65_Click(sender As Object, e As EventArgs) Handles Button65.Click
        Setup.DefaultAccountingJournalPath = ChooseFolder(Setup.DefaultAccountingJournalPath)
    End Sub

    Private Sub Button67_Click(sender As Object, e As EventArgs) Handles Button67.Click
        Setup.CustomerScreenImageCatalog = ChooseFolder(Setup.CustomerScreenImageCatalog)
    End Sub

    Private Sub Button71_Click(sender As Object, e As EventArgs) Handles Button71.Click
        Setup.AccountingJournalPath = ChooseFolder(Setup.AccountingJournalPath)
    End Sub

    Private Sub Button69_Click(sender As Object, e As EventArgs) Handles Button69.Click
        Setup.KodabasPath = ChooseFolder(Setup.KodabasPath)
    End Sub

    Private Sub Button68_Click(sender As Object, e As EventArgs) Handles Button68.Click
        Setup.BestsellerPath = ChooseFolder(Setup.BestsellerPath)
    End Sub

    ''' <summary>
    ''' Filen varene eksporteres til.
    ''' </summary>
    Private Sub Button70_Click(sender As Object, e As EventArgs) Handles Button70.Click
        ' Choosing an existing file raises no overwrite question, since the file is only named
        ' here and not written.
        Using d As New SaveFileDialog With {.FileName = Setup.ArticleExportFileName, .OverwritePrompt = False}
            If d.ShowDialog = DialogResult.OK Then Setup.ArticleExportFileName = d.FileName
        End Using
    End Sub
End Class
