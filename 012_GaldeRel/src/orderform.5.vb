' Handlers on the order form for secondary functions: customer order statistics, gift card
' lookups, price check, prepayment, and a function menu for employee status, money-belt balance
' confirmation, bank terminal reports and a firewall check. It also keeps the order grid's row
' colours and the park/save button captions in step with the order held in mOrder. Most handlers
' open a modal dialog built from mOrder and mSetup. Afterwards several of them hide Panel1 and put
' focus back in TextBox2, so the next key entry lands there. Bank terminal work goes through
' SharedItuForm: set Operation, call ShowDialog, then read Result and the receipt texts.
Imports Touch.MessageBox
Imports PCKBO
Imports PCKBO.no.galderel.GaldeRelGiftCard
Imports PCKBO.Article

Partial Public Class orderform
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

    Private Sub Button34_Click(sender As Object, e As EventArgs) Handles Button34.Click
        ' OrElse short-circuits, so the warning prompt appears only for the configured cash
        ' customer. Any other customer goes straight to the statistics. For the cash customer,
        ' only a Cancel answer skips the form.
        If mOrder.Customer.CustomerNo <> mSetup.CashCustomer OrElse Touch.MessageBox.ShowBox("Dette er kontant kunde. Kan ta lang tid å kjøre..." & vbCrLf & vbCrLf & "Er du sikker på at du vil se statistikk på kontantkunde?", "Kan ta land tid", True) <> Windows.Forms.DialogResult.Cancel Then
            Using co As New CustomerOrdersForm(mOrder.Customer.ID, mSetup.CanEditOrderInfo)
                co.ShowDialog()
            End Using

            ' This runs only when the statistics form was shown. If the user cancels the prompt,
            ' Panel1 stays visible.
            Panel1.Visible = False
            TextBox2.Select()
        End If
    End Sub

    ''' <summary>
    ''' Chooses one of three paths in priority order. A configured shared centralized gift card id
    ''' uses a remote balance lookup. Otherwise a configured gift card article uses a local
    ''' serial-number lookup. With neither configured, the user gets a message.
    ''' </summary>
    Private Sub Button35_Click(sender As Object, e As EventArgs) Handles Button35.Click
        If Setup.SharedCentralizedGiftCardId > 0 Then
            Using ni As New Touch.NumInput
                ni.Controls("Heading").Text = "Sentralt gavekort nr"
                ni.Text = "Sentralt gavekort nr"
                If ni.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim gc As New GaldeRelGiftCard
                    Dim gd As GiftCardDetails = gc.CheckBalance(CInt(mSetup.LicenceNo), ni.Controls("Answer").Text.Trim, My.Computer.Name & "\" & My.User.Name, PELLANOR.Encrypting.Encrypt(My.Computer.Name & "\" & My.User.Name, "ENCRYPTION_KEY"))
                    ' A Result of 0 is the only case that opens the details form. Any other value
                    ' shows the ErrorMessage returned by CheckBalance.
                    If gd.Result = 0 Then
                        Using gdf As New PCKGiftCardDetailsForm(gd)
                            gdf.ShowDialog()
                        End Using
                    Else
                        ShowBox(gd.ErrorMessage, "Feil ved sjekk av gavekort", False)
                    End If
                End If
            End Using
        ElseIf mSetup.GiftCardArticleID > 0 Then
            Dim art = New PCKBO.Article(mSetup.GiftCardArticleID)
            ' The local lookup works by serial number, so the gift card article must have
            ' SerialNumbers above 0. Otherwise the user is told to enable serial numbers on that
            ' article.
            If CInt(art.SerialNumbers) > 0 Then
                Using ni As New Touch.NumInput
                    ni.Controls("Heading").Text = "Gavekort nr"
                    ni.Text = "Gavekort nr"
                    If ni.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Using gc As New GiftCardSummaryForm
                            gc.SerialNo = ni.Controls("Answer").Text.Trim
                            gc.ShowDialog()
                        End Using
                    End If
                End Using
            Else
                ShowBox("Varenr som er definert i setup har ikke serienr aktivert", "Serienr må aktiveres", False)
            End If
        Else
            ShowBox("Det er ikke definert et gavekort varenr i setup", "Ikke definert", False)
        End If

        ' Runs on every path, including dialog cancel and the error messages.
        Panel1.Visible = False
        TextBox2.Select()
    End Sub

    ''' <summary>
    ''' Swaps the captions of Button9 and Button12 whenever the order's changed flag flips. With at
    ''' least one line and either NewSaveGetButton set or unsaved changes, they read park/save.
    ''' Otherwise they read get-parked/open. Example: two lines, NewSaveGetButton off and IsChanged
    ''' false gives GetParked and OpenOrder. An empty order always gives those two captions.
    ''' </summary>
    Private Sub _order_IsChangedChanged(ByVal sender As Object, ByVal e As PELLANOR.IsChangedChangedEventArgs) Handles mOrder.IsChangedChanged
        If mOrder.OrderLines.Count > 0 AndAlso (mSetup.NewSaveGetButton OrElse mOrder.IsChanged) Then
            Button9.Text = My.Resources.OrdersLocalizedStrings.ParkOrder
            Button12.Text = My.Resources.OrdersLocalizedStrings.SaveOrder
        Else
            Button9.Text = My.Resources.OrdersLocalizedStrings.GetParked
            Button12.Text = My.Resources.OrdersLocalizedStrings.OpenOrder
        End If
    End Sub
    Private Sub DataGridView1_KeyDown1(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.Insert AndAlso DataGridView1.CurrentRow IsNot Nothing Then
            ' Inserts a blank OrderLine at the current row's index, so the new line appears above
            ' the selected one. This relies on the grid rows matching OrderLines index for index.
            mOrder.OrderLines.Insert(DataGridView1.CurrentRow.Index, New PCKBO.OrderLine(mOrder))
        End If
    End Sub

    ''' <summary>
    ''' Recolours each painted row from the order line at the same index as the grid row. The grid's
    ''' new-row placeholder has no order line, so it is skipped.
    ''' </summary>
    Private Sub DataGridView1_RowPostPaint(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs) Handles DataGridView1.RowPostPaint
        If DataGridView1.Rows(e.RowIndex).IsNewRow Then Return

        ' Text colour priority: red when the line's net coverage is below the article's coverage
        ' warning, whatever its changed state. Otherwise blue for unchanged lines and black for
        ' changed ones.
        If mOrder.OrderLines(e.RowIndex).NetCoverage < mOrder.OrderLines(e.RowIndex).Article.CoverageWarning Then
            DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = Color.Red
        Else
            If Not mOrder.OrderLines.Item(e.RowIndex).IsChanged Then
                DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = Color.Blue
            Else
                DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = Color.Black
            End If
        End If
        ' Cell 3 turns yellow for contract-priced lines. The reset checks HasStyle first, because
        ' reading a DataGridView cell's Style creates a style object for cells that have none.
        If mOrder.OrderLines(e.RowIndex).GetPriceType() = OLPriceType.Contract Then
            DataGridView1.Rows(e.RowIndex).Cells(3).Style.BackColor = Color.Yellow
        ElseIf DataGridView1.Rows(e.RowIndex).Cells(3).HasStyle Then
            DataGridView1.Rows(e.RowIndex).Cells(3).Style.BackColor = Nothing
        End If
        ' The stock alert applies only when enabled in SetupUI, only to lines not yet saved (ID
        ' 0), and only to stock-controlled articles. In every other case any earlier yellow on
        ' cell 2 is cleared.
        If SetupUI.GetAlertNotInStock() AndAlso mOrder.OrderLines.Item(e.RowIndex).ID = 0 AndAlso mOrder.OrderLines.Item(e.RowIndex).Article.StockControl Then
            ' Example: Count 5 with 3 available at the current location marks cell 2 yellow. Count
            ' 3 with 3 available clears it.
            If mOrder.OrderLines.Item(e.RowIndex).Count > mOrder.OrderLines.Item(e.RowIndex).AvailiableStockCurrentLocation Then
                DataGridView1.Rows(e.RowIndex).Cells(2).Style.BackColor = Color.Yellow
            ElseIf DataGridView1.Rows(e.RowIndex).Cells(2).HasStyle Then
                DataGridView1.Rows(e.RowIndex).Cells(2).Style.BackColor = Nothing
            End If
        ElseIf DataGridView1.Rows(e.RowIndex).Cells(2).HasStyle Then
            DataGridView1.Rows(e.RowIndex).Cells(2).Style.BackColor = Nothing
        End If
    End Sub

    Private Sub Button38_Click(sender As Object, e As EventArgs) Handles Button38.Click
        ' Favourites1.Group is passed with the order and setup, so the price check starts from the
        ' currently selected favourites group.
        Using pcf As New PriceCheckForm(mSetup, mOrder, Favourites1.Group)
            pcf.ShowDialog()
        End Using
        TextBox2.Select()
    End Sub

    ''' <summary>
    ''' Builds the function menu as a list of labels, then dispatches on the chosen label text. Each
    ''' Case string below must match its Add string exactly, including the lowercase "sette selger
    ''' aktiv". Otherwise the choice does nothing.
    ''' </summary>
    Private Sub Button39_Click(sender As Object, e As EventArgs) Handles Button39.Click
        Dim sl As New PELLANOR.SmartList(Of String)
        sl.Add("Sjekk elektron. gavekort")
        sl.Add("Endre mitt passord")
        sl.Add("Sette selger inaktiv")
        sl.Add("sette selger aktiv")
        sl.Add("Bekrefte beholdning i pengebelte")
        ' Bank terminal entries are added only when the shared terminal form exists and the
        ' terminal is in use. Which reports are offered depends on the configured driver. Drivers
        ' not listed get none.
        If SharedItuForm IsNot Nothing AndAlso mSetup.ITUInUse Then
            Select Case mSetup.ItuDriver
                Case PCKBO.ITUForm.ItuDriverEnun.Nets, PCKBO.ITUForm.ItuDriverEnun.Osko, PCKBO.ITUForm.ItuDriverEnun.VerifoneOpi
                    sl.Add("Skriv x-rapport på bankterminal")
                    sl.Add("Skriv z-rapport på bankterminal")
                    sl.Add("Skriv ut kopi av siste bankterminalkvittering")
                Case PCKBO.ITUForm.ItuDriverEnun.VerifoneCgi
                    sl.Add("Skriv ut 3 siste transaksjoner fra bankterminal")
                Case PCKBO.ITUForm.ItuDriverEnun.Elavon, PCKBO.ITUForm.ItuDriverEnun.VerifoneNETS
                    sl.Add("Skriv ut kopi av siste bankterminalkvittering")
                Case PCKBO.ITUForm.ItuDriverEnun.Pay80
                    sl.Add("Skriv x-rapport på bankterminal")
                    sl.Add("Skriv ut kopi av siste bankterminalkvittering")
                Case PCKBO.ITUForm.ItuDriverEnun.PAX
                    sl.Add("Skriv z-rapport på bankterminal")
                    sl.Add("Skriv ut kopi av siste bankterminalkvittering")
                Case PCKBO.ITUForm.ItuDriverEnun.BAXI, PCKBO.ITUForm.ItuDriverEnun.Verifone
                    sl.Add("Skriv x-rapport på bankterminal")
                    sl.Add("Skriv z-rapport på bankterminal")
            End Select
        End If
        sl.Add("Sjekk firewall")

        ' The choice is read as the selected string itself. A Cancel skips every action and goes
        ' straight to hiding the panel.
        Using slf As New GARSATOR.ButtonSelectForm(Of String)(sl, 100)
            slf.Text = "Velg funksjon..."
            If slf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Select Case slf.SelectedItem
                    Case "Sjekk elektron. gavekort"
                        CheckElectronicGiftCard()
                    Case "Endre mitt passord"
                        ChangePasswordEmployee()
                    Case "Sette selger inaktiv"
                        LogOffEmployee()
                    Case "sette selger aktiv"
                        LogOnEmployee()
                    Case "Bekrefte beholdning i pengebelte"
                        Dim ctg As New PCKBO.DaysTakingGroup
                        ' Loads the money belt linked to the logged-in employee. An ID of 0
                        ' afterwards means the employee has no belt, and an Available status means
                        ' the balance was already confirmed.
                        ctg.SetMachineId(mOrder.Employee.ID)
                        If ctg.ID = 0 Then
                            ShowBox("Du er ikke registrert som bruker av pengebeltet/lommebok." & vbCrLf & vbCrLf & "Du må først logge inn på en mobil kasse eller på servitørapp'n.", "Kan ikke bekrefte", False)
                        ElseIf ctg.Status = DaysTakingGroupStatus.Available Then
                            ShowBox("Beholdningen er allerede bekreftet til å være " & ctg.CashBalance.ToString("n") & " for dette pengebeltet.", "Kan ikke bekrefte", False)
                        Else
                            ' The belt is locked under the current user before its balance or
                            ' status changes. The Using block releases the lock on every exit,
                            ' including the early Exit Select paths.
                            Using lck As New PELLANOR.Lock(PELLANOR.LockObjectType.DaysTakingGroup, ctg.ID, My.User.Name, 60)
                                Dim lr = lck.Lock()
                                Select Case lr
                                    ' Locked is the only result that continues. The other two show
                                    ' a reason and then stop.
                                    Case PELLANOR.LockResult.Locked
                                    Case PELLANOR.LockResult.ConnectionProblem
                                        ShowBox("Kunne ikke låse endring av beholdning på grunn av nettverksproblem. Fikk ikke kontakt med database", "Kan ikke låse endring av beholdning", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, False)
                                    Case PELLANOR.LockResult.NotLocked
                                        ShowBox(lck.LockingInfo & " har låst endring av beholdning. Gå ut av dagsoppgjør, sett i bank eller bekreft beholdning på den maskinen først...", "Kan ikke låse endring av beholdning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, False)
                                End Select
                                ' Once the inner Select has ended, Exit Select here leaves the
                                ' outer menu Select. A failed lock therefore skips the rest of
                                ' this case but still hides the panel.
                                If lr <> PELLANOR.LockResult.Locked Then Exit Select

                                ' Answering Cancel means the shown balance is wrong. The user must
                                ' then enter a corrected amount. Any other answer confirms the
                                ' stored balance unchanged.
                                If ShowBox("Er beholdningen " & ctg.CashBalance.ToString("n") & "?", "Bekreft start beholdning", True) = Windows.Forms.DialogResult.Cancel Then
                                    Dim newBal As Decimal
                                    ' Repeats the keypad until the entry parses as a Decimal.
                                    ' Cancel on the keypad leaves the whole menu Select, so
                                    ' neither the balance nor the status is changed.
                                    Do
                                        Using ni As New Touch.NumInput
                                            ni.Controls("Heading").Text = "Angi korrekt start beholdning i pengebeltet/lommeboken"
                                            ni.Text = "Inngående beholdning"
                                            If ni.ShowDialog = Windows.Forms.DialogResult.OK Then
                                                If Decimal.TryParse(ni.Controls("Answer").Text.Trim, newBal) Then
                                                    Exit Do
                                                Else
                                                    ShowBox(ni.Controls("Answer").Text.Trim & " er ikke et gyldig tall", "Ugyldig verdi", False)
                                                End If
                                            Else
                                                Exit Select
                                            End If
                                        End Using
                                    Loop
                                    ' Logged before the assignment, so the difference uses the old
                                    ' balance. Example: stored 1000, entered 950 logs a change of
                                    ' -50.
                                    Log.WriteLog(LogTypeEnum.EndreBeholdning, My.Computer.Name, My.User.Name, 0, mOrder.Employee.ID, mOrder.Employee.Name, 0, 0, $"Beholdning bekreftet til {newBal.ToString("n")}", newBal - ctg.CashBalance, ctg.ID, True, Nothing)
                                    ctg.CashBalance = newBal
                                End If
                                ' Confirmed and corrected balances both end here. The belt is set
                                ' Available and saved, which makes a later attempt hit the
                                ' already-confirmed message.
                                ctg.SetStatus(DaysTakingGroupStatus.Available)
                                ctg.AcceptChanges()
                            End Using
                        End If
                    Case "Skriv ut 3 siste transaksjoner fra bankterminal"
                        If SharedItuForm IsNot Nothing AndAlso mSetup.ITUInUse Then
                            SharedItuForm.Operation = ItuFormOperationEnum.PrintLastTransactions
                            SharedItuForm.ShowDialog()
                            ' Only this report also needs a non-empty PrintText before anything is
                            ' printed. Both the PrintText and the MerchantReceipt copies are
                            ' printed.
                            If SharedItuForm.Result = ItuFormResultEnum.Successful AndAlso SharedItuForm.PrintText <> String.Empty Then
                                SharedItuForm.PrintReceipt(SharedItuForm.PrintText)
                                SharedItuForm.PrintReceipt(SharedItuForm.MerchantReceipt)
                            End If
                        End If
                    Case "Skriv ut kopi av siste bankterminalkvittering"
                        If SharedItuForm IsNot Nothing AndAlso mSetup.ITUInUse Then
                            SharedItuForm.Operation = ItuFormOperationEnum.PrintLastReceipt
                            SharedItuForm.ShowDialog()
                            If SharedItuForm.Result = ItuFormResultEnum.Successful Then
                                SharedItuForm.PrintReceipt(SharedItuForm.PrintText)
                                SharedItuForm.PrintReceipt(SharedItuForm.MerchantReceipt)
                            End If
                        End If
                    Case "Skriv x-rapport på bankterminal"
                        If SharedItuForm IsNot Nothing AndAlso mSetup.ITUInUse Then
                            SharedItuForm.Operation = ItuFormOperationEnum.XPrint
                            SharedItuForm.ShowDialog()
                            If SharedItuForm.Result = ItuFormResultEnum.Successful Then
                                SharedItuForm.PrintReceipt(SharedItuForm.PrintText)
                                SharedItuForm.PrintReceipt(SharedItuForm.MerchantReceipt)
                            End If
                        End If
                    Case "Skriv z-rapport på bankterminal"
                        If SharedItuForm IsNot Nothing AndAlso mSetup.ITUInUse Then
                            SharedItuForm.Operation = ItuFormOperationEnum.ZPrint
                            SharedItuForm.ShowDialog()
                            If SharedItuForm.Result = ItuFormResultEnum.Successful Then
                                SharedItuForm.PrintReceipt(SharedItuForm.PrintText)
                                SharedItuForm.PrintReceipt(SharedItuForm.MerchantReceipt)
                            End If
                        End If
                    Case "Sjekk firewall"
                        Try
                            ' Late-bound COM access to Windows Firewall through the
                            ' HNetCfg.FwPolicy2 ProgID. Any failure here or inside the loop, such
                            ' as the ProgID being unavailable, ends in the Catch message.
                            Dim firewallPolicy As Object = Activator.CreateInstance(Type.GetTypeFromProgID("HNetCfg.FwPolicy2"))
                            For Each firewallRule As Object In firewallPolicy.Rules
                                ' A rule counts as a problem when its application path equals this
                                ' executable's path, ignoring case, and the rule is disabled or
                                ' its Action is 0. Rules with no application name never match.
                                If firewallRule.ApplicationName?.ToLower = Application.ExecutablePath.ToLower AndAlso
                                    (firewallRule.Enabled = False Or firewallRule.Action = 0) Then
                                    ShowBox("Det ser ut til at det er et problem med firewall'n. Galderel har ikke rettigheter til å lytte etter feks bankterminaler osv." & vbNewLine &
                                            "Når du trykker OK vil vi forsøke å fikse det." & vbNewLine &
                                            "Husk å tillatte at vi gjør endringer dersom windows ber om bekreftelse på det", "Fant problemer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, False)
                                    ' Starts PowerShell, which starts an elevated PowerShell
                                    ' (runas) that enables the rule and sets its action to Allow
                                    ' by display name. Single quotes in the name are doubled so
                                    ' that it stays one quoted PowerShell argument.
                                    Process.Start(New ProcessStartInfo(
                                        "powershell",
                                        "-Command " & Chr(34) & "start-process powershell -verb runas -argument {set-netfirewallrule -DisplayName '" & Replace(CStr(firewallRule.Name), "'", "''") & "' -Action Allow -Enabled True}" & Chr(34)
                                        ))
                                    ' Stops at the first problem rule, so at most one rule is
                                    ' repaired per run and the all-clear message is skipped.
                                    Exit Select
                                End If

                            Next
                            ShowBox("Fant ingen problemer med firewall'n.", "Alt OK", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, False)
                            Exit Select
                        Catch ex As Exception
                            ShowBox("Klarte dessverre ikke å hente opp windows' firewall program. Kontakt evt forhandler dersom dere har problemer", "Klarte ikke å sjekke", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, False)
                            Exit Select
                        End Try
                End Select
            End If
        End Using

        Panel1.Visible = False
        TextBox2.Select()
    End Sub

    ''' <summary>
    ''' Sends a gift card check through the shared terminal form when the terminal is integrated. It
    ''' shows the terminal's last status only on success with a non-empty status. Otherwise it tells
    ''' the user to check the balance on the terminal itself.
    ''' </summary>
    Private Sub CheckElectronicGiftCard()
        If mSetup.ITUInUse Then

            SharedItuForm.Operation = ItuFormOperationEnum.CheckGiftCard
            SharedItuForm.ShowDialog()
            If SharedItuForm.Result = ItuFormResultEnum.Successful AndAlso SharedItuForm.LastStatus <> String.Empty Then
                ShowBox(SharedItuForm.LastStatus, "Siste status fra bankterminal", False)
            End If
        Else
            ShowBox("Bankterminalen er ikke integrert med kassen." & vbCrLf & vbCrLf & "Du må bruke menyen på terminalen for å sjekke saldo på kortet", "Ikke integrert terminal", False)
        End If
    End Sub

    ''' <summary>
    ''' The sender's parent is cast to a TouchSearch of orders, and its grid is found by the name
    ''' "DataGridView1". The selected row's bound order is previewed on the cash printer. With no
    ''' selected row, nothing happens.
    ''' </summary>
    Private Sub PreviewReceipt_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim dg As DataGridView = DirectCast(CType(sender.parent, Touch.TouchSearch(Of PCKBO.Order)).Controls("DataGridView1"), DataGridView)
        If dg.CurrentRow Is Nothing Then Exit Sub
        Dim pco As New PCKBO.PrintCashOrder With {.Order = dg.CurrentRow.DataBoundItem}
        pco.PreviewCashOrder(mSetup.CashPrinter)
    End Sub
    ''' <summary>
    ''' Same lookup as PreviewReceipt_Click, but the preview goes to the regular printer from setup
    ''' instead of the cash printer.
    ''' </summary>
    Private Sub PreviewA4Receipt_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim dg As DataGridView = DirectCast(CType(sender.parent, Touch.TouchSearch(Of PCKBO.Order)).Controls("DataGridView1"), DataGridView)
        If dg.CurrentRow Is Nothing Then Exit Sub
        Dim pco As New PCKBO.PrintCashOrder With {.Order = dg.CurrentRow.DataBoundItem}
        pco.PreviewCashOrder(mSetup.Printer)
    End Sub


    Private Sub Button41_Click(sender As Object, e As EventArgs) Handles Button41.Click
        ' The prepayment form gets the current order, setup and cash machine. The panel is hidden
        ' and focus restored after it closes, whatever the outcome.
        Using ppdf As New PrePaymentForm(mOrder, mSetup, mCashMachine)
            ppdf.ShowDialog()
        End Using
        Panel1.Visible = False
        TextBox2.Select()
    End Sub

End Class
