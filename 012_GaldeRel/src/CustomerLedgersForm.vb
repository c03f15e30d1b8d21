' Shows one customer's ledger: open invoices, settled invoices, unpaid and overdue totals, and the
' credit limit. It also offers preview, mail and copy-printing of invoices, and printing or
' mailing of the visible grid. The constructor and the customer search both assign mCustomer.ID,
' and the IdChanged handler then regenerates invoice status, refills both lists and recomputes the
' totals. All action buttons work on whichever grid sits on the active tab. They share one
' PrintInvoice instance, so the printer picked in the combo box carries over to every later
' preview, mail or copy.
Imports PCKBO
Imports PELLANOR
Imports GARSATOR
Public Class CustomerLedgersForm

    ''' <summary>
    ''' Shared by every invoice action; ComboBox1 sets its Printer before any of them run.
    ''' </summary>
    Private mPrintInvoice As New PrintInvoice

    ''' <summary>
    ''' Holds invoices whose State is below 2, with a null State counted as 0, in ascending invoice
    ''' number order.
    ''' </summary>
    Private mOpenInvoices As New SmartList(Of Invoice)
    ''' <summary>
    ''' Despite its name, holds only invoices with State 2 or more, newest invoice number first.
    ''' </summary>
    Private mAllInvoices As New SmartList(Of Invoice)


    ''' <summary>
    ''' Declared WithEvents so IdChanged reloads the ledger; it is also the binding source for the
    ''' customer number and name boxes.
    ''' </summary>
    Private WithEvents mCustomer As New PCKBO.Customer


    Sub New(Optional ByVal CustomerId As Integer = 0)

        InitializeComponent()

        ' The ID is assigned before Load, so any IdChanged handling runs before the grid columns
        ' and bindings exist.
        mCustomer.ID = CustomerId

    End Sub

    Private Sub CustomerLedgersForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Columns come only from the property list below; a dotted entry such as
        ' FirstOrder.DueDate reads a property of a nested object.
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mOpenInvoices
        DataGridViewMaker.GenerateColumns("InvoiceNo,FirstOrder.DueDate,OrdersAmount,PaidAmount,UnpaidAmount,State,Payments,Status", DataGridViewRemap1)

        DataGridViewRemap2.AutoGenerateColumns = False
        DataGridViewRemap2.DataSource = mAllInvoices
        DataGridViewMaker.GenerateColumns("InvoiceNo,FirstOrder.InvoiceDate,OrdersAmount,State,Payments,Orders", DataGridViewRemap2)

        TextBox1.DataBindings.Add("Text", mCustomer, "CustomerNo")
        ' Never means the name box only displays; edits to it are not written back, unlike the
        ' customer number binding above.
        TextBox2.DataBindings.Add("Text", mCustomer, "Name", False, DataSourceUpdateMode.Never)

        ' Entry 0 is the invoice-printer choice, which the SelectedIndexChanged handler maps to a
        ' Printer of Nothing.
        ComboBox1.Items.Add("Fakturaskriver")

        Try
            For index As Integer = 0 To Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
                ComboBox1.Items.Add(Drawing.Printing.PrinterSettings.InstalledPrinters.Item(index))
            Next
        Catch ex As Exception
            ' If printer enumeration fails, the error text becomes a selectable item and would be
            ' passed on as the printer name.
            ComboBox1.Items.Add(My.Resources.LocalizedFormStrings.SetupForm_PrinterError)
        End Try
        ' Selecting index 0 raises SelectedIndexChanged, so mPrintInvoice starts with Printer set
        ' to Nothing.
        ComboBox1.SelectedIndex = 0

        DataGridViewCommands1.Firmname = Setup.SharedName

    End Sub

    Private Sub mCustomer_IdChanged(sender As Object, e As IdChangedEventArgs) Handles mCustomer.IdChanged
        Dim statusWindow As New Status("Oppdaterer fakturastatus...")
        ' Read before MakeInvoices so that it reflects the state prior to this generation run.
        Dim FirstTime As Boolean = PrintRemindersForm.CheckFirstTime

        PrintRemindersForm.MakeInvoices()

        statusWindow.Unload()


        If FirstTime Then
            MessageBox.Show("Siden dette var første gangen det ble generert purregrunnlag utifra fakturaer, så er alle fakturaer som allerede er sendt over til regnskap flagget som oppgjort" & vbCrLf & "Kopier inn åpen postliste her...", "Første gangs generering", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


        ' The customer ID is an Integer, so the concatenated filter holds only digits.
        mOpenInvoices.Fill("isnull(State,0)<2 and Customerid=" & mCustomer.ID & " order by invoiceno")
        mAllInvoices.Fill("isnull(State,0)>=2 and Customerid=" & mCustomer.ID & " order by invoiceno desc")

        Dim SumInvoice As Decimal
        Dim SumOverDue As Decimal

        ' Example: open invoices with 1000 unpaid due yesterday and 500 unpaid due tomorrow give
        ' SumInvoice 1500 and SumOverDue 1000. An invoice due today is not overdue, because the
        ' comparison is strict.
        For Each Item As Invoice In mOpenInvoices
            SumInvoice += Item.UnpaidAmount
            If Item.FirstOrder.DueDate < Now.Date Then SumOverDue += Item.UnpaidAmount
        Next

        Label3.Text = SumInvoice.ToString("n")
        Label6.Text = SumOverDue.ToString("n")

        Label5.Text = mCustomer.CreditLimit.ToString("n")


    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        SearchCustomer()
    End Sub

    Private Sub SearchCustomer()

        Using SmartSearch = New SmartSearch(Of Customer)()
            SmartSearch.Controls("DataGridView1").Tag = Me.Name
            SmartSearch.ShowDialog()
            ' Only an OK result changes the ID, which in turn triggers the full reload in
            ' mCustomer_IdChanged.
            If SmartSearch.DialogResult = DialogResult.OK Then mCustomer.ID = SmartSearch.SelectedItem.ID

        End Using

    End Sub


    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.F12 Then

            SearchCustomer()

        ElseIf e.KeyCode = Keys.Enter Then
            ' Enter moves focus to the next tab stop, wrapping at the end; Handled stops the key
            ' from being processed further.
            Me.SelectNextControl(CType(sender, Control), True, True, False, True)
            e.Handled = True
        End If
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub


    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click


        ' Tab 0 holds the open-invoice grid; any other tab uses the settled grid.
        Dim DataGridViewRemap As DataGridViewRemap = If(TabControl1.SelectedIndex = 0, DataGridViewRemap1, DataGridViewRemap2)

        If DataGridViewRemap.CurrentRow IsNot Nothing Then
            ' The current row's index is used to look up the invoice in the bound list, and its
            ' orders go to the preview starting at position 0.
            mPrintInvoice.PreviewInvoice(DataGridViewRemap.DataSource(DataGridViewRemap.CurrentRow.Index).Orders, 0)
            If mPrintInvoice.Errors <> String.Empty Then MessageBox.Show(mPrintInvoice.Errors, "Feilemeldinger!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show("Du må velge en faktura", "...", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged


        If ComboBox1.SelectedIndex = 0 Then
            mPrintInvoice.Printer = Nothing

        Else
            mPrintInvoice.Printer = ComboBox1.SelectedItem
        End If
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click

        Dim DataGridViewRemap As DataGridViewRemap = If(TabControl1.SelectedIndex = 0, DataGridViewRemap1, DataGridViewRemap2)


        If DataGridViewRemap.SelectedRows.Count > 0 Then

            Dim printList As New SmartList(Of Order)

            For Each row As DataGridViewRow In DataGridViewRemap.SelectedRows
                ' Only the first order of each selected invoice is collected, in the grid's
                ' SelectedRows order.
                printList.Add(DataGridViewRemap.DataSource(row.Index).Orders(0))
            Next

            mPrintInvoice.MailInvoice(printList)

            If mPrintInvoice.Errors <> String.Empty Then MessageBox.Show(mPrintInvoice.Errors, "Feilemeldinger!", MessageBoxButtons.OK, MessageBoxIcon.Error)


        Else
            MessageBox.Show("Du har ikke valgt noen fakturaer", "...", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If


    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click


        Dim DataGridViewRemap As DataGridViewRemap = If(TabControl1.SelectedIndex = 0, DataGridViewRemap1, DataGridViewRemap2)

        If DataGridViewRemap.SelectedRows.Count > 0 Then

            Dim printList As New SmartList(Of Order)

            For Each row As DataGridViewRow In DataGridViewRemap.SelectedRows
                printList.Add(DataGridViewRemap.DataSource(row.Index).Orders(0))
            Next

            ' Builds the list exactly as the mail action does, but prints copies instead.
            mPrintInvoice.PrintCopy(printList)

            If mPrintInvoice.Errors <> String.Empty Then MessageBox.Show(mPrintInvoice.Errors, "Feilemeldinger!", MessageBoxButtons.OK, MessageBoxIcon.Error)


        Else
            MessageBox.Show("Du har ikke valgt noen fakturaer", "...", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If


    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click

        ' Passing True takes the mail path: page setup only, then send to the customer's address.
        PrintDataGrid(True)
    End Sub

    Private Sub PrintDataGrid(Email As Boolean)

        Dim DataGridViewRemap As DataGridViewRemap = If(TabControl1.SelectedIndex = 0, DataGridViewRemap1, DataGridViewRemap2)

        Dim PrintDGV As New PrintDataGridView
        ' Starts from the shared printer; clearing the name when it is invalid lets the print
        ' document fall back to its default.
        PrintDGV.PrintDocument.PrinterSettings.PrinterName = Setup.SharedPrinter
        If Not PrintDGV.PrintDocument.PrinterSettings.IsValid Then PrintDGV.PrintDocument.PrinterSettings.PrinterName = Nothing

        Dim result As DialogResult

        If Email Then
            ' Mailing needs only page settings, so no printer choice is offered.
            Using pageSetup = New PageSetupDialog
                pageSetup.Document = PrintDGV.PrintDocument

                result = pageSetup.ShowDialog
            End Using


        Else
            Using PrintDialog = New PrintDialog

                PrintDialog.UseEXDialog = True
                PrintDialog.Document = PrintDGV.PrintDocument

                result = PrintDialog.ShowDialog
            End Using
        End If

        If result = DialogResult.OK Then
            PrintDGV.PrintDocument.DocumentName = TabControl1.SelectedTab.Text & " " & mCustomer.CustomerNo & " " & mCustomer.Name
            ' The note joins the filters in order. For example, filters A, B (And) and C (Or) give
            ' "A og B eller C"; the first filter's own operation is never consulted.
            If DataGridViewRemap.DataSource.CurrentFilters.Count > 0 Then
                PrintDGV.Note = DataGridViewRemap.DataSource.CurrentFilters(0).ToString
                For FilterCount As Integer = 1 To DataGridViewRemap.DataSource.CurrentFilters.Count - 1
                    If DataGridViewRemap.DataSource.CurrentFilters(FilterCount).Operation = FilterOperation.And Then
                        PrintDGV.Note += " og " & DataGridViewRemap.DataSource.CurrentFilters(FilterCount).ToString
                    Else
                        PrintDGV.Note += " eller " & DataGridViewRemap.DataSource.CurrentFilters(FilterCount).ToString
                    End If
                Next
            End If

            PrintDGV.FirmName = Setup.SharedName

            PrintDGV.DataGridView = DataGridViewRemap

            If Email Then
                ' Address precedence is Email2, then Email, then InvoiceEmail as the last resort.
                If String.IsNullOrEmpty(mCustomer.Email2) Then
                    If String.IsNullOrEmpty(mCustomer.Email) Then
                        PrintDGV.Mail(mCustomer.InvoiceEmail)
                    Else
                        PrintDGV.Mail(mCustomer.Email)
                    End If
                Else
                    PrintDGV.Mail(mCustomer.Email2)
                End If
            Else
                Try
                    ' Print errors are shown to the user instead of ending the handler.
                    PrintDGV.Print()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Kunne ikke skrive ut", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If


        End If
    End Sub

    ''' <summary>
    ''' Bound to CellDoubleClick despite its name; header cells have index -1 and are excluded by
    ''' the check below.
    ''' </summary>
    Private Sub DataGridViewRemap_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewRemap1.CellDoubleClick, DataGridViewRemap2.CellDoubleClick

        Dim DataGridViewRemap = CType(sender, DataGridViewRemap)

        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then

            Dim PropertyName As String = DataGridViewRemap.Columns(e.ColumnIndex).DataPropertyName

            If PropertyName = "InvoiceNo" Then

                ' Uses the row's bound item directly, so the invoice taken matches the row that
                ' was clicked.
                mPrintInvoice.PreviewInvoice(DataGridViewRemap.Rows(e.RowIndex).DataBoundItem.Orders, 0)

                If mPrintInvoice.Errors <> String.Empty Then
                    MessageBox.Show(mPrintInvoice.Errors, "Feilemeldinger!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

            ElseIf PropertyName = "PaidAmount" Then

                Using GDF = New GenericDataGridForm
                    GDF.Items = DataGridViewRemap.Rows(e.RowIndex).DataBoundItem.Payments
                    ' The clicked grid's parent name is passed on through the child grid's Tag.
                    GDF.Controls("DataGridView1").Tag = DataGridViewRemap.Parent.Name
                    GDF.ShowDialog()
                End Using

            End If

        End If

    End Sub
End Class
