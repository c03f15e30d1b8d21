' Lists uninvoiced credit orders (OrderType 2 with no invoice number) in one all-orders grid and
' in one tab per order template. From there the user can edit, delete, copy, split, reprice, open
' and save them. mOrders holds every loaded order, and mDict holds the same Order objects split by
' template ID. ItemDeleted handlers on both sides keep deletions in step, and OrderTemplateChanged
' moves an order between template lists and remembers it. Saving calls AcceptChanges and then
' PrintOrderDocuments, which prints picking lists and invoices only for those remembered orders.
' The net and gross totals for the visible tab are summed on a BackgroundWorker, which is
' restarted with the latest requested list when an earlier run is still busy.
Imports System.Drawing.Printing
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Public Class CreditOrdersForm
    ''' <summary>
    ''' Every uninvoiced credit order loaded by Load or RefreshOrders. It is bound to the designer
    ''' grid DataGridView1 on the all-orders tab, and its IsChanged, IsValid, DeletedItems and
    ''' AcceptChanges drive the refresh warning and saving.
    ''' </summary>
    Private WithEvents mOrders As SmartList(Of Order)
    ''' <summary>
    ''' The same Order objects as mOrders, grouped by OrderTemplate.ID, with key 0 for orders
    ''' without a template. Each list is the DataSource of the grid on the tab whose Name is that ID
    ''' as text, so SummarizeCurrentTab can parse a tab name back into a key.
    ''' </summary>
    Private mDict As Dictionary(Of Integer, SmartList(Of Order))
    ''' <summary>
    ''' Orders whose template changed since the last load, refresh or print run. It stays Nothing
    ''' until OrderTemplateChanged first fires, and RefreshOrders and PrintOrderDocuments empty it.
    ''' </summary>
    Private mOrderTemplateChanged As List(Of Order)
    ''' <summary>
    ''' AskRecalc decides whether each order's RecalcOrder event is handled, and OrderTemplateID
    ''' picks the tab shown first; the object is also passed to PrintOrderDocument.
    ''' </summary>
    Private mSetup As Setup


    Private Sub CreditOrdersForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F5 reloads exactly as Button8 does, including the warning about unsaved changes.
        If e.KeyCode = Keys.F5 Then
            RefreshOrders()
        End If
    End Sub

    Private Sub CreditOrdersForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Cancellation must be enabled before SummarizeCurrentTab first calls CancelAsync, because
        ' CancelAsync throws InvalidOperationException on a worker that does not support it.
        mCalculator.WorkerSupportsCancellation = True
        ' Loads orders of type 2 that have no invoice number, with a null InvoiceNo counted as 0.
        mOrders = New SmartList(Of Order)("OrderType=2 and isnull(InvoiceNo,0)=0")
        ' Attached by hand because mOrders_ItemDeleted has no Handles clause; ItemDeleted detaches
        ' and reattaches this same delegate.
        AddHandler mOrders.ItemDeleted, AddressOf mOrders_ItemDeleted
        mDict = New Dictionary(Of Integer, SmartList(Of Order))
        mSetup = New Setup
        For Each o As Order In mOrders
            If mSetup.AskRecalc Then AddHandler o.RecalcOrder, AddressOf RecalcOrder
            AddHandler o.OrderTemplateIsChanged, AddressOf OrderTemplateChanged
            ' The first order of a template creates that template's list and hooks its
            ' ItemDeleted, so a row deleted on a template tab is also removed from mOrders.
            If Not mDict.ContainsKey(o.OrderTemplate.ID) Then
                mDict.Add(o.OrderTemplate.ID, New SmartList(Of Order))
                AddHandler mDict(o.OrderTemplate.ID).ItemDeleted, AddressOf ItemDeleted
            End If
            mDict(o.OrderTemplate.ID).Add(o)
        Next

        Dim tp As TabPage
        Dim dgv As DataGridViewRemap
        ' Tabs are built in the dictionary's enumeration order. The template name and ID come from
        ' the first order in each list, which exists because a key is only ever added together
        ' with an order.
        For Each kvp As KeyValuePair(Of Integer, SmartList(Of Order)) In mDict
            If kvp.Key = 0 Then
                tp = New TabPage("(Ingen)")
                ' Key 0 gets the caption "(Ingen)" and the Name "0", so it parses back to the
                ' dictionary key like any other tab.
                tp.Name = 0
            Else
                tp = New TabPage(kvp.Value(0).OrderTemplate.Name)
                tp.Name = kvp.Value(0).OrderTemplate.ID
            End If

            dgv = New DataGridViewRemap
            ' Every template grid shares the designer grid's name, because the buttons locate the
            ' grid on the selected tab by the name DataGridView1.
            dgv.Name = "DataGridView1"
            dgv.Top = 3
            dgv.Left = 3
            ' The grid sits 3 pixels inside the page on each side and is anchored to all four
            ' edges, so it keeps that margin when the tab control resizes.
            dgv.Height = tp.ClientSize.Height - 6
            dgv.Width = tp.ClientSize.Width - 6
            dgv.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
            dgv.AutoGenerateColumns = False
            dgv.AllowUserToAddRows = False
            dgv.ContextMenuStrip = DataGridViewCommands1
            dgv.DataSource = kvp.Value
            tp.Controls.Add(dgv)
            TabControl1.TabPages.Add(tp)
            ' Template tabs leave out the OrderTemplate column, since every row on such a tab has
            ' the same template.
            DataGridViewMaker.GenerateColumns("ID,OrderDate,Customer.Name,Employee.Name,Amount", dgv)
            dgv.ReadOnly = True
            ' Double-clicks on any template grid reach the same handler as the designer grid,
            ' which reads the list from the sender's DataSource.
            AddHandler dgv.CellDoubleClick, AddressOf DataGridView1_CellDoubleClick
        Next

        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mOrders
        DataGridViewMaker.GenerateColumns("OrderTemplate,ID,OrderDate,Customer.Name,Employee.Name,Amount", DataGridView1)
        DataGridView1.ReadOnly = True

        ' When the saved template has a tab, selecting it raises SelectedIndexChanged, which
        ' starts the summary. The other branches start the summary directly.
        Dim ml As Integer = mSetup.OrderTemplateID
        If ml > 0 Then
            If TabControl1.TabPages.ContainsKey(ml.ToString) Then
                TabControl1.SelectTab(ml.ToString)
            Else
                SummarizeCurrentTab()
            End If
        Else
            SummarizeCurrentTab()
        End If

    End Sub

    Private Sub mOrders_NewAdded(sender As Object, e As Object)
        Dim o As Order = e
        If mSetup.AskRecalc Then AddHandler o.RecalcOrder, AddressOf RecalcOrder
        AddHandler o.OrderTemplateIsChanged, AddressOf OrderTemplateChanged
        If mDict.ContainsKey(o.OrderTemplate.ID) Then
            mDict(o.OrderTemplate.ID).Add(o)
        End If
    End Sub

    Private Sub RefreshOrders()
        ' Asks before discarding unsaved edits. Cancel is the default button, so pressing Enter
        ' keeps the edits and skips the reload.
        If mOrders.IsChanged Then
            If MessageBox.Show("NB! Du har endrede ordre i listen. Disse endringene vil du miste om du ikke kjører bruk før du oppfrisker.",
                               "Bekreft oppfrisk",
                               MessageBoxButtons.OKCancel,
                               MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then
                Exit Sub
            End If
        End If
        ' Refilling mOrders and then emptying and refilling the mDict lists in place lets every
        ' grid keep its DataSource instead of being rebuilt.
        mOrders.Fill("OrderType=2 and isnull(InvoiceNo,0)=0")
        ' Template changes belong to the discarded edits, so they are forgotten and not printed on
        ' the next save.
        If mOrderTemplateChanged IsNot Nothing Then mOrderTemplateChanged.Clear()
        For Each kvp As KeyValuePair(Of Integer, SmartList(Of Order)) In mDict
            kvp.Value.Clear()
        Next
        For Each o As Order In mOrders
            If mSetup.AskRecalc Then AddHandler o.RecalcOrder, AddressOf RecalcOrder
            AddHandler o.OrderTemplateIsChanged, AddressOf OrderTemplateChanged
            If Not mDict.ContainsKey(o.OrderTemplate.ID) Then
                mDict.Add(o.OrderTemplate.ID, New SmartList(Of Order))
                AddHandler mDict(o.OrderTemplate.ID).ItemDeleted, AddressOf ItemDeleted
            End If
            mDict(o.OrderTemplate.ID).Add(o)
        Next

        Dim tp As TabPage
        Dim dgv As DataGridViewRemap
        For Each kvp As KeyValuePair(Of Integer, SmartList(Of Order)) In mDict
            ' TabPages.ContainsKey matches the tab Name, which holds the template ID, so only
            ' templates new since the last load get a tab. A tab whose template no longer has
            ' orders stays, showing an empty list.
            If Not TabControl1.TabPages.ContainsKey(kvp.Key) Then
                If kvp.Key = 0 Then
                    tp = New TabPage("(Ingen)")
                    tp.Name = 0
                Else
                    tp = New TabPage(kvp.Value(0).OrderTemplate.Name)
                    tp.Name = kvp.Value(0).OrderTemplate.ID
                End If

                dgv = New DataGridViewRemap
                dgv.Name = "DataGridView1"
                dgv.Top = 3
                dgv.Left = 3
                dgv.Height = tp.ClientSize.Height - 6
                dgv.Width = tp.ClientSize.Width - 6
                dgv.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                dgv.AutoGenerateColumns = False
                dgv.AllowUserToAddRows = False
                dgv.ContextMenuStrip = DataGridViewCommands1
                dgv.DataSource = kvp.Value
                tp.Controls.Add(dgv)
                TabControl1.TabPages.Add(tp)
                DataGridViewMaker.GenerateColumns("ID,OrderDate,Customer.Name,Employee.Name,Amount", dgv)
                dgv.ReadOnly = True
                AddHandler dgv.CellDoubleClick, AddressOf DataGridView1_CellDoubleClick
            End If
        Next
        SummarizeCurrentTab()
    End Sub

    ''' <summary>
    ''' Moves the order from the template list that holds it to the list of its new template,
    ''' creating that list, its tab and its grid on first use. It then records the order for
    ''' printing on save and restarts the totals.
    ''' </summary>
    Private Sub OrderTemplateChanged(sender As Object)
        Dim o As Order = sender
        For Each kvp As KeyValuePair(Of Integer, SmartList(Of Order)) In mDict
            If kvp.Value.Contains(o) Then
                ' ItemDeleted is detached around the Remove so that, if Remove raises ItemDeleted,
                ' moving an order between tabs does not also drop it from mOrders.
                RemoveHandler mDict(kvp.Key).ItemDeleted, AddressOf ItemDeleted
                kvp.Value.Remove(o)
                AddHandler mDict(kvp.Key).ItemDeleted, AddressOf ItemDeleted
                Exit For
            End If
        Next
        If Not mDict.ContainsKey(o.OrderTemplate.ID) Then
            mDict.Add(o.OrderTemplate.ID, New SmartList(Of Order))
            AddHandler mDict(o.OrderTemplate.ID).ItemDeleted, AddressOf ItemDeleted
            Dim tp As New TabPage(o.OrderTemplate.Name)
            tp.Name = o.OrderTemplate.ID
            Dim dgv As New DataGridViewRemap
            dgv.Name = "DataGridView1"
            ' This grid fills its page, rather than using the 3-pixel anchored margin of grids
            ' built in Load and RefreshOrders.
            dgv.Dock = DockStyle.Fill
            dgv.AutoGenerateColumns = False
            dgv.AllowUserToAddRows = False
            dgv.ReadOnly = True
            dgv.ContextMenuStrip = DataGridViewCommands1
            dgv.DataSource = mDict(o.OrderTemplate.ID)
            tp.Controls.Add(dgv)
            DataGridViewMaker.GenerateColumns("ID,OrderDate,Customer.Name,Employee.Name,Amount", dgv)
            TabControl1.TabPages.Add(tp)
            AddHandler dgv.CellDoubleClick, AddressOf DataGridView1_CellDoubleClick
        End If
        mDict(o.OrderTemplate.ID).Add(o)
        If mOrderTemplateChanged Is Nothing Then mOrderTemplateChanged = New List(Of Order)
        ' The Contains check keeps an order whose template changed several times from being
        ' printed more than once.
        If mOrderTemplateChanged.Contains(o) = False Then mOrderTemplateChanged.Add(o)
        SummarizeCurrentTab()
    End Sub

    Private Sub VerifyPrint(sender As Object, e As InvoiceToVerifyEventArgs)
        ' Handles PrintInvoice.VerifyPrint during PrintOrderDocuments. It shows the verify dialog
        ' modally, then writes one log entry per invoice: SendCreditInvoice when accepted,
        ' SendCreditInvoiceElectronicVoucherTicket otherwise.
        Using f As New PrintInvoiceVerifyForm
            f.InvoiceToVerifyEventArgs = e
            f.ShowDialog(Me)
            For Each iv As InvoiceToVerity In e.InvoicesToVerify
                If iv.Accepted Then
                    ' More than one order means a collective invoice. Its entry carries order ID 0
                    ' and the summed Amount, so orders of -500 and -300 log -800, with customer
                    ' data from the first order.
                    If iv.Orders.Count > 1 Then
                        PCKBO.Log.WriteLog(LogTypeEnum.SendCreditInvoice, My.Computer.Name, My.User.Name, 0, 0, String.Empty, iv.Orders(0).GetCustomer.ID, iv.Orders(0).GetCustomer.CustomerNo,
                                     "Samlefaktura " & iv.InvoiceNo & " sendt pr " & iv.SendByDetails, iv.Orders.Sum(Function(item) item.Amount), 0, True, Nothing)
                    Else
                        PCKBO.Log.WriteLog(LogTypeEnum.SendCreditInvoice, My.Computer.Name, My.User.Name, iv.Orders(0).ID, 0, String.Empty, iv.Orders(0).Customer.ID, iv.Orders(0).Customer.CustomerNo,
                                     "Faktura " & iv.InvoiceNo & " sendt pr " & iv.SendByDetails, iv.Orders(0).Amount, 0, True, Nothing)
                    End If
                Else
                    If iv.Orders.Count > 1 Then
                        PCKBO.Log.WriteLog(LogTypeEnum.SendCreditInvoiceElectronicVoucherTicket, My.Computer.Name, My.User.Name, 0, 0, String.Empty, iv.Orders(0).GetCustomer.ID, iv.Orders(0).GetCustomer.CustomerNo,
                                     "Samlefaktura " & iv.InvoiceNo & " (" & iv.SendBy & ")", iv.Orders.Sum(Function(item) item.Amount), 0, True, Nothing)
                    Else
                        PCKBO.Log.WriteLog(LogTypeEnum.SendCreditInvoiceElectronicVoucherTicket, My.Computer.Name, My.User.Name, iv.Orders(0).ID, 0, String.Empty, iv.Orders(0).Customer.ID, iv.Orders(0).Customer.CustomerNo,
                                     "Faktura " & iv.InvoiceNo & " (" & iv.SendBy & ")", iv.Orders(0).Amount, 0, True, Nothing)
                    End If
                End If
            Next
        End Using

    End Sub

    ''' <summary>
    ''' Hooked only when mSetup.AskRecalc is set and raised by an order whose customer changes.
    ''' Answering No sets Cancel to decline the discount recalculation the message asks about.
    ''' </summary>
    Private Sub RecalcOrder(sender As Object, e As System.ComponentModel.CancelEventArgs)
        If MessageBox.Show("Ny kunde er valgt på ordren" & vbNewLine & vbNewLine &
                        "Rakalkulere rabatt på ordrelinjene?",
                        "Ny kunde",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            e.Cancel = True
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Validation comes first; deletions are then confirmed and logged, changes committed with
        ' AcceptChanges, template-changed orders printed and the form closed. Log runs before
        ' AcceptChanges so it reads DeletedItems as the user confirmed them.
        If mOrders.IsValid Then
            If mOrders.DeletedItems.Count > 0 Then
                ' With fewer than 20 deletions the prompt lists each one as ID - customer -
                ' amount; with 20 or more it shows only the count.
                If mOrders.DeletedItems.Count < 20 Then
                    Dim sl As New List(Of String)
                    For Each o As Order In mOrders.DeletedItems
                        sl.Add(o.ID & " - " & o.Customer.Name & " - " & o.Amount.ToString("n"))
                    Next
                    ' No is the default button, so Enter aborts the whole save instead of
                    ' deleting.
                    If MessageBox.Show(mOrders.DeletedItems.Count & " ordre er fjernet fra listen og vil slettes" & vbNewLine & vbNewLine & "Er du sikker?" & vbNewLine & vbNewLine & Join(sl.ToArray, vbNewLine), "Slette varer?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        Exit Sub
                    End If
                Else
                    If MessageBox.Show(mOrders.DeletedItems.Count & " ordre er fjernet fra listen og vil slettes" & vbNewLine & vbNewLine & "Er du sikker?", "Slette varer?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        Exit Sub
                    End If
                End If
                Log()
            End If
            mOrders.AcceptChanges()
            PrintOrderDocuments()
            Close()

        Else
            MsgBox("Noen av ordrene har feil")
        End If
    End Sub

    Private Sub PrintOrderDocuments()
        ' Prints only orders whose new template has an ID above 0, and only the documents that
        ' template enables. Clearing the list afterwards keeps a second save from printing them
        ' again.
        If mOrderTemplateChanged IsNot Nothing Then
            If mOrderTemplateChanged.Count > 0 Then
                For Each o As Order In mOrderTemplateChanged
                    If o.OrderTemplate.ID > 0 Then
                        'skriv ut følgeseddel og faktura
                        Dim f As New PrintOrderDocument(o, mSetup, Nothing)
                        If o.OrderTemplate.PrintPickingList Then
                            Dim sw As New Status(String.Format("Skriver ut plukkliste til ordre {0}...", o.ID))
                            Dim ppl As New PrintPickingList(o, True)
                            sw.Unload()
                        End If


                        If o.OrderTemplate.PrintInvoice Then
                            Dim pi As New PrintInvoice
                            ' VerifyPrint lets the user confirm each invoice and logs the outcome.
                            AddHandler pi.VerifyPrint, AddressOf VerifyPrint
                            ' MakeInvoices takes a list, so each order is wrapped alone and gets
                            ' its own invoice. The print is logged before the invoice is made.
                            Dim orders As New SmartList(Of Order)
                            orders.Add(o)
                            PCKBO.Log.WriteLog(LogTypeEnum.PrintCreditInvoice, My.Computer.Name, My.User.Name, o.ID, 0, String.Empty, o.Customer.ID, o.Customer.CustomerNo, String.Empty, o.Amount, 0, True, Nothing)
                            pi.MakeInvoices(orders, False)
                        End If
                    End If
                Next
                mOrderTemplateChanged.Clear()
            End If
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Same save path as Button1, but the form stays open afterwards.
        If mOrders.IsValid Then
            If mOrders.DeletedItems.Count > 0 Then
                If mOrders.DeletedItems.Count < 20 Then
                    Dim sl As New List(Of String)
                    For Each o As Order In mOrders.DeletedItems
                        sl.Add(o.ID & " - " & o.Customer.Name & " - " & o.Amount.ToString("n"))
                    Next
                    If MessageBox.Show(mOrders.DeletedItems.Count & " ordre er fjernet fra listen og vil slettes" & vbNewLine & vbNewLine & "Er du sikker?" & vbNewLine & vbNewLine & Join(sl.ToArray, vbNewLine), "Slette varer?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        Exit Sub
                    End If
                Else
                    If MessageBox.Show(mOrders.DeletedItems.Count & " ordre er fjernet fra listen og vil slettes" & vbNewLine & vbNewLine & "Er du sikker?", "Slette varer?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        Exit Sub
                    End If
                End If
                Log()
            End If
            mOrders.AcceptChanges()
            PrintOrderDocuments()
        Else
            MsgBox("Noen av ordrene har feil")
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim pdgv As New PrintDataGridView
        Using pd As New PrintDialog()
            pd.UseEXDialog = True
            pd.Document = pdgv.PrintDocument
            If pd.ShowDialog() = DialogResult.OK Then
                pdgv.PrintDocument.DocumentName = "Kreditordre liste"
                ' Every tab's grid is named DataGridView1, so this lookup works for the all-orders
                ' tab and each template tab alike.
                pdgv.DataGridView = TabControl1.TabPages(TabControl1.SelectedIndex).Controls("DataGridView1")
                ' Index 0 is the all-orders tab. Other tabs with orders add the template name, taken
                ' from the first order in their list.
                If TabControl1.SelectedIndex > 0 AndAlso pdgv.DataGridView.RowCount > 0 Then
                    pdgv.PrintDocument.DocumentName &= " - " & pdgv.DataGridView.DataSource(0).OrderTemplate.Name
                End If
                ' Print errors are shown in a message box instead of propagating out of the click
                ' handler.
                Try
                    pdgv.Print()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Kunne ikke skrive ut", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub

    Private Sub ItemDeleted(sender As Object, e As ItemDeletedEventArgs)
        ' A deletion on a template tab also removes the order from mOrders. mOrders_ItemDeleted is
        ' detached meanwhile so that, if Remove raises ItemDeleted, the handlers do not bounce the
        ' removal back to the template list.
        RemoveHandler mOrders.ItemDeleted, AddressOf mOrders_ItemDeleted
        mOrders.Remove(sender)
        AddHandler mOrders.ItemDeleted, AddressOf mOrders_ItemDeleted
    End Sub

    Private Sub mOrders_ItemDeleted(sender As Object, e As ItemDeletedEventArgs)
        ' A deletion on the all-orders tab removes the order from the list of its current
        ' template, with ItemDeleted detached for the same reason. It relies on that list
        ' existing, which OrderTemplateChanged ensures when an order's template changes.
        Dim i As Order = sender
        RemoveHandler mDict(i.OrderTemplate.ID).ItemDeleted, AddressOf ItemDeleted
        mDict(i.OrderTemplate.ID).Remove(i)
        AddHandler mDict(i.OrderTemplate.ID).ItemDeleted, AddressOf ItemDeleted
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' Switches every grid between read-only and editable, and calls the one-argument
        ' GenerateColumns on each grid whenever editing is turned on.
        For Each tp As TabPage In TabControl1.TabPages
            For Each c As Control In tp.Controls.Find("DataGridView1", True)
                Dim dgv As DataGridViewRemap = TryCast(c, DataGridViewRemap)
                If dgv IsNot Nothing Then
                    dgv.ReadOnly = Not CheckBox1.Checked
                    If dgv.ReadOnly = False Then
                        DataGridViewMaker.GenerateColumns(dgv)
                    End If
                End If
            Next
        Next
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Copies the current order: a fresh Order is loaded by the row's ID, Copy is called and
        ' the copy saved. It then joins mOrders and its template list with the same event hooks as
        ' loaded orders.
        Dim dgv As DataGridViewRemap = TabControl1.SelectedTab.Controls("DataGridView1")
        If dgv.CurrentRow IsNot Nothing Then
            Dim o As New Order(dgv.DataSource(dgv.CurrentRow.Index).ID)
            o.Copy()
            Try
                o.Save()
                mOrders.Add(o)
                If mSetup.AskRecalc Then AddHandler o.RecalcOrder, AddressOf RecalcOrder
                AddHandler o.OrderTemplateIsChanged, AddressOf OrderTemplateChanged
                mDict(o.OrderTemplate.ID).Add(o)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Feilmelding", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            ' The confirmation names the source order from the grid row and the new ID from the
            ' saved copy.
            MessageBox.Show("Ordre " & dgv.DataSource(dgv.CurrentRow.Index).ID & " er kopiert og ligger klar som ordre nr " & o.ID, "Ordre kopiert", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Du må velge en ordre", "Kan ikke kopiere", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Finds the grid recursively, unlike the other buttons, and opens the split dialog on the
        ' current row's order.
        Dim dgv As DataGridViewRemap = TabControl1.SelectedTab.Controls.Find("DataGridView1", True)(0)
        If dgv.CurrentRow IsNot Nothing Then
            Using f As New SplitCreditOrderForm
                f.Order = dgv.DataSource(dgv.CurrentRow.Index)
                f.ShowDialog()
            End Using
        Else
            MsgBox("Du må velge en ordre")
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        SummarizeCurrentTab()
    End Sub



    ''' <summary>
    ''' Sums one list off the UI thread. Its DoWork handler is SummarizeCurrentTabAsync and its
    ''' RunWorkerCompleted handler is ShowResult.
    ''' </summary>
    Private WithEvents mCalculator As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' The list waiting to be summed once the running calculation ends, or Nothing when no request
    ''' is queued. A newer request overwrites an older one, so only the latest tab is summed.
    ''' </summary>
    Private mOrdersToCalculate As SmartList(Of Order)

    ''' <summary>
    ''' The designer tab TabPage1 sums all of mOrders, and any other tab parses its Name back into
    ''' an mDict key. A BackgroundWorker cannot be started while busy, so a request during a run is
    ''' queued and the run cancelled, and ShowResult then starts the queued list.
    ''' </summary>
    Private Sub SummarizeCurrentTab()
        If TabControl1.SelectedTab IsNot Nothing Then
            If TabControl1.SelectedTab.Name <> "TabPage1" Then
                Dim key As Integer
                ' A tab whose name is not a number has no list to sum, so the totals are hidden
                ' and cleared.
                If Integer.TryParse(TabControl1.SelectedTab.Name, key) = False Then
                    Label1.Visible = False
                    Label2.Visible = False
                    Label3.Text = String.Empty
                    Label4.Text = String.Empty
                    Exit Sub
                End If
                ' If the all-orders sum is still running when the user picks tab 7, mDict(7) is
                ' queued and CancelAsync called. DoWork then sees CancellationPending and stops,
                ' and ShowResult starts mDict(7) and clears the queue.
                If mCalculator.IsBusy Then
                    mOrdersToCalculate = mDict(key)
                    mCalculator.CancelAsync()
                Else
                    mCalculator.RunWorkerAsync(mDict(key))
                End If
            Else
                If mCalculator.IsBusy Then
                    mOrdersToCalculate = mOrders
                    mCalculator.CancelAsync()
                Else
                    mCalculator.RunWorkerAsync(mOrders)
                End If
            End If
            Label3.Text = "*beregner...*"
            Label4.Text = "*beregner...*"
        Else
            Label1.Visible = False
            Label2.Visible = False
            Label3.Text = String.Empty
            Label4.Text = String.Empty
        End If
    End Sub

    Private Sub ShowResult(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles mCalculator.RunWorkerCompleted
        ' A queued list wins over any outcome, even a finished result, so the labels follow the
        ' latest tab. Only without a queue is the error or the total shown.
        If e.Cancelled OrElse mOrdersToCalculate IsNot Nothing Then
            If mOrdersToCalculate IsNot Nothing Then
                ' RunWorkerCompleted runs on the UI thread, as do the requests in
                ' SummarizeCurrentTab, so no new request can slip in between this start and the
                ' clearing.
                mCalculator.RunWorkerAsync(mOrdersToCalculate)
                mOrdersToCalculate = Nothing
            End If
        ElseIf e.Error IsNot Nothing Then
            Label3.Text = "*feil*"
            Label4.Text = "(" & e.Error.Message & ")"
        Else
            ' Key is net and Value is gross, matching Label3 and Label4. Orders with NetAmount 100
            ' and 200 and Amount 125 and 250 show 300.00 and 375.00, in the current culture's
            ' number format.
            Dim kvp As KeyValuePair(Of Decimal, Decimal) = e.Result
            Label3.Text = kvp.Key.ToString("n")
            Label4.Text = kvp.Value.ToString("n")
        End If
    End Sub

    Private Sub SummarizeCurrentTabAsync(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles mCalculator.DoWork
        Dim bgw As System.ComponentModel.BackgroundWorker = sender
        Dim l As SmartList(Of Order) = e.Argument
        Dim Net As Decimal = 0
        Dim Gross As Decimal = 0
        For Each o As Order In l
            ' CancellationPending is checked before each order so a cancelled run stops early;
            ' Result is set only after every order has been added.
            If bgw.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
            Net += o.NetAmount
            Gross += o.Amount
        Next
        e.Result = New KeyValuePair(Of Decimal, Decimal)(Net, Gross)
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Reloads prices on the lines of the selected orders in the visible grid after three
        ' prompts: go ahead, also reset discounts, also refresh cost prices. Cancel on either of
        ' the later prompts aborts; nothing is saved here, so the changes wait for a save.
        If MessageBox.Show("Denne funksjonen henter inn nåværende pris på varene og legger ned på ordrelinjene for alle valgte ordre" & vbNewLine & vbNewLine & "Ønsker du å fortsette?", "Fortsette?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
            Dim dgv As DataGridViewRemap = TabControl1.SelectedTab.Controls("DataGridView1")
            If dgv.SelectedRows Is Nothing OrElse dgv.SelectedRows.Count = 0 Then
                MessageBox.Show("Du må velge noen ordre.", "Ingen ordre valgt", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Dim olDiscount As Boolean
            Dim olPrice As Boolean
            Select Case MessageBox.Show("Ønsker du å oppdatere rabatter også?" & vbNewLine & "(Eksisterende rabatter fjernes og evt kunderabatter legges inn)", "Oppdatere rabatter", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                Case DialogResult.Cancel
                    Exit Sub
                Case DialogResult.Yes
                    olDiscount = True
                Case Else
                    olDiscount = False
            End Select

            Select Case MessageBox.Show("Ønsker du å oppdatere kostpriser også?" & vbNewLine & "(Snittpris fra varekortet legges inn på ordrelinjen)", "Oppdatere kostpriser", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                Case DialogResult.Cancel
                    Exit Sub
                Case DialogResult.Yes
                    olPrice = True
                Case Else
                    olPrice = False
            End Select


            Dim sw As New Status("Oppdaterer priser")
            Try
                For c As Integer = 0 To dgv.SelectedRows.Count - 1
                    sw.DisplayText(String.Format("Oppdaterer order {0} av {1}", c + 1, dgv.SelectedRows.Count))
                    For Each ol As OrderLine In dgv.DataSource(dgv.SelectedRows(c).Index).orderlines
                        If olPrice Then
                            ' Cost price is first taken from the article's average purchase price.
                            ol.CostPrice = ol.Article.AveragePurchasePrice
                            If ol.Article.AveragePurchasePrice = 0 And ol.Article.Coverage <> 100 Then
                                If ol.Article.Coverage = 0 Then
                                    ol.CostPrice = ol.Article.AveragePurchasePrice
                                Else
                                    ' With no average purchase price and a nonzero coverage other
                                    ' than 100, cost is derived from the net price: NetPrice 200
                                    ' and Coverage 25 give 200 * (1 - 25/100) = 150.
                                    ol.CostPrice = ol.NetPrice * (1 - ol.Article.Coverage / 100)
                                End If
                            End If
                        End If

                        ' Runs for every line whether or not cost prices were refreshed; the
                        ' discount answer is passed as the first argument.
                        ol.ReloadPrice(olDiscount, False)
                    Next
                Next
            Catch ex As Exception
                Throw
            Finally
                ' Unload sits in Finally so the status window closes even when a line fails.
                sw.Unload()
            End Try
            ' Totals are recalculated because reloaded prices change NetAmount and Amount.
            SummarizeCurrentTab()
            MessageBox.Show("Rutinen er ferdig" & vbNewLine & vbNewLine &
                            "Et tips er å hente fra kolonnen 'Endret' for å se hvilke ordre som ble oppdatert" & vbNewLine & vbNewLine &
                            "Ingen endringer er lagret. OK vil lagre, avbryt vil bare gå ut av ordrelisten", "Utført", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub Log()
        ' Writes one CreditOrderDelete entry per order in DeletedItems. The text snapshot holds
        ' the order, customer, template and employee, any references and info, then one
        ' tab-separated row per order line with its info and picking-list info.
        For Each o As Order In mOrders.DeletedItems
            Dim Text As String = "Kreditordre " & o.ID & " (" & o.Customer.CustomerNo & " - " & o.Customer.Name & ")"
            Text &= vbNewLine & "Ordremal: " & o.OrderTemplate.Name
            Text &= vbNewLine & "Medarbeider: " & o.Employee.Name
            If String.IsNullOrEmpty(o.YourRef) = False Then
                Text &= vbTab & "Deres ref: " & o.YourRef
            End If
            If String.IsNullOrEmpty(o.Reference) = False Then
                Text &= vbTab & "Merket: " & o.Reference
            End If
            If String.IsNullOrEmpty(o.Info) = False Then
                Text &= vbNewLine & "Ordreinfo: " & o.Info
            End If
            Text &= vbNewLine & "Ant" & vbTab & "Varenr" & vbTab & "Beskrivelse" & vbTab & "pris eks" & vbTab & "Rabatt" & vbTab & "Beløp eks"
            For Each ol As OrderLine In o.OrderLines
                ' Discount is negated before formatting: 10 prints -10%, -5 prints +5%, and 0
                ' prints nothing because the third format section is empty.
                Text &= vbNewLine & ol.Count & vbTab & ol.ArticleNo & vbTab & ol.Description & vbTab & ol.NetPrice.ToString("n") & vbTab & (-ol.Discount).ToString("+0.##'%';-0.##'%';''") & vbTab & ol.NetAmount.ToString("n")
                If String.IsNullOrEmpty(ol.Info) = False Then
                    Text &= vbNewLine & "Linjeinfo: " & ol.Info
                End If
                If String.IsNullOrEmpty(ol.PLInfo) = False Then
                    Text &= vbNewLine & vbTab & "Plukklisteinfo: " & ol.PLInfo
                End If
            Next

            PCKBO.Log.WriteLog(LogTypeEnum.CreditOrderDelete, My.Computer.Name, My.User.Name, o.ID, 0, String.Empty, o.Customer.ID, o.Customer.CustomerNo, Text, o.Amount, DaysTakingGroup.MachineDtg.ID, True, Nothing)
        Next
    End Sub

    Private Sub OpenOrderForm()
        ' Runs on its own STA thread started by the double-click or Button10 handler.
        ' Application.Run gives orderform a message loop of its own on that thread, separate from
        ' this form's.
        Dim [of] As New GaldeRel.orderform
        AddHandler [of].Shown, AddressOf orderform_Shown
        Application.Run([of])
    End Sub
    ''' <summary>
    ''' Written on the UI thread before the order-form thread is started, then read by
    ''' orderform_Shown on that thread.
    ''' </summary>
    Private mOrderIdToOpen As Integer

    ''' <summary>
    ''' Shown fires on the order-form thread after the form is displayed, so the order is loaded
    ''' into a form that already has its handle.
    ''' </summary>
    Private Sub orderform_Shown(sender As Object, e As EventArgs)
        CType(sender, orderform).SetOrderId(mOrderIdToOpen)
    End Sub

    ''' <summary>
    ''' Delegates for Invoke. The order form may live on another thread, so SetOrderId and the
    ''' WindowState setter are called through its Invoke when InvokeRequired.
    ''' </summary>
    Private Delegate Sub SetOrderIdDelegate(Value As Integer)
    Private Delegate Sub WindowStatePropertySetter(ByVal newValue As FormWindowState)

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Header cells, with a negative row or column index, are ignored. The order list comes
        ' from the clicked grid's DataSource, so the row index maps to the right tab's list.
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Dim ol As SmartList(Of Order) = CType(CType(sender, DataGridViewRemap).DataSource, SmartList(Of Order))
            ' OpenForms is searched by form name, so this also finds an orderform created on its
            ' own thread.
            Dim ofIsOpen As orderform = My.Application.OpenForms("orderform")
            If ofIsOpen Is Nothing Then
                Dim t As New System.Threading.Thread(AddressOf OpenOrderForm)
                ' Windows Forms needs a single-threaded apartment on a thread that shows forms.
                ' The culture is copied so numbers and dates format as they do on this thread.
                t.SetApartmentState(System.Threading.ApartmentState.STA)
                t.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentUICulture
                t.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture
                mOrderIdToOpen = ol(e.RowIndex).ID
                t.Start()
            Else
                ' An order form holding changed order lines is left alone, so its edits are not
                ' overwritten by a new order.
                If ofIsOpen.mOrder.OrderLines.Count > 0 AndAlso ofIsOpen.mOrder.IsChanged Then
                    MessageBox.Show("Det er ulagrede endringer i kassebildet.")
                Else
                    If ofIsOpen.InvokeRequired Then
                        ofIsOpen.Invoke(New SetOrderIdDelegate(AddressOf ofIsOpen.SetOrderId), ol(e.RowIndex).ID)
                    Else
                        ofIsOpen.SetOrderId(ol(e.RowIndex).ID)
                    End If
                    If ofIsOpen.WindowState = FormWindowState.Minimized Then
                        If ofIsOpen.InvokeRequired Then
                            ' WindowState has no setter method of its own to pass, so the
                            ' property's set method is bound to a WindowStatePropertySetter
                            ' delegate and called through Invoke.
                            ofIsOpen.Invoke([Delegate].CreateDelegate(GetType(WindowStatePropertySetter), ofIsOpen, ofIsOpen.GetType().GetProperty("WindowState").GetSetMethod()), New Object() {System.Windows.Forms.FormWindowState.Normal})
                        Else
                            ofIsOpen.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If ofIsOpen.InvokeRequired Then
                        ofIsOpen.Invoke(New MethodInvoker(AddressOf ofIsOpen.BringMeToFront))
                    Else
                        ofIsOpen.BringMeToFront()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        RefreshOrders()
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        CheckOrgNoStatus()
    End Sub

    Private Sub CheckOrgNoStatus()
        ' Checks each customer on the visible tab with brReg.CheckState and colours the first cell
        ' of the row. Rows whose customer has no CompanyNo keep their colour.
        Dim dgv As DataGridViewRemap = TabControl1.SelectedTab.Controls("DataGridView1")
        If dgv.RowCount > 0 Then
            Dim sw As New Status("Sjekker status...")
            ' Results are cached per customer ID, so a customer with several orders on the tab is
            ' looked up once.
            Dim result As Dictionary(Of Integer, no.galderel.brreg.Status) = New Dictionary(Of Integer, no.galderel.brreg.Status)
            Dim brReg As New no.galderel.brreg.BrReg
            brReg.AuthenticationHeaderValue = New no.galderel.brreg.AuthenticationHeader
            brReg.AuthenticationHeaderValue.UserName = "YOUR_USERNAME"
            brReg.AuthenticationHeaderValue.Password = "YOUR_PASSWORD"
            Try
            For Each dgvr As DataGridViewRow In dgv.Rows
                Dim c As Order = dgvr.DataBoundItem
                sw.DisplayText("Sjekker ordre " & c.ID)
                If c.GetCustomer.CompanyNo <> String.Empty Then
                    Dim sResult As no.galderel.brreg.Status
                    If result.TryGetValue(c.Customer.ID, sResult) = False Then
                        Dim OrgNo As Long
                        If Integer.TryParse(UBL.GetOnlyDigits(c.GetCustomer.CompanyNo), OrgNo) Then
                            ' Only nine-digit numbers are looked up: 123456789 passes, while
                            ' 12345678 is not above 99999999 and becomes IllegalNumber without a
                            ' call.
                            If OrgNo > 99999999 AndAlso OrgNo <= 999999999 Then
                                sResult = brReg.CheckState(OrgNo.ToString())
                            Else
                                sResult = no.galderel.brreg.Status.IllegalNumber
                            End If
                        Else
                            sResult = no.galderel.brreg.Status.IllegalNumber
                        End If
                        result.Add(c.GetCustomer.ID, sResult)
                    End If
                    ' The colours match the legend shown at the end: green active, red bankrupt,
                    ' not found or in liquidation, gray failed lookup, yellow illegal number or
                    ' sub unit.
                    Select Case sResult
                        Case no.galderel.brreg.Status.Active
                            dgvr.Cells(0).Style.BackColor = Color.Green
                        Case no.galderel.brreg.Status.Bankrupt, no.galderel.brreg.Status.NotFound, no.galderel.brreg.Status.Liquidation, no.galderel.brreg.Status.VoluntaryLiquidation
                            dgvr.Cells(0).Style.BackColor = Color.Red
                        Case no.galderel.brreg.Status.LookupFailed
                            dgvr.Cells(0).Style.BackColor = Color.Gray
                        Case no.galderel.brreg.Status.IllegalNumber, no.galderel.brreg.Status.SubUnit
                            dgvr.Cells(0).Style.BackColor = Color.Yellow
                    End Select
                End If
            Next
            Finally
                ' Unload sits in Finally so the status window closes even if a lookup throws.
                sw.Unload()
            End Try
            ' Clearing the selection lets the cell colours show instead of the selection
            ' highlight.
            dgv.ClearSelection()
            MessageBox.Show("Grønn = OK" & vbNewLine &
                            "Rød = Konkurs/ikke funnet/avvikling" & vbNewLine &
                            "Gul = Ugyldig org.nr/underenhet" & vbNewLine &
                            "Grå = Oppslag feilet" & vbNewLine &
                            "Ingen = Har ikke org.nr", "Sjekk ferdig", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' Same as double-clicking a row, but uses the grid's current row and warns when no row is
        ' current.
        Dim dgv As DataGridViewRemap = TabControl1.SelectedTab.Controls("DataGridView1")
        If dgv.CurrentRow IsNot Nothing Then
            Dim ol As SmartList(Of Order) = dgv.DataSource
            Dim ofIsOpen As orderform = My.Application.OpenForms("orderform")
            If ofIsOpen Is Nothing Then
                Dim t As New System.Threading.Thread(AddressOf OpenOrderForm)
                t.SetApartmentState(System.Threading.ApartmentState.STA)
                t.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentUICulture
                t.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture
                mOrderIdToOpen = ol(dgv.CurrentRow.Index).ID
                t.Start()
            Else
                If ofIsOpen.mOrder.OrderLines.Count > 0 AndAlso ofIsOpen.mOrder.IsChanged Then
                    MessageBox.Show("Det er ulagrede endringer i kassebildet.", "Kassebildet opptatt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    If ofIsOpen.InvokeRequired Then
                        ofIsOpen.Invoke(New SetOrderIdDelegate(AddressOf ofIsOpen.SetOrderId), ol(dgv.CurrentRow.Index).ID)
                    Else
                        ofIsOpen.SetOrderId(ol(dgv.CurrentRow.Index).ID)
                    End If
                    If ofIsOpen.WindowState = FormWindowState.Minimized Then
                        If ofIsOpen.InvokeRequired Then
                            ofIsOpen.Invoke([Delegate].CreateDelegate(GetType(WindowStatePropertySetter), ofIsOpen, ofIsOpen.GetType().GetProperty("WindowState").GetSetMethod()), New Object() {System.Windows.Forms.FormWindowState.Normal})
                        Else
                            ofIsOpen.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If ofIsOpen.InvokeRequired Then
                        ofIsOpen.Invoke(New MethodInvoker(AddressOf ofIsOpen.BringMeToFront))
                    Else
                        ofIsOpen.BringMeToFront()
                    End If
                End If
            End If
        Else
            MessageBox.Show("Du må velge en ordre som du ønsker å åpne", "Ingen rad valgt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        ' Deletions are not confirmed here; Button1 and Button2 confirm and log them on save from
        ' mOrders.DeletedItems.
        Dim dgv As DataGridViewRemap = TabControl1.SelectedTab.Controls("DataGridView1")
        If dgv.SelectedRows Is Nothing OrElse dgv.SelectedRows.Count = 0 Then
            MessageBox.Show("Du må markere raden eller radene du ønsker å slette." & vbNewLine & "Du gjør det ved å klikke på radnummeret.", "Ingenting å slette", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        For Each dgvr As DataGridViewRow In dgv.SelectedRows
            dgv.Rows.Remove(dgvr)
        Next
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        ' Collects the orders behind the selected rows and prints one picking-list summary on the
        ' printer returned by WebShop.GetPickingListPrinter.
        Dim dgv As DataGridViewRemap = TabControl1.SelectedTab.Controls("DataGridView1")
        If dgv.SelectedRows Is Nothing OrElse dgv.SelectedRows.Count = 0 Then
            MessageBox.Show("Du må velge noen ordre.", "Ingen ordre valgt", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim l As New List(Of Order)
        For Each dgvr As DataGridViewRow In dgv.SelectedRows
            l.Add(dgv.DataSource(dgvr.Index))
        Next
        WebPickingList.PrintSummary(l, WebShop.GetPickingListPrinter)
    End Sub
End Class
