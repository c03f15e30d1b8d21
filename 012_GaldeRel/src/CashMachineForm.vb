''' <summary>
''' A touch-screen form for running a cash machine: its buttons refill the machine, open its cover,
''' make change, call Regret, log out, or log out and log back in as Employee. The inserted-cash
''' total is shown in Label2. It is refreshed on load, after a refill, and whenever the machine
''' raises PropertyChanged for InsertedCash. CachMachine must be set before the form loads, because
''' Load closes the form when there is no machine or it is not usable. mLoggedOut records a
''' successful logout, and FormClosing reads it to ask for confirmation.
''' </summary>
Public Class CashMachineForm
    Private WithEvents mCashmachine As PCKBO.CashMachine
    ''' <summary>
    ''' Becomes True after a successful Logout and goes back to False only after a successful Login.
    ''' </summary>
    Private mLoggedOut As Boolean
    Public Property CachMachine() As PCKBO.CashMachine
        Get
            Return mCashmachine
        End Get
        Set(value As PCKBO.CashMachine)
            mCashmachine = value
        End Set
    End Property
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Refill reports failure by returning False; in both branches the amount is refreshed and
        ' the machine's Message is shown.
        If Not mCashmachine.Refill() Then
            UpdateCashmachineAmount()
            Touch.MessageBox.ShowBox(mCashmachine.Message, "Feil fra betalingsautomaten", False)
        Else

            UpdateCashmachineAmount()
            Touch.MessageBox.ShowBox(mCashmachine.Message, "Påfylling OK", False)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Not mCashmachine.OpenCover Then
            Touch.MessageBox.ShowBox(mCashmachine.Message, "Feil fra betalingsautomaten", False)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' A negative result signals an error. A positive result is an amount that could not be
        ' paid out and must go back to the customer. Zero means the change was completed.
        Dim tRemaining As Decimal = mCashmachine.Change()

        If tRemaining < 0 Then
            Touch.MessageBox.ShowBox(mCashmachine.Message, "Feil fra betalingsautomaten", False)
            Exit Sub
        ElseIf tRemaining > 0 Then
            Touch.MessageBox.ShowBox($"Kunne ikke gjennomføre vekslingen. Prøv å utbedre feilen og klikk OK for å returnere {tRemaining.ToString("n")} til kunde{vbCrLf}{vbCrLf}({mCashmachine.Message})", "Feil fra betalingsautomaten", False)
            ' The outstanding amount is negated so Deposit pays it back, and the loop repeats
            ' until Deposit returns zero. For example, if Change returns 50, Deposit(-50, 0) is
            ' called; if that returns 20, Deposit(-20, 0) follows after the user clicks OK.
            Dim tDeposit As Decimal = -tRemaining

            tRemaining = mCashmachine.Deposit(tDeposit, 0)
            While tRemaining <> 0
                If tRemaining > 0 Then
                    Touch.MessageBox.ShowBox($"Kunne ikke gi ut penger. Prøv å utbedre feilen og klikk OK for å returnere {tRemaining.ToString("n")} til kunde{vbCrLf}{vbCrLf}({mCashmachine.Message})", "Feil fra betalingsautomaten", False)
                    tDeposit = -tRemaining
                    tRemaining = mCashmachine.Deposit(tDeposit, 0)
                Else
                    ' When Deposit returns a negative value, PartlyDispensed decides what happens
                    ' next. A positive value is paid back again, a negative value means too much
                    ' was paid and the loop stops, and zero repeats the same tDeposit.
                    If mCashmachine.PartlyDispensed > 0 Then
                        Touch.MessageBox.ShowBox($"Kunne ikke gi ut alle pengene. Prøv å utbedre feilen og klikk OK for å returnere {mCashmachine.PartlyDispensed.ToString("n")} til kunde{vbCrLf}{vbCrLf}({mCashmachine.Message})", "Feil fra betalingsautomaten", False)
                        tDeposit = -mCashmachine.PartlyDispensed
                        tRemaining = mCashmachine.Deposit(tDeposit, 0)
                    ElseIf mCashmachine.PartlyDispensed < 0 Then
                        Touch.MessageBox.ShowBox($"Noe rart har skjedd! Det ble betalt ut {(-mCashmachine.PartlyDispensed).ToString("n")} for mye til kunde. Kontakt systemansvarlig!{vbCrLf}{vbCrLf}({mCashmachine.Message})", "Feil fra betalingsautomaten", False)
                        Exit Sub
                    Else
                        Touch.MessageBox.ShowBox($"Kunne ikke gi ut penger. Prøv å utbedre feilen og klikk OK for å returnere {(-tDeposit).ToString("n")} til kunde{vbCrLf}{vbCrLf}({mCashmachine.Message})", "Feil fra betalingsautomaten", False)
                        tRemaining = mCashmachine.Deposit(tDeposit, 0)
                    End If
                End If
            End While
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        mCashmachine.Regret()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If mCashmachine.Logout() Then
            mLoggedOut = True
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Logout runs before Login, so mLoggedOut ends False only when the new Login succeeds.
        ' Employee must be set before this button is used.
        If mCashmachine.Logout() Then
            mLoggedOut = True
        End If
        If mCashmachine.Login(Employee.ID, 0, Employee.Name) Then
            mLoggedOut = False
        End If
    End Sub

    Private Sub CashMachineForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If mLoggedOut Then
            ' Confirmation is asked only after a logout; choosing Cancel keeps the form open.
            If Touch.MessageBox.ShowBox($"Betalingsautomaten er logget av...{vbCrLf}{vbCrLf}Er du sikker du vil lukke...", "Er du sikker", True) = DialogResult.Cancel Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub CashMachineForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If mCashmachine IsNot Nothing Then
            ' Detaches the PropertyChanged handler so the machine stops calling into the closed
            ' form.
            RemoveHandler mCashmachine.PropertyChanged, AddressOf mCashMachine_PropertyChanged
        End If
    End Sub

    Private Sub CashMachineForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' OrElse short-circuits, so Operational and IsOpen are read only when a machine is set.
        If (mCashmachine Is Nothing) OrElse Not mCashmachine.Operational OrElse Not mCashmachine.IsOpen Then
            Touch.MessageBox.ShowBox("Betalingsautomaten er ikke operativ...", "Feilmelding", False)
            Close()
        Else
            UpdateCashmachineAmount()
        End If
    End Sub

    Private Sub mCashMachine_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Handles mCashmachine.PropertyChanged
        If e.PropertyName = "InsertedCash" Then
            ' The event may arrive on a non-UI thread; Invoke runs the label update on the form's
            ' thread and waits for it to finish.
            If Me.InvokeRequired Then
                Me.Invoke(New MethodInvoker(AddressOf UpdateCashmachineAmount))
            Else
                UpdateCashmachineAmount()
            End If
        End If
    End Sub

    Private Sub UpdateCashmachineAmount()
        Label2.Text = mCashmachine.InsertedCash.ToString("n")
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Close()
    End Sub

    ''' <summary>
    ''' Provides the ID and Name used by Button6_Click to log the machine back in.
    ''' </summary>
    Public Property Employee As PCKBO.Employee
End Class
