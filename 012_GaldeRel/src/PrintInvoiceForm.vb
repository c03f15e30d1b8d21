' Lists orders that are ready to invoice and lets the user check their customers, print their
' invoices and preview them. FillOrderList loads the orders into mInvoiceReadyOrders, which is
' bound to DataGridView1, so a grid row index is also an index into that list. The DateTimePicker
' is bound to the PrintInvoice object's InvoiceDate, and changing the date runs the query again.
' Printing hands the chosen orders to PrintInvoice.MakeInvoices. While that call runs, mStatus
' holds a progress window, which the StatusChanged and VerifyPrint handlers update, hide or show.
Imports GARSATOR
Imports PELLANOR
Imports PCKBO
Imports ExternalData
Imports System.ComponentModel
Imports System.Xml.Serialization

Public Class PrintInvoiceForm
    ''' <summary>
    ''' Bound as the grid's DataSource in Load. Each handler reads an order by the row's Index, so
    ''' the grid must show this list in the same order and must not be sorted apart from it.
    ''' </summary>
    Private mInvoiceReadyOrders As New SmartList(Of PCKBO.Order)
    ''' <summary>
    ''' Declared WithEvents so that VerifyPrint and StatusChanged are handled here. It also holds
    ''' InvoiceDate and IncludeTreshold, which the date picker and TextBox1 edit through data
    ''' binding.
    ''' </summary>
    Private WithEvents mPrintInvoice As PrintInvoice
    ''' <summary>
    ''' Non-Nothing only while Button1_Click runs MakeInvoices. The event handlers test it for
    ''' Nothing, so events raised by a preview or after a run do nothing to a closed window.
    ''' </summary>
    Private mStatus As Status


    ''' <summary>
    ''' Called on Load, on F5, from Button5, on every date change and after a print run, so the list
    ''' always reflects the current invoice date.
    ''' </summary>
    Private Sub FillOrderList()
        ' Lists sales orders (ordertype 2) with no invoice number yet, not blocked from invoicing,
        ' not set to zero invoices, and fully delivered where full delivery is required; a null in
        ' any of these columns counts as allowed. The date test keeps orders whose invoicedate is
        ' on or before the picked date, and the yyyyMMdd literal reads the same whatever the
        ' user's regional settings or the server's date format.
        mInvoiceReadyOrders.Fill("orderid in (select orderid from orders left join ordertemplates on orders.ordertemplateid=ordertemplates.ordertemplateid where ordertype=2 and (canbeinvoiced is null or canbeinvoiced=1) and (InvoiceNo is null or InvoiceNo=0) and (invoicedate is null or datediff(d,invoicedate, '" & DateTimePicker1.Value.ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo) & "')>=0) and (NoOfInvoices is null or NoOfInvoices<>0) and (RequireFullDelivery is null or RequireFullDelivery=0 or AllDelivered=1))")
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts: F3 customer search, F4 accounts lookup, F5 reload, F8 company number
    ''' check. Each one calls the same method as its button.
    ''' </summary>
    Private Sub PrintInvoiceForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F3 Then
            LookupCustomer()
        ElseIf e.KeyCode = Keys.F4 Then
            LookupAccounting()
        ElseIf e.KeyCode = Keys.F5 Then
            FillOrderList()
        ElseIf e.KeyCode = Keys.F8 Then
            CheckOrgNoStatus()
        End If
    End Sub

    ''' <summary>
    ''' Opens the phonebook search for the current row's customer. The search text depends on which
    ''' column holds the current cell: the name plus a city for the city columns, or the raw phone
    ''' or fax value. With no current row it returns quietly.
    ''' </summary>
    Private Sub LookupCustomer()
        If DataGridView1.CurrentRow Is Nothing Then Return

        Dim ss As String

        Select Case DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).DataPropertyName
            Case "Customer.MailingCity"
                ss = mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Name & " " & mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.MailingCity
            Case "Customer.VisitingCity"
                ss = mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Name & " " & mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.VisitingCity
            Case "Customer.Telephone"
                ss = mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Telephone
            Case "Customer.Phone"
                ss = mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Phone
            Case "Customer.Telefax"
                ss = mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Telefax
            Case "Customer.CompanyNo"
                ' Only the digits of the company number are searched, so a value stored as "987
                ' 654 321" becomes "987654321".
                ss = UBL.GetOnlyDigits(mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.CompanyNo)
            Case Else
                ss = mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Name
        End Select

        ' The dialog is preloaded with every customer field, and ss is the initial search text.
        Using dlg As New SearchPhonebookDataForm(New SearchPhonebookData(mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Name, mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.MailingAddress, mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.MailingZip, mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.MailingCity, mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.VisitingAddress, mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.VisitingZip, mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.VisitingCity, mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Telephone, mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Telefax, mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Email, mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.CompanyNo, mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Birthdate, mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Phone), ss)
            ' On OK, every field is copied back, including empty ones. The dialog's Phone goes to
            ' Telephone and its Phone2 goes to Phone, the reverse of what the names suggest.
            If dlg.ShowDialog() = DialogResult.OK Then
                mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Name = dlg.ReturnData.Name
                mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.MailingAddress = dlg.ReturnData.MailingAddress
                mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.MailingZip = dlg.ReturnData.MailingZip
                mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.MailingCity = dlg.ReturnData.MailingCity
                mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.VisitingAddress = dlg.ReturnData.VisitingAddress
                mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.VisitingZip = dlg.ReturnData.VisitingZip
                mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.VisitingCity = dlg.ReturnData.VisitingCity
                mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Telephone = dlg.ReturnData.Phone
                mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Telefax = dlg.ReturnData.Fax
                mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Email = dlg.ReturnData.Email
                mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.CompanyNo = dlg.ReturnData.CompanyNo
                mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Birthdate = dlg.ReturnData.Birthdate
                mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Phone = dlg.ReturnData.Phone2

                ' If the save fails, the error is shown and Refresh(True) is called on the
                ' customer before returning.
                Try
                    mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Save()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Feilmelding", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).Customer.Refresh(True)
                    Return
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Colours the first cell of each listed order by the state of its customer's company number in
    ''' the business register. Orders whose customer has no company number get no colour, which
    ''' matches the legend shown at the end. An empty list does nothing.
    ''' </summary>
    Private Sub CheckOrgNoStatus()
        Dim OrgNoLong As Long
        Dim OrgNoStatus As no.galderel.brreg.Status

        If mInvoiceReadyOrders.Count > 0 Then
            Dim statusWindow As New Status("Sjekker status...")
            ' Caches the status per customer ID. A customer with several orders is looked up only
            ' once, and every one of its rows gets the same colour.
            Dim CustStatus As New Dictionary(Of Integer, no.galderel.brreg.Status)
            Dim brReg As New no.galderel.brreg.BrReg
            brReg.AuthenticationHeaderValue = New no.galderel.brreg.AuthenticationHeader
            brReg.AuthenticationHeaderValue.UserName = "YOUR_BRREG_USERNAME"
            brReg.AuthenticationHeaderValue.Password = "YOUR_BRREG_PASSWORD"

            For Each Ord In mInvoiceReadyOrders
                statusWindow.DisplayText("Sjekker ordre " & Ord.ID)
                If Ord.GetCustomer.CompanyNo <> String.Empty Then
                    If Not CustStatus.TryGetValue(Ord.Customer.ID, OrgNoStatus) Then
                        ' Only a number with exactly nine digits is sent. Anything from 100000000
                        ' to 999999999 passes, so "12345678" (eight digits) becomes IllegalNumber
                        ' without a lookup. Nine digits always fit in an Integer, so TryParse does
                        ' not overflow on valid input.
                        Dim OrgNo = UBL.GetOnlyDigits(Ord.GetCustomer.CompanyNo)

                        If Integer.TryParse(OrgNo, OrgNoLong) Then
                            If OrgNoLong > 99999999 AndAlso OrgNoLong <= 999999999 Then
                                ' The first exception aborts the whole check. The progress window
                                ' is closed and the method returns, so rows coloured earlier keep
                                ' their colour and later rows are left uncoloured.
                                Try
                                    OrgNoStatus = brReg.CheckState(OrgNoLong.ToString)
                                Catch xcp As Exception
                                    statusWindow.Unload()
                                    MessageBox.Show("Feilmelding ved oppslag i enhetsregisteret. Forsøk igjen senere...", "Feilmelding fra server", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    Return
                                End Try
                            Else
                                OrgNoStatus = no.galderel.brreg.Status.IllegalNumber
                            End If
                        Else
                            OrgNoStatus = no.galderel.brreg.Status.IllegalNumber
                        End If

                        ' IllegalNumber results are cached too, so an invalid number is reported
                        ' the same way for each of that customer's orders.
                        CustStatus.Add(Ord.GetCustomer.ID, OrgNoStatus)
                    End If
                    ' Green means active. Red means bankrupt, in liquidation or not found. Yellow
                    ' means an illegal number or a sub-unit. Gray means the lookup failed. The row
                    ' is found through the order's position in the bound list.
                    Select Case OrgNoStatus
                        Case no.galderel.brreg.Status.Active
                            DataGridView1.Rows(mInvoiceReadyOrders.IndexOf(Ord)).Cells(0).Style.BackColor = Color.Green
                        Case no.galderel.brreg.Status.Bankrupt
                            DataGridView1.Rows(mInvoiceReadyOrders.IndexOf(Ord)).Cells(0).Style.BackColor = Color.Red
                        Case no.galderel.brreg.Status.IllegalNumber
                            DataGridView1.Rows(mInvoiceReadyOrders.IndexOf(Ord)).Cells(0).Style.BackColor = Color.Yellow
                        Case no.galderel.brreg.Status.Liquidation
                            DataGridView1.Rows(mInvoiceReadyOrders.IndexOf(Ord)).Cells(0).Style.BackColor = Color.Red
                        Case no.galderel.brreg.Status.LookupFailed
                            DataGridView1.Rows(mInvoiceReadyOrders.IndexOf(Ord)).Cells(0).Style.BackColor = Color.Gray
                        Case no.galderel.brreg.Status.NotFound
                            DataGridView1.Rows(mInvoiceReadyOrders.IndexOf(Ord)).Cells(0).Style.BackColor = Color.Red
                        Case no.galderel.brreg.Status.SubUnit
                            DataGridView1.Rows(mInvoiceReadyOrders.IndexOf(Ord)).Cells(0).Style.BackColor = Color.Yellow
                        Case no.galderel.brreg.Status.VoluntaryLiquidation
                            DataGridView1.Rows(mInvoiceReadyOrders.IndexOf(Ord)).Cells(0).Style.BackColor = Color.Red
                    End Select
                End If
            Next

            statusWindow.Unload()
            ' Clears the selection so the selection highlight does not hide the colours on the
            ' selected row.
            DataGridView1.ClearSelection()
            MessageBox.Show("Grønn = OK" & vbCrLf & "Rød = Konkurs/ikke funnet/avvikling" & vbCrLf & "Gul = Ugyldig org.nr/underenhet" & vbCrLf & "Grå = Oppslag feilet" & vbCrLf & "Ingen = Har ikke org.nr", "Sjekk ferdig", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' The order of steps matters. PrintInvoice must exist before the controls are bound to it. The
    ''' first FillOrderList runs before the ValueChanged handler is attached, so the list is not
    ''' loaded twice during start-up, and later date changes reload it through that handler.
    ''' </summary>
    Private Sub PrintInvoiceForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mPrintInvoice = New PrintInvoice
        Dim paymentTerms As New SmartList(Of PaymentTerm)(True)

        Dim di As PropertyDescriptor = paymentTerms.GetItemProperties(Nothing).Find("Name", True)

        paymentTerms.ApplySort(di, ListSortDirection.Ascending)

        paymentTerms.Insert(0, New PaymentTerm)
        paymentTerms(0).Name = "Fra kunde"

        DateTimePicker1.DataBindings.Add("Value", mPrintInvoice, "InvoiceDate")

        FillOrderList()
        AddHandler DateTimePicker1.ValueChanged, AddressOf DateTimePicker1_ValueChanged

        ' Columns come only from the comma-separated property paths given to GenerateColumns.
        ' Nested paths such as Customer.Name follow the order's properties.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mInvoiceReadyOrders

        DataGridViewMaker.GenerateColumns("ID,OrderDate,Customer.CustomerNo,Customer.Name,Employee,NetAmount", DataGridView1)

        TextBox1.DataBindings.Add("Text", mPrintInvoice, "IncludeTreshold")
    End Sub

    ''' <summary>
    ''' Prints invoices for the selected rows, or for all listed orders when no row is selected. In
    ''' both cases an order whose IsValid is false is reported and skipped, not printed.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim OrderReadyToInvoice As New SmartList(Of PCKBO.Order)

        ' Sjekk om ordren kan faktureres...

        If DataGridView1.SelectedRows.Count > 0 Then
            For Each Row As DataGridViewRow In DataGridView1.SelectedRows
                If mInvoiceReadyOrders(Row.Index).IsValid Then
                    OrderReadyToInvoice.Add(mInvoiceReadyOrders(Row.Index))
                Else
                    MsgBox("Ordre " & mInvoiceReadyOrders(Row.Index).ID & " er ikke OK" & vbCrLf & "Hoppes over...")
                End If
            Next
        Else
            ' The print-all confirmation appears only with two or more orders, and Cancel is the
            ' default button. A single listed order prints without asking.
            If mInvoiceReadyOrders.Count > 1 Then
                If MessageBox.Show("Du er i ferd med å skrive ut samtlige fakturaer i bildet.", "Bekreft utskrift", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then
                    Return
                End If
            End If

            For Each Order As PCKBO.Order In mInvoiceReadyOrders
                If Order.IsValid Then
                    OrderReadyToInvoice.Add(Order)
                Else
                    MsgBox("Ordre " & Order.ID & " er ikke OK" & vbCrLf & "Hoppes over...")
                End If
            Next
        End If


        If OrderReadyToInvoice.Count > 0 Then
            ' Continues straight away when the invoice date is today. Otherwise the user must
            ' confirm, because the invoice date and due date follow the chosen date.
            If mPrintInvoice.InvoiceDate.Date = Now.Date OrElse MessageBox.Show("NB! Du skriver ut med fakturadato ulik dagens dato." & vbCrLf & vbCrLf & "Det vil si at fakturadato og forfallsdato justeres deretter.", "Bekreft utskrift", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Cancel Then


                ' Logs the start of the run with the number of orders, for example "3 ordre".
                Log.WriteLog(LogTypeEnum.PrintInvoice, My.Computer.Name, My.User.Name, 0, 0, String.Empty, 0, 0, (OrderReadyToInvoice.Count & " ordre"), 0D, 0, True, Nothing)

                ' A leftover progress window is closed before a new one is made, so mStatus never
                ' points at two windows.
                If mStatus IsNot Nothing Then
                    mStatus.Unload()
                End If

                mStatus = New Status("Starter fakturering")
                ' The Finally block closes the progress window and resets mStatus even when
                ' MakeInvoices throws. The exception is then passed on to the caller.
                Try
                    mPrintInvoice.MakeInvoices(OrderReadyToInvoice, False)
                Catch ex As Exception
                    Throw
                Finally
                    mStatus.Unload()
                    mStatus = Nothing
                End Try

                ' MakeInvoices gathers its problems in Errors instead of throwing. A non-empty
                ' text is both logged and shown.
                If mPrintInvoice.Errors <> String.Empty Then
                    Log.WriteLog(LogTypeEnum.PrintInvoiceError, My.Computer.Name, My.User.Name, 0, 0, String.Empty, 0, 0, mPrintInvoice.Errors, 0D, 0, True, Nothing)
                    MessageBox.Show(mPrintInvoice.Errors, "Feilmeldinger!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

                ' With no delivery method set, the user is told where the e-invoice files were
                ' saved and that they must still be sent on. The other three methods report how
                ' many were sent.
                If mPrintInvoice.EHFInvoicesCount > 0 Then
                    Dim SP As New SetupPrinting

                    Select Case SP.EHFDeliveryMethod
                        Case EHFDeliveryMethodEnum.None
                            MessageBox.Show("Antall eFakturaer lagret: " & mPrintInvoice.EHFInvoicesCount & vbCrLf & "Lagret på katalog: " & mPrintInvoice.EHFInvoicesPath & vbCrLf & vbCrLf & "Husk å sende disse filene til aksesspunktet dere benytter.", "eFakturaer er generert", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Case EHFDeliveryMethodEnum.Direct, EHFDeliveryMethodEnum.FTP, EHFDeliveryMethodEnum.Email
                            MessageBox.Show("Antall eFakturaer sendt med " & SP.EHFDeliveryMethod.ToString & ": " & mPrintInvoice.EHFInvoicesCount, "eFakturaer er sendt", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End Select
                End If

                ' Reloads the list so that orders which received an invoice number drop out
                ' through the query's InvoiceNo filter.
                FillOrderList()
            End If
        Else
            MsgBox("Ingenting å kjøre ut...")
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Close()
    End Sub

    ''' <summary>
    ''' Previews invoices. With rows selected, only those orders are passed, starting at the first
    ''' one. Otherwise the whole list is passed with the current row as the starting index.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If DataGridView1.CurrentRow Is Nothing Then
            MsgBox("Du må velge en faktura")
            Return
        End If

        If DataGridView1.SelectedRows IsNot Nothing AndAlso DataGridView1.SelectedRows.Count > 0 Then
            Dim sl As New SmartList(Of PCKBO.Order)
            For i As Integer = 0 To DataGridView1.SelectedRows.Count - 1
                sl.Add(mInvoiceReadyOrders(DataGridView1.SelectedRows(i).Index))
            Next

            mPrintInvoice.PreviewInvoice(sl, 0)
        Else
            mPrintInvoice.PreviewInvoice(mInvoiceReadyOrders, DataGridView1.CurrentRow.Index)
        End If
    End Sub

    ''' <summary>
    ''' Raised by PrintInvoice to let the user confirm the invoices about to be sent. The progress
    ''' window is hidden while the modal dialog is open so it does not cover the dialog. Afterwards
    ''' each invoice is logged as sent if accepted or as an error if not.
    ''' </summary>
    Private Sub mPrintInvoice_VerifyPrint(sender As Object, e As InvoiceToVerifyEventArgs) Handles mPrintInvoice.VerifyPrint
        Using dlg As New PrintInvoiceVerifyForm
            dlg.InvoiceToVerifyEventArgs = e
            If mStatus IsNot Nothing Then mStatus.Hide()
            dlg.ShowDialog(Me)
            If mStatus IsNot Nothing Then mStatus.Show()

            For Each lInvoice As InvoiceToVerity In e.InvoicesToVerify
                If lInvoice.Accepted Then
                    ' An invoice covering several orders is logged under the first order's
                    ' customer with the sum of all order amounts, and with no order or employee
                    ' ID. For example, orders of 100 and 250 are logged as 350. A single-order
                    ' invoice logs that order's ID, employee and amount. Both branches read
                    ' Orders(0), so each invoice needs at least one order.
                    If lInvoice.Orders.Count > 1 Then
                        'Multi-invoice
                        PCKBO.Log.WriteLog(LogTypeEnum.SendingInvoice, My.Computer.Name, My.User.Name, 0, 0, String.Empty, lInvoice.Orders(0).GetCustomer.ID, lInvoice.Orders(0).GetCustomer.CustomerNo, "Samlefaktura " & lInvoice.InvoiceNo & " sendt pr " & lInvoice.SendByDetails, lInvoice.Orders.Sum(Function(item) item.Amount), 0, True, Nothing)
                    Else
                        PCKBO.Log.WriteLog(LogTypeEnum.SendingInvoice, My.Computer.Name, My.User.Name, lInvoice.Orders(0).ID, lInvoice.Orders(0).Employee.ID, lInvoice.Orders(0).Employee.Name, lInvoice.Orders(0).Customer.ID, lInvoice.Orders(0).Customer.CustomerNo, "Faktura " & lInvoice.InvoiceNo & " sendt pr " & lInvoice.SendByDetails, lInvoice.Orders(0).Amount, 0, True, Nothing)
                    End If
                Else
                    If lInvoice.Orders.Count > 1 Then
                        PCKBO.Log.WriteLog(LogTypeEnum.SendInvoiceError, My.Computer.Name, My.User.Name, 0, 0, String.Empty, lInvoice.Orders(0).GetCustomer.ID, lInvoice.Orders(0).GetCustomer.CustomerNo, "Samlefaktura " & lInvoice.InvoiceNo & " (" & lInvoice.SendBy & ")", lInvoice.Orders.Sum(Function(item) item.Amount), 0, True, Nothing)
                    Else
                        PCKBO.Log.WriteLog(LogTypeEnum.SendInvoiceError, My.Computer.Name, My.User.Name, lInvoice.Orders(0).ID, lInvoice.Orders(0).Employee.ID, lInvoice.Orders(0).Employee.Name, lInvoice.Orders(0).Customer.ID, lInvoice.Orders(0).Customer.CustomerNo, "Faktura " & lInvoice.InvoiceNo & " (" & lInvoice.SendBy & ")", lInvoice.Orders(0).Amount, 0, True, Nothing)
                    End If
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Attached by hand in Load rather than with Handles, so binding the initial date does not
    ''' trigger a reload.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        FillOrderList()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        CheckOrgNoStatus()
    End Sub

    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        LookupAccounting()
    End Sub

    ''' <summary>
    ''' Shows accounting information for the current row's customer by company number. Only the
    ''' digits are passed. When no digits remain, for example for an empty number, the user is
    ''' warned instead of the dialog opening.
    ''' </summary>
    Private Sub LookupAccounting()
        If DataGridView1.CurrentRow IsNot Nothing Then
            Dim OrgNo As String = UBL.GetOnlyDigits(mInvoiceReadyOrders(DataGridView1.CurrentRow.Index).GetCustomer.CompanyNo)

            If String.IsNullOrEmpty(OrgNo) Then
                MessageBox.Show("Kunden har ikke noe org.nr", "Kan ikke slå opp", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                Using dlg As New CompanyInfoForm(OrgNo)
                    dlg.ShowDialog()
                End Using
            End If
        Else
            MessageBox.Show("Du må velge en rad i listen", "Ingen rad valgt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        LookupCustomer()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        FillOrderList()
    End Sub

    ''' <summary>
    ''' Forwards progress text from PrintInvoice to the progress window. Messages that arrive when
    ''' no run is active are dropped.
    ''' </summary>
    Private Sub mPrintInvoice_StatusChanged(Status As String) Handles mPrintInvoice.StatusChanged
        If mStatus IsNot Nothing Then
            mStatus.DisplayText(Status)
        End If
    End Sub

End Class
