' Prints a two-page summary of the accounting setup held in Setup, and handles several buttons on
' the setup form. PrintPage is driven by a print document. The call that brings mPageNumber to 1
' draws the general settings, the accounts with their explanations and the VAT rates, then asks
' for another page. The next call draws posting groups and bank cards in two columns side by side.
' DrawSetting and DrawDescription share a ByRef vertical cursor with PrintPage, so each row begins
' below the previous one. The import handler takes a backup, reads records from a chosen database,
' then switches Database.CurrentDatabase back before saving them.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO
Imports System.ComponentModel
Imports System.Drawing.Printing
Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Settings object whose values PrintPage prints, and which the import and backup handler also
    ''' reads.
    ''' </summary>
    Private Setup As Setup
    ''' <summary>
    ''' Fonts used by PrintPage and its helpers: regular values, bold labels, italic explanations,
    ''' and two heading sizes.
    ''' </summary>
    Private mStdFont, mBldFont, mItlFont,
            mLrgFont, mELrgFont As Drawing.Font
    ''' <summary>
    ''' mPageNumber persists between PrintPage calls and decides which page's content is drawn. The
    ''' height and width fields are recomputed on every call.
    ''' </summary>
    Private mPageHeight, mPageWidth, mPageNumber As Integer
    ''' <summary>
    ''' Print-page handler. The sender is expected to be the PrintDocument that raised the event.
    ''' </summary>
    Private Sub PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim PageDocument As Printing.PrintDocument = sender

        ' Only when previewing with OriginAtMargins set, the graphics origin is shifted by the
        ' printer's hard margins. Real printing is not translated.
        If PageDocument.PrintController.IsPreview = True AndAlso PageDocument.OriginAtMargins = True Then
            e.Graphics.TranslateTransform(e.PageSettings.HardMarginX, e.PageSettings.HardMarginY)
        End If

        ' Chooses the drawable size. With margin origin, a 850×1100 page with 50 margins gives
        ' 750×1000; otherwise the full page bounds are used.
        If PageDocument.OriginAtMargins = True Then
            mPageHeight = e.MarginBounds.Height
            mPageWidth = e.MarginBounds.Width
        Else
            mPageHeight = e.PageBounds.Height
            mPageWidth = e.PageBounds.Width
        End If

        ' Layout: labels start at Margin1, values at Column1, and the value width is the page
        ' width less 250. For example, 750 - 250 = 500.
        Dim PositionY As Single = 40
        Dim Margin1 As Single = 0
        Dim Column1 As Single = 250
        Dim Column2 As Single = mPageWidth - 250
        ' Counts calls. Page 1 returns early with HasMorePages set. Every later call falls through
        ' to the posting group and bank card layout.
        mPageNumber += 1
        e.Graphics.DrawString("Regnskapsoppsett for " & Setup.Name, mELrgFont,
            Brushes.Black, New RectangleF(0, 0, Width, mELrgFont.GetHeight(e.Graphics)))
        If mPageNumber = 1 Then
            ' The enum is converted through its TypeDescriptor converter, so any converter
            ' attached to the enum decides the printed text; otherwise the member name is used.
            DrawSetting("Regnskapssystem", TypeDescriptor.GetConverter(GetType(AccountingJournalTypeEnum)).ConvertToString(Setup.AccountingJournalType), e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawSetting("E-post til regnskapsfører", Setup.AccountantEmail, e.Graphics, Margin1, Column1, Column2, PositionY)
            ' Extra 10-unit gaps separate groups of related settings.
            PositionY += 10
            DrawSetting("Bilagsart på hovedboksføringer", Setup.VoucherTypeGeneral, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawSetting("Bilagsart på faktura i reskontro", Setup.VoucherTypeInvoice, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawSetting("Bilagsart på kreditnota i reskontro", Setup.VoucherTypeCreditNote, e.Graphics, Margin1, Column1, Column2, PositionY)
            PositionY += 10
            DrawSetting("Neste fakturanr", Setup.NextInvoiceNo, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawSetting("Neste dagsoppgjørsnr", Setup.NextCashSpecificationNo, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawSetting("Neste kassejournalnr", Setup.NextCashJournalNo, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawSetting("Neste fakturajournalnr", Setup.NextInvoiceJournalNo, e.Graphics, Margin1, Column1, Column2, PositionY)
            PositionY += 10
            DrawSetting("Kassebeholdningskonto", Setup.CashAccount, e.Graphics, Margin1, Column1, Column2, PositionY)
            ' Each DrawDescription call sits directly after the DrawSetting it explains, because
            ' it moves back up one row to print beside that setting.
            DrawDescription("NB. Dersom man angir mer enn 4 siffer vil Galderel flagge dette som en kundepost ved overføring til regnskap.", e.Graphics, Column1, Column2, PositionY)
            DrawSetting("Kasse uttakskonto", Setup.CashWithDrawalAccount, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawDescription("Her mellomføres uttak i kassen. Kvitteringen føres dernest mot denne og faktisk kostnadskonto", e.Graphics, Column1, Column2, PositionY)
            DrawSetting("Øreavrundingskonto", Setup.RoundingAccount, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawSetting("Tilgodelappkonto", Setup.ReturnAccount, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawDescription("Både utskrift og mottak av tilgodelapper føres mot denne konto", e.Graphics, Column1, Column2, PositionY)
            DrawSetting("Gavekortkonto", Setup.GiftAccount, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawDescription("Gavekort som betalingsmiddel føres mot denne konto. Du setter som oftest samme konto i poteringsmalen til gavekortvaren.", e.Graphics, Column1, Column2, PositionY)
            DrawSetting("Kassediffkonto", Setup.DaysTakingDifferenceAccount, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawDescription("Differanse ved opptelling av kasse føres hit.", e.Graphics, Column1, Column2, PositionY)
            DrawSetting("Bankkort konto", Setup.StandardAccountingBankAccount, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawDescription("Dersom det ikke er angitt noen konto på bankkortet som er brukt, vil det føres hit. NB. Dersom man angir mer enn 4 siffer vil Galderel flagge dette som en kundepost ved overføring til regnskap.", e.Graphics, Column1, Column2, PositionY)
            DrawSetting("Betalingsautomat konto", Setup.CashMachineAccount, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawSetting("Hotellbooking konto", Setup.SentToBookingAccount, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawDescription("NB. Dersom man angir mer enn 4 siffer vil Galderel flagge dette som en kundepost ved overføring til regnskap.", e.Graphics, Column1, Column2, PositionY)
            DrawSetting("Fakturagebyr konto", Setup.InvoiceFeeAccount, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawSetting("Fakturageb. kto (fri)", Setup.InvoiceFeeFreeAccount, e.Graphics, Margin1, Column1, Column2, PositionY)
            ' Only the VAT ID is stored for the invoice fee, so a Vat is built from it to print
            ' its percentage.
            DrawSetting("Fakturagebyr mva", New Vat(Setup.InvoiceFeeVatID).Percentage, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawSetting("Mobilbetaling konto", Setup.mCash_Account, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawDescription("Hvis denne kontoen er satt vil det dukke opp en knapp for å kunne angi at man tok imot mobilbetaling i kassepunktet. NB. Dersom man angir mer enn 4 siffer vil Galderel flagge dette som en kundepost ved overføring til regnskap.", e.Graphics, Column1, Column2, PositionY)
            DrawSetting("Tips konto", Setup.ExtraAccount, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawDescription("Hvis denne kontoen er satt vil det dukke opp mulighet for å angi tips på dagsoppgjøret. Beløpet som angis på dagsoppgjør føres så på denne konto istedet for på kassadiff. NB. Dersom man angir mer enn 4 siffer vil Galderel flagge dette som en kundepost ved overføring til regnskap.", e.Graphics, Column1, Column2, PositionY)
            DrawSetting("Bankinterim konto", Setup.BankInterimAccount, e.Graphics, Margin1, Column1, Column2, PositionY)
            DrawDescription("Hvis denne kontoen er satt vil denne konto benyttes istedet for diffkontoen, dersom man har skrudd på 'Bruk beregnede verdier', slik at banktall fra kvitteringer interimsføres her og det faktiske bankoppgjøret føres så mot korrekt konto med motkonto her.", e.Graphics, Column1, Column2, PositionY)
            PositionY += 10
            e.Graphics.DrawString("MVA satser", mLrgFont, Brushes.Black, Margin1, PositionY)
            PositionY += mLrgFont.GetHeight(e.Graphics)
            ' Each VAT rate gets one row. The label is the name plus percentage, and the value is
            ' the sale account plus the external code, or a "not set" placeholder when the code is
            ' empty. The value box is 300 wide.
            For Each o As Vat In New SmartList(Of Vat)(True)
                DrawSetting(o.Name & " (" & CStr(o.Percentage) & ")",
                    CStr(o.AccountSale) & ", kode i " & TypeDescriptor.GetConverter(GetType(AccountingJournalTypeEnum)).ConvertToString(Setup.AccountingJournalType) & ": " & If(o.ExternalVatCode = String.Empty, "* ikke angitt *", o.ExternalVatCode),
                    e.Graphics, Margin1, Column1, 300, PositionY)
            Next o
            PositionY = 10
            ' Requesting another page makes the print system call PrintPage again. The return
            ' skips the second-page layout on this call.
            e.HasMorePages = True
            Exit Sub
        End If

        ' Saved so the bank card column on the right can restart at the same top as the posting
        ' group table.
        Dim TempLastY As Single = PositionY

        ' Column headers line up with the per-group values drawn at Column1, +50, +100 and +150.
        e.Graphics.DrawString("Hovedgrupper", mLrgFont, Brushes.Black, Margin1, PositionY)
        e.Graphics.DrawString("Kto", mStdFont, Brushes.Black, Column1, PositionY)
        e.Graphics.DrawString("Alt.kto", mStdFont, Brushes.Black, Column1 + 50, PositionY)
        e.Graphics.DrawString("Fritt", mStdFont, Brushes.Black, Column1 + 100, PositionY)
        e.Graphics.DrawString("Fri kode", mStdFont, Brushes.Black, Column1 + 150, PositionY)
        PositionY += mLrgFont.GetHeight(e.Graphics)
        For Each aPostingGroup As PostingGroup In New SmartList(Of PostingGroup)(True)
            ' The name is clipped to a box 175 wide (250 - 0 - 75), ending before the VAT
            ' percentage drawn at 180 (250 - 70).
            e.Graphics.DrawString(aPostingGroup.Name, mBldFont, Brushes.Black,
                New RectangleF(Margin1, PositionY, Column1 - Margin1 - 75, mBldFont.GetHeight(e.Graphics)))
            ' VAT percentages and the two accounts print only for groups with VatTax set. The free
            ' account and free VAT code print for every group.
            If aPostingGroup.VatTax = True Then
                ' The quoted '%' in the format string is a literal, so 25 prints as "25%" without
                ' the percent scaling. A second rate is appended as "25%/15%" only when Account2
                ' is positive.
                e.Graphics.DrawString(aPostingGroup.Vat1.Percentage.ToString("0'%'") & If(aPostingGroup.Account2 > 0, "/" & aPostingGroup.Vat2.Percentage.ToString("0'%'"), String.Empty),
                    mStdFont, Brushes.Black, Column1 - 70, PositionY)
                e.Graphics.DrawString(aPostingGroup.Account, mStdFont, Brushes.Black, Column1, PositionY)
                If aPostingGroup.Account2 > 0 Then
                    e.Graphics.DrawString(aPostingGroup.Account2, mStdFont, Brushes.Black, Column1 + 50, PositionY)
                End If
            End If
            e.Graphics.DrawString(aPostingGroup.FreeAccount, mStdFont, Brushes.Black, Column1 + 100, PositionY)
            e.Graphics.DrawString(If(aPostingGroup.FreeVatCode = String.Empty, "* ikke angitt *", aPostingGroup.FreeVatCode), mStdFont, Brushes.Black, Column1 + 150, PositionY)
            PositionY += mBldFont.GetHeight(e.Graphics)
        Next aPostingGroup
        ' Rewinds the cursor to the table top so the cards print in a second column at x=500.
        PositionY = TempLastY
        e.Graphics.DrawString("Bankkort", mLrgFont, Brushes.Black, 500, PositionY)
        e.Graphics.DrawString("Kto", mStdFont, Brushes.Black, 720, PositionY)
        PositionY += mLrgFont.GetHeight(e.Graphics)
        For Each aITUCard As ITUCard In New SmartList(Of ITUCard)(True)
            ' A card is listed if it is flagged for the cash specification or has a positive
            ' account. Cards with neither are skipped.
            If aITUCard.ShowOnCashSpesification Or aITUCard.Account > 0 Then
                ' Label spans x 500–720 and the account prints at 720 in a box 100 wide.
                DrawSetting(aITUCard.BBSID & " - " & aITUCard.Name, aITUCard.Account, e.Graphics, 500, 720, 100, PositionY)
            End If
        Next aITUCard
    End Sub
    ''' <summary>
    ''' Draws one labelled row: a bold label clipped to one line between Column1 and Column2, and
    ''' the value at Column2 with the given width. The cursor advances by the bold font height, so
    ''' value text never sets the row height.
    ''' </summary>
    Private Sub DrawSetting(ByVal Description As String, ByVal Value As String, ByVal g As Drawing.Graphics, ByVal Column1 As Single, ByVal Column2 As Single, ByVal Width As Single, ByRef PositionY As Single)
        g.DrawString(Description, mBldFont, Brushes.Black, New RectangleF(Column1, PositionY, Column2 - Column1, mBldFont.GetHeight(g)))
        g.DrawString(Value, mStdFont, Brushes.Black, New RectangleF(Column2, PositionY, Width, mStdFont.GetHeight(g)))
        PositionY += mBldFont.GetHeight(g)
    End Sub
    ''' <summary>
    ''' Prints an italic explanation beside the setting just drawn. The text is indented 70,
    ''' narrowed by 70, and starts back up one bold row.
    ''' </summary>
    Private Sub DrawDescription(ByVal Description As String, ByVal g As Drawing.Graphics, ByVal Column As Single, ByVal Width As Single, ByRef PositionY As Single)
        Width -= 70
        Column += 70
        PositionY -= mBldFont.GetHeight(g)
        ' Measures the wrapped height at the narrowed width. For a Width of 500, text wraps at
        ' 430, and the cursor then advances by that height plus 10.
        Dim size As Drawing.SizeF = g.MeasureString(Description, mItlFont, CInt(Width))
        g.DrawString(Description, mItlFont, Brushes.Black, New Drawing.RectangleF(New Drawing.PointF(Column, PositionY), size))
        PositionY = PositionY + (size.Height + 10)
    End Sub
    ''' <summary>
    ''' Opens an article search dialog. The grid's Tag is set to this form's name before it is
    ''' shown, and an OK result copies the selected article's ID into PrePaymentArticle.
    ''' </summary>
    Private Sub Button30_Click(sender As Object, e As EventArgs) Handles Button30.Click
        Using aFind As New SmartSearch(Of Article)()
            aFind.Controls("DataGridView1").Tag = Me.Name
            aFind.ShowDialog()
            If aFind.DialogResult = Windows.Forms.DialogResult.OK Then
                Me.PrePaymentArticle.ID = aFind.SelectedItem.ID
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Imports days takings with their orders, deposits and withdrawals, plus loose orders,
    ''' withdrawals and deposits, from another database into the current one. It backs up first and
    ''' aborts if the backup fails.
    ''' </summary>
    Private Sub Button31_Click(sender As Object, e As EventArgs) Handles Button72.Click
        If MessageBox.Show("Denne funksjonen henter inn alle ordre, uttak og innbetalinger fra en annen base" & vbCrLf &
                        "Det vil automatisk taes backup først" & vbCrLf &
                        vbCrLf &
                        "Fortsette?", "Fortsette", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        ' The backup name is built from the backup path, licence number, weekday and database
        ' name, for example "<path>\123_Monday_OfflineImport_(Shop).bak". The same name repeats on
        ' the same weekday.
        Dim BackupFile As String = Setup.BackupPath & "\" & Setup.LicenceNo & "_" & Now.DayOfWeek.ToString & "_OfflineImport"
        BackupFile = BackupFile & "_(" & Database.GetDatabaseName & ").bak"
        Dim d As New Status(My.Resources.LocalizedFormStrings.SetupForm_BackingUpTo & BackupFile)
        Dim Result As String = Database.BackupDatabaseToDisk(BackupFile)
        ' An empty result means the backup succeeded. Any other text is the error to show, and the
        ' import stops.
        If Result <> String.Empty Then
            MessageBox.Show(Result, "Klarte ikke ta backup", MessageBoxButtons.OK, MessageBoxIcon.Error)
            d.Unload()
            Exit Sub
        End If
        d.Unload()
        ' The current database is remembered. Records are read after SelectDatabase closes and are
        ' saved only after switching back to this database, both on success and in the Catch
        ' block.
        Dim BackupDatabase As String = Database.CurrentDatabase
        Try
            Using SelectDB As New SelectDatabase
                If SelectDB.ShowDialog = Windows.Forms.DialogResult.OK Then
                    d = New Status("Henter dagsoppgjør...")
                    ' Filters pick what is imported: settled days takings (number above 0), order
                    ' types 0, 2 and 1, withdrawals without an InvoiceNo, and deposits without a
                    ' DaysTakingID. Cash orders are taken when they have no invoice number or
                    ' point to a days taking with no cash specification number.
                    Dim TheDaysTaking As New SmartList(Of DaysTaking)("CashSpecificationNo>0")
                    d.DisplayText("Henter parkerte ordre...")
                    Dim TheStandardOrders As New SmartList(Of Order)("Ordertype=0")
                    d.DisplayText("Henter kreditt ordre...")
                    Dim TheCreditNoteOrders As New SmartList(Of Order)("Ordertype=2")
                    d.DisplayText("Henter kontant ordre...")
                    Dim TheCashOrders As New SmartList(Of Order)("Ordertype=1 and (isnull(invoiceno,0)=0 or isnull(invoiceno,0) in (select daystakingid from daystakings where isnull(cashspecificationno,0)=0))")
                    d.DisplayText("Henter uttak i kasse...")
                    Dim TheCashWithdrawal As New SmartList(Of CashWithdrawal)("InvoiceNo=0")
                    d.DisplayText("Henter innbetalinger av fakturaer...")
                    Dim TheDeposits As New SmartList(Of Deposit)("DaysTakingID=0")
                    d.DisplayText("Lager kopier...")
                    ' MakeCopy runs on every object, children before their days taking, while the
                    ' selected database is still current.
                    For Each aDaysTaking As DaysTaking In TheDaysTaking
                        d.DisplayText("Lager kopier av dagsoppgjør nr. " & aDaysTaking.CashSpecificationNo)
                        For Each aOrder As Order In aDaysTaking.Orders
                            aOrder.MakeCopy()
                        Next
                        For Each aDeposit As Deposit In aDaysTaking.Deposits
                            aDeposit.MakeCopy()
                        Next
                        For Each aCashWithdrawal As CashWithdrawal In aDaysTaking.CashWithDrawals
                            aCashWithdrawal.MakeCopy()
                        Next
                        aDaysTaking.MakeCopy()
                    Next aDaysTaking
                    d.DisplayText("Lager kopier av parkerte ordre...")
                    For Each aOrder As Order In TheStandardOrders
                        aOrder.MakeCopy()
                    Next aOrder
                    d.DisplayText("Lager kopier av kreditt ordre...")
                    For Each aOrder As Order In TheCreditNoteOrders
                        aOrder.MakeCopy()
                    Next aOrder
                    d.DisplayText("Lager kopier av kontant ordre...")
                    For Each aOrder As Order In TheCashOrders
                        aOrder.MakeCopy()
                    Next aOrder
                    d.DisplayText("Lager kopier kasseuttak...")
                    For Each aCashWithdrawal As CashWithdrawal In TheCashWithdrawal
                        aCashWithdrawal.MakeCopy()
                    Next
                    d.DisplayText("Lager kopier av innbetalinger...")
                    For Each aDeposit As Deposit In TheDeposits
                        aDeposit.MakeCopy()
                    Next

                    d.DisplayText("Lagrer Dagsoppgjør...")
                    ' Saving starts only after switching back to the remembered database.
                    Database.CurrentDatabase = BackupDatabase
                    For Each aDaysTaking As DaysTaking In TheDaysTaking
                        ' Each imported days taking gets the next cash specification number from
                        ' Setup rather than keeping its source number.
                        aDaysTaking.SetCashSpecificationNo(Setup.GetNextCashSpecificationNo)
                        ' ResetSqlConnection always comes before AcceptChanges, so each object is
                        ' saved after the switch to the remembered database.
                        aDaysTaking.ResetSqlConnection()
                        aDaysTaking.AcceptChanges()
                        ' Children are linked through aDaysTaking.ID, read after the parent's
                        ' AcceptChanges. Orders use SetInvoiceNo; deposits and withdrawals use
                        ' InvoiceNo.
                        d.DisplayText("Kobler ordre til dagsoppgjør nr." & aDaysTaking.CashSpecificationNo)
                        For Each aOrder As Order In aDaysTaking.Orders
                            aOrder.ResetSqlConnection()
                            aOrder.SetInvoiceNo(aDaysTaking.ID)
                            aOrder.AcceptChanges()
                        Next aOrder
                        For Each aDeposit As Deposit In aDaysTaking.Deposits
                            aDeposit.ResetSqlConnection()
                            aDeposit.InvoiceNo = aDaysTaking.ID
                            aDeposit.AcceptChanges()
                        Next
                        For Each aCashWithdrawal As CashWithdrawal In aDaysTaking.CashWithDrawals
                            aCashWithdrawal.ResetSqlConnection()
                            aCashWithdrawal.InvoiceNo = aDaysTaking.ID
                            aCashWithdrawal.AcceptChanges()
                        Next
                    Next aDaysTaking
                    d.DisplayText("Lagrer Parkerte ordre...")
                    ' For the loose records, each item is reset first, then the whole list is
                    ' saved with one AcceptChanges.
                    For Each aOrder As Order In TheStandardOrders
                        aOrder.ResetSqlConnection()
                    Next aOrder
                    TheStandardOrders.AcceptChanges()
                    d.DisplayText("Lagrer Kreditt ordre...")
                    For Each aOrder As Order In TheCreditNoteOrders
                        aOrder.ResetSqlConnection()
                    Next aOrder
                    TheCreditNoteOrders.AcceptChanges()
                    d.DisplayText("Lagrer Kontant ordre...")
                    For Each aOrder As Order In TheCashOrders
                        aOrder.ResetSqlConnection()
                    Next aOrder
                    TheCashOrders.AcceptChanges()
                    d.DisplayText("Lagrer Uttak i kasse...")
                    For Each aCashWithdrawal As CashWithdrawal In TheCashWithdrawal
                        aCashWithdrawal.ResetSqlConnection()
                    Next
                    TheCashWithdrawal.AcceptChanges()
                    d.DisplayText("Lagrer Innbetaligner...")
                    For Each aDeposit As Deposit In TheDeposits
                        aDeposit.ResetSqlConnection()
                    Next
                    TheDeposits.AcceptChanges()
                    d.Unload()

                    MessageBox.Show("Overføring ferdig", "Utført...", MessageBoxButtons.OK)
                End If
            End Using
        Catch ex As Exception
            ' On any failure, the status window is closed and the original database is restored.
            ' The message shows the backup file path so the data can be put back.
            d.Unload()
            Database.CurrentDatabase = BackupDatabase
            MessageBox.Show("Noe gikk galt! Legg tilbake backupen som ble laget... " & BackupFile &
                            vbCrLf & vbCrLf &
                            ex.Message, "Ikke utført...", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the label layout editor, then rebuilds the label layout list for ComboBox8.
    ''' </summary>
    Private Sub Button32_Click(sender As Object, e As EventArgs) Handles Button32.Click
        Using aLabelLayoutsForm As New LabelLayoutsForm
            aLabelLayoutsForm.ShowDialog()
        End Using

        ' Reloading the label layouts in case they have changed
        Dim aLabelLayouts As New SmartList(Of LabelLayout)(True)
        ' A "none" entry is added so the combobox also offers choosing no layout.
        aLabelLayouts.Insert(0, New LabelLayout(My.Resources.LocalizedStrings.Combobox_None))
        aLabelLayouts.ApplySort(TypeDescriptor.GetProperties(GetType(LabelLayout)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)
        Me.ComboBox8.DataSource = aLabelLayouts
        ' Re-reads the bound value so the combobox selects the stored layout in the new data
        ' source.
        Me.ComboBox8.DataBindings(0).ReadValue()
    End Sub

    ''' <summary>
    ''' Opens the factoring setup as a modal dialog and disposes it when closed.
    ''' </summary>
    Private Sub Button33_Click(sender As Object, e As EventArgs) Handles Button33.Click
        Using aSetupFactoringForm As New SetupFactoringForm()
            aSetupFactoringForm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Opens the log viewer as a modal dialog and disposes it when closed.
    ''' </summary>
    Private Sub Button34_Click(sender As Object, e As EventArgs) Handles Button34.Click
        Using aLogViewForm As New LogViewForm
            aLogViewForm.ShowDialog()
        End Using
    End Sub
End Class
