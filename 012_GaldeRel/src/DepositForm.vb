' A Windows Forms dialog for registering a customer deposit. It binds its text boxes to one lazily
' created Deposit and its customer, employee and department. Choosing an employee raises
' IdChanged, which picks the deposit's department. The payment button validates the deposit and
' hands it to DepositPaymentFormNew, closing with OK only when that form returns OK. Other buttons
' search customers and invoices and reprint earlier deposits.
Imports PCKBO

Public Class DepositForm
    ''' <summary>
    ''' Created by the Deposit property or in Load, whichever runs first. Bindings made in Load
    ''' attach to this instance, so it is never replaced afterwards.
    ''' </summary>
    Private mDeposit As Deposit
    ''' <summary>
    ''' Created in Load. Employee_Changed and the print buttons read it, so they rely on Load having
    ''' run.
    ''' </summary>
    Private mSetup As Setup
    Public ReadOnly Property Deposit As Deposit
        Get
            If mDeposit Is Nothing Then
                mDeposit = New Deposit
            End If
            Return mDeposit
        End Get
    End Property

    Private _CashMachine As PCKBO.CashMachine
    Public Property CashMachine As CashMachine
        Get
            Return _CashMachine
        End Get
        Set(value As CashMachine)
            _CashMachine = value
        End Set
    End Property

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Any payment whose DepositPaymentType is zero or more blocks cancelling.
        If mDeposit.Payments.Count > 0 Then
            For Each item As DepositPayment In mDeposit.Payments
                If item.DepositPaymentType >= 0 Then '  ints feil 0 eller mer er kortbetaling og skal derfor annnuleres
                    Touch.MessageBox.ShowBox("Det finnes bankbetalinger som ikke er annulert." & vbNewLine & "Gå inn på betaling og annuler disse først", "Kan ikke avbryte", False)
                    ' Setting DialogResult back to None keeps the form open if the button would
                    ' otherwise close it.
                    Me.DialogResult = DialogResult.None
                    Exit Sub
                End If
            Next
        End If
    End Sub
    Private Sub DepositForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marking the key handled and suppressed stops Enter from reaching the focused
            ' control, so it acts only as a move to the next tab stop.
            e.Handled = True
            e.SuppressKeyPress = True
            ' Moves forward through tab-stop controls, including nested ones, and wraps around at
            ' the end.
            SelectNextControl(ActiveControl, True, True, True, True)
        End If
    End Sub
    Private Sub DepositForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Me.mDeposit Is Nothing Then
            mDeposit = New Deposit
        End If
        If Me.mSetup Is Nothing Then
            mSetup = New Setup
        End If
        TextBox3.DataBindings.Add("Text", Me.mDeposit.Customer, "CustomerNo")
        TextBox4.DataBindings.Add("Text", Me.mDeposit.Customer, "Name")
        TextBox5.DataBindings.Add("Text", Me.mDeposit, "InvoiceNo")
        TextBox6.DataBindings.Add("Text", Me.mDeposit, "Description")
        ' Formatting is enabled here, so a failed conversion or parse raises BindingComplete with
        ' a non-success state.
        AddHandler TextBox7.DataBindings.Add("Text", Me.mDeposit, "Kid", True).BindingComplete, AddressOf BindingComplete
        ' Pushes to Amount only when the box validates, shows a null value as 0 and displays the
        ' number with the "n" format.
        TextBox8.DataBindings.Add("Text", Me.mDeposit, "Amount", True, DataSourceUpdateMode.OnValidation, 0, "n")
        Label9.DataBindings.Add("Text", Me.mDeposit.Employee, "Name")
        AddHandler Me.mDeposit.Employee.IdChanged, AddressOf Employee_Changed
        ' Display only: the label never writes back, and a null department number shows as empty.
        Label1.DataBindings.Add("Text", Me.mDeposit.Department, "DepartmentNo", True, DataSourceUpdateMode.Never, String.Empty)
    End Sub

    Private Sub Employee_Changed(sender As Object, e As PELLANOR.IdChangedEventArgs)
        ' The department falls back in order: the employee's own, then the setup department, then
        ' the setup standard department. An ID counts only when it is above zero.
        If Me.mDeposit.Employee.Department.ID > 0 Then
            Me.mDeposit.Department.ID = Me.mDeposit.Employee.Department.ID
        ElseIf Me.mSetup.Department.ID > 0 Then
            Me.mDeposit.Department.ID = Me.mSetup.Department.ID
        Else
            Me.mDeposit.Department.ID = Me.mSetup.StandardDepartment.ID
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If mDeposit.IsValid Then
            If mDeposit.Amount > 0 Then
                ' Sets the days-taking group from the deposit's employee just before payment, so
                ' it reflects the current employee.
                Me.mDeposit.DaysTakingGroup.ID = DaysTakingGroup.GetCurrentDtg(Me.mDeposit.Employee).ID
                Using frm As New DepositPaymentFormNew
                    frm.Deposit = Me.mDeposit
                    If frm.ShowDialog = DialogResult.OK Then
                        DialogResult = DialogResult.OK
                        Me.Close()
                    End If
                End Using
            Else
                Touch.MessageBox.ShowBox("Du må angi et beløp", "Noe er feil...", False)
            End If
        Else
            Touch.MessageBox.ShowBox(Me.mDeposit.Error, "Noe er feil...", False)
        End If
    End Sub

    Private Sub SearchCustomer()
        Using tcs As New Touch.TouchSearch(Of Customer)
            tcs.Text = "Velg kunde"
            ' Tags the search grid with this form's name.
            tcs.Controls("DataGridView1").Tag = Me.Name
            tcs.StandardColumns = "CustomerNo,Name,MailingAddress,MailingZip,MailingCity,Telephone,Contact"
            tcs.NewItemForm = GetType(TouchCustomerForm)
            tcs.ShowDialog()
            If tcs.DialogResult = DialogResult.OK Then
                Me.mDeposit.Customer.ID = tcs.SelectedItem.ID
            End If
        End Using
    End Sub

    Private Sub SelectEmployee(CanCancel As Boolean)
        Using sve As New SelectEmployee
            If CanCancel Then
                sve.CancelText = "Avbryt"
            Else
                sve.CancelText = "Avslutt"
            End If
            sve.Employees = New PELLANOR.SmartList(Of Employee)("Active=1 and isnull(EmploymentStatus,0)=0")
            ' If no employee is active, the list falls back to every employee whose employment
            ' status is 0 or null.
            If sve.Employees.Count = 0 Then sve.Employees = New PELLANOR.SmartList(Of Employee)("isnull(EmploymentStatus,0)=0")
            ' A single employee with an empty password is chosen without showing the dialog.
            If sve.Employees.Count = 1 AndAlso sve.Employees(0).Password = String.Empty Then
                Me.mDeposit.Employee.ID = sve.Employees(0).ID
                Exit Sub
            End If
            sve.ShowDialog(Me)
            If sve.DialogResult = DialogResult.OK Then
                Me.mDeposit.Employee.ID = sve.Employee.ID
            ElseIf CanCancel = False Then
                Me.Close()
            End If
        End Using
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Me.SearchCustomer()
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        SelectEmployee(True)
    End Sub

    Private Sub BindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.BindingCompleteEventArgs)
        If e.BindingCompleteState <> System.Windows.Forms.BindingCompleteState.Success Then
            Touch.MessageBox.ShowBox(e.ErrorText, "Ikke gyldig verdi", False)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim importStatus As GARSATOR.Status = New GARSATOR.Status("Oppdaterer fakturastatus...")
        ' Runs the invoice updates while a status window is shown, then unloads it before the
        ' search opens.
        PrintRemindersForm.CheckFirstTime()
        PrintRemindersForm.MakeInvoices()
        importStatus.Unload()
        Using ts As New Touch.TouchSearch(Of Invoice)()
            ' The search starts on invoices with State below 2 for this customer, and the remove
            ' filter switches to State 2 or more. The customer ID is joined straight into both
            ' filter strings.
            ts.Filter = "isnull(State,0)<2 and Customerid=" & Me.mDeposit.Customer.ID
            ts.FilterString = "Se åpne fakturaer"
            ts.RemoveFilter = "isnull(State,0)>=2 and Customerid=" & Me.mDeposit.Customer.ID
            ts.RemoveFilterString = "Se oppgjorte fakturaer"
            ts.StandardColumns = "InvoiceNo,FirstOrder.InvoiceDate,FirstOrder.DueDate,OrdersAmount,UnpaidAmount,Status,State,Payments,Orders"

            If ts.ShowDialog = DialogResult.OK Then
                Me.mDeposit.InvoiceNo = ts.SelectedItem.InvoiceNo
            End If
        End Using
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim dep As New Deposit
        ' Ordering by DepositId descending makes Fetch load the most recent deposit.
        If dep.Fetch("1=1 Order by DepositId desc") Then
            Dim pm As New PrintDeposit
            pm.Deposit = dep
            pm.Print(mSetup.CashPrinter)
        Else
            Touch.MessageBox.ShowBox("Fant ingen innbetalinger", "Kunne ikke skrive ut", False)
        End If
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Using fs As New GARSATOR.SmartSearch(Of Deposit)
            If fs.ShowDialog = DialogResult.OK Then
                Dim pm As New PrintDeposit
                pm.Deposit = fs.SelectedItem
                pm.Print(mSetup.CashPrinter)
            End If
        End Using
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        NewExNumPad1.Visible = True
    End Sub

    Private Sub DepositForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Recentres the form on its parent on every resize.
        Me.CenterToParent()
    End Sub


End Class
