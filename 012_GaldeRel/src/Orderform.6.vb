' Runs the order form's startup checks, its hooks for the till and the payment terminal, and a set
' of touch-screen helpers. When the form is shown, the code makes sure this machine has a
' days-taking group type and checks that any integrated cash drawer works and is closed. It then
' logs an employee in, or falls back to employee selection, and finally replays any favourite
' commands. A message filter and a timer work together to return the form to employee selection
' after a period of inactivity. FormClosed removes the filter, the timer and the drawer handler
' that were set up earlier. When an order is saved, it is assigned to the machine's days-taking
' group or to the employee's.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO
Imports Touch.MessageBox

Partial Public Class orderform
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

    ''' <summary>
    ''' Lets ErrorMessage events raised on a non-UI thread be marshalled through Invoke to
    ''' ShowErrorMessage.
    ''' </summary>
    Private Delegate Sub ShowErrorMessageDelegate(e As ErrorMessageEventArgs)

    ''' <summary>
    ''' Pairs a string Value with the Type it describes.
    ''' </summary>
    Private Class Variable
        Private _Value As String
        <PCKAttribute(PropertyType.Normal, "", 100, "Verdi")>
        Public Property Value As String
            Get
                Return _Value
            End Get
            Set(ByVal value As String)
                _Value = value
            End Set
        End Property

        Private _ValueType As Type
        Public Property ValueType As Type
            Get
                Return _ValueType
            End Get
            Set(ByVal value As Type)
                _ValueType = value
            End Set
        End Property
    End Class


    Private Sub orderform_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Skipped at design time so that no drawer, database or dialog work runs inside the
        ' designer.
        If Not DesignMode Then
            DaysTakingGroup.MatchMachineToDtg()
            ' Invalid means the machine has no type yet. Defaults are set first (an integrated
            ' drawer and a change float of 2000) so that the dialog opens with them and the user
            ' can accept or change them.
            If DaysTakingGroup.MachineDtg.MachineType = PCKBO.MachineType.Invalid Then
                DaysTakingGroup.MachineDtg.MachineType = PCKBO.MachineType.Cash_register_with_integrated_cashdrawer
                DaysTakingGroup.MachineDtg.Change = 2000
' Loop target: choosing Cancel and then Yes reopens the dialog on the same group object, while No
' closes the form before anything is saved.
TryNewMachineType:
                Using frm As New DaysTakingGroupForm
                    frm.Dtg = DaysTakingGroup.MachineDtg
                    If frm.ShowDialog = DialogResult.Cancel Then
                        If MessageBox.Show("Du må angi hvilken Type maskin dette er for å benytte ordrebildet." & vbCrLf & vbCrLf & "Vil angi maskintype en gang til?", "Prøve på nytt?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                            GoTo TryNewMachineType
                        Else
                            Me.Close()
                            Exit Sub
                        End If
                    End If
                End Using
                ' The opening cash balance equals the chosen change float, for example 2000 if the
                ' default was kept. AcceptChanges stores it, so the machine type is no longer
                ' Invalid on the next start.
                DaysTakingGroup.MachineDtg.CashBalance = DaysTakingGroup.MachineDtg.Change
                DaysTakingGroup.MachineDtg.AcceptChanges()
            End If
            ' An integrated drawer must initialise, must report its open/closed state and must be
            ' closed before the till can be used. Each failure closes the form.
            If DaysTakingGroup.MachineDtg.MachineType = PCKBO.MachineType.Cash_register_with_integrated_cashdrawer Then
                If Not CashDrawer.IsActive Then
                    If Not CashDrawer.Init() Then
                        ShowBox("Denne maskinen er satt opp som kasse med integrert kasseskuff, men skuffen feilet." & _
                                        vbCrLf & vbCrLf & CashDrawer.InitMessage, "Kan ikke starte kasse", False)
                        Me.Close()
                        Exit Sub
                    End If
                End If
                ' A drawer without an open/closed sensor could never raise Opened reliably, so it
                ' is refused.
                If Not CashDrawer.ReportsOpenClosedState Then
                    ShowBox("Denne maskinen er satt opp som kasse med integrert kasseskuff, men skuffen har ikke en åpen/lukket sensor." & _
                            vbCrLf & vbCrLf & "Det er da ikke lov å benytte denne skuffen som integrert kasseskuff", "Kan ikke starte kasse", False)
                    Me.Close()
                    Exit Sub
                End If
' Loop target: each answer other than Cancel polls IsOpen again until the drawer reports closed.
WaitForCloseState:
                If CashDrawer.IsOpen Then
                    If ShowBox("Skuffen er åpen. Den må lukkes før man kan benytte kassen." & _
                               vbCrLf & vbCrLf & "Sjekke status på nytt?", "Lukk skuffen", True) = DialogResult.Cancel Then
                        Me.Close()
                        Exit Sub
                    Else
                        GoTo WaitForCloseState
                    End If
                End If
                ' Registered only after the drawer is confirmed closed. FormClosed removes it, and
                ' removing a handler that was never added has no effect.
                AddHandler CashDrawer.Opened, AddressOf mCashDrawer_Opened
            End If
            ' A preset employee is used only if it exists (ID not 0) and has EmploymentStatus 0;
            ' any other case goes to SelectEmployee.
            If mSetup.EmployeeID > 0 Then
                Dim emp As New Employee(mSetup.EmployeeID)
                If emp.ID = 0 OrElse emp.EmploymentStatus > 0 Then
                    SelectEmployee(False)
                Else
                    ' An employee without a password is accepted directly. Otherwise the answer
                    ' must match the employee's password, the static setup password or the dynamic
                    ' one. A wrong answer or a cancelled dialog clears emp, which routes to
                    ' SelectEmployee.
                    If Not String.IsNullOrWhiteSpace(emp.Password) Then
                        Using ti As New Touch.TouchInput(String.Format("Angi passord for {0}", emp.Name), "Angi passord", Nothing, Nothing)
                            CType(ti.Controls("Answer"), TextBox).UseSystemPasswordChar = True
                            If ti.ShowDialog = Windows.Forms.DialogResult.OK Then
                                If Not ti.Controls("Answer").Text = emp.Password AndAlso _
                                    Not ti.Controls("Answer").Text = Setup.GetStaticPassword AndAlso _
                                    Not ti.Controls("Answer").Text = Setup.GetDynamicPassword Then
                                    ShowBox("Feil passord", "Feil passord", False)
                                    emp = Nothing
                                End If
                            Else
                                emp = Nothing
                            End If
                        End Using
                    End If
                    If emp Is Nothing Then
                        SelectEmployee(False)
                    Else
                        ' Also stored as the last employee so later code can compare against it.
                        mOrder.Employee.ID = emp.ID
                        mLastEmployeeID = mOrder.Employee.ID
                    End If
                End If
            Else
                SelectEmployee(False)
            End If

            ' The favourite command string is split on ";;" and each part runs in order, so "a;;b"
            ' runs a and then b. This happens after whichever login path was taken.
            If Not String.IsNullOrEmpty(mNewOrderFavouriteCommand) Then
                Dim cmds() As String = Split(mNewOrderFavouriteCommand, ";;")
                For Each cmd As String In cmds
                    ExecuteCommand(cmd)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Menu of turnover functions. The graph option is gated by the ShowCashOrdersOfTodayButton
    ''' setting. After any choice, or a cancel, Panel1 is hidden and focus returns to TextBox2.
    ''' </summary>
    Private Sub Button42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button42.Click
        Dim MyList As New SmartList(Of String)
        MyList.Add("Dagens omsetning")
        MyList.Add("Mitt kontantsalg i dag")
        MyList.Add("Omsetning siden forrige oppgjør")
        MyList.Add("Omsetningsgraf")
        Using frm As New ButtonSelectForm(Of String)(MyList, 100)
            frm.Text = "Velg funksjon..."
            If frm.ShowDialog = DialogResult.OK Then
                Select Case frm.SelectedItem
                    Case "Dagens omsetning"
                        ShowTodaysTurnover()
                    Case "Mitt kontantsalg i dag"
                        Using EmployeeCashSales As New EmployeeCashSalesOfTodayForm(Me.mOrder.Employee, mSetup.CanEditOrderInfo)
                            EmployeeCashSales.ShowDialog()
                        End Using
                    Case "Omsetning siden forrige oppgjør"
                        Using tof As New TurnOverForm
                            tof.ShowDialog()
                        End Using
                    Case "Omsetningsgraf"
                        If mSetup.ShowCashOrdersOfTodayButton Then
                            Using sf As New StatisticsCompareForm
                                sf.ShowDialog()
                            End Using
                        Else
                            ShowBox("Denne funksjonen er sperret i oppsett", "Sperret funksjon", False)
                        End If
                End Select
            End If
        End Using
        Panel1.Visible = False
        TextBox2.Select()
    End Sub
    ''' <summary>
    ''' Sums orders of type 1 that are either uninvoiced or whose invoice number matches a
    ''' days-taking with no cash specification yet. Payments split by type: 0 or more counts as
    ''' bank, -1 as cash and below -1 as other.
    ''' </summary>
    Private Sub ShowTodaysTurnover()
        ' Status window shown during the query and loop, and closed by Unload before the result
        ' box appears.
        Dim s As New Status("Beregner...")
        Dim totalSales As Decimal
        Dim cashSales As Decimal
        Dim bankSales As Decimal
        Dim otherSales As Decimal
        ' The SmartList is built from a SQL filter string, and the query runs here, before the
        ' loop.
        Dim ol = New SmartList(Of Order)("OrderType=1 and (invoiceno=0 or invoiceno is null or invoiceno in (select daystakingid from daystakings where cashspecificationno=0 or cashspecificationno is null))")
        Dim sales As Decimal
        totalSales = 0
        cashSales = 0
        bankSales = 0
        otherSales = 0
        For Each ord As Order In ol
            totalSales += ord.Amount
            ' Starts from the order amount and subtracts each payment. Any remainder is treated as
            ' cash unless the order is a refund note. Example: an order of 500 with a bank payment
            ' of 300 gives total 500, bank 300 and cash 200.
            sales = ord.Amount
            For Each cp As CashPayment In ord.CashPayments
                sales -= cp.Amount
                If cp.CashPaymentType >= 0 Then
                    bankSales += cp.Amount
                ElseIf cp.CashPaymentType = -1 Then
                    cashSales += cp.Amount
                Else
                    otherSales += cp.Amount
                End If
            Next
            If sales <> 0 AndAlso Not ord.RefundNote Then
                cashSales += sales
            End If
        Next
        s.Unload()
        MessageBox.Show("Omsetning " & totalSales.ToString("n") & vbCrLf & vbCrLf _
                        & "Kontanter " & cashSales.ToString("n") & vbCrLf _
                        & "Bank " & bankSales.ToString("n") & vbCrLf _
                        & "Annet " & otherSales.ToString("n"),
                        "Omsetning siden forrige dagsoppgjør for hele bedriften", MessageBoxButtons.OK, MessageBoxIcon.None)
    End Sub

    ''' <summary>
    ''' A new, unsaved order (ID 0) offers cancelling the order; a saved one offers cancelling the
    ''' changes.
    ''' </summary>
    Private Sub mOrder_IdChanged(ByVal sender As System.Object, ByVal e As IdChangedEventArgs) Handles mOrder.IdChanged
        If mOrder.ID = 0 Then
            Button4.Text = My.Resources.OrdersLocalizedStrings.CancelOrder
        Else
            Button4.Text = My.Resources.OrdersLocalizedStrings.CancelChanges
        End If
    End Sub

    ''' <summary>
    ''' The terminal may raise this on another thread. Invoke blocks until the box is closed, so any
    ''' e.Cancel set by the user is visible to the raiser when the event returns.
    ''' </summary>
    Private Sub mCashMachine_ErrorMessage(ByVal sender As Object, ByVal e As PCKBO.ErrorMessageEventArgs) Handles mCashMachine.ErrorMessage
        If Me.InvokeRequired Then
            Me.Invoke(New ShowErrorMessageDelegate(AddressOf ShowErrorMessage), CObj(e))
        Else
            ShowErrorMessage(e)
        End If
    End Sub
    Private Sub ShowErrorMessage(ByVal e As PCKBO.ErrorMessageEventArgs)
        ' Only a cancellable error offers Cancel, and choosing it sets e.Cancel so the terminal
        ' operation can stop.
        If e.CanCancel Then
            If MessageBox.Show(e.Message, "Feil på betalingsautomat", MessageBoxButtons.OKCancel, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Cancel Then
                e.Cancel = True
            End If
        Else
            MessageBox.Show(e.Message, "Feil på betalingsautomat", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' The order asks the GUI a question through this event and reads the user's answer back from
    ''' e.Result.
    ''' </summary>
    Private Sub mOrder_GuiNotification(ByVal sender As Object, ByVal e As GuiNotification) Handles mOrder.GuiNotification
        e.Result = ShowBox(e.Message, e.Heading, e.Buttons, e.Icon, MessageBoxDefaultButton.Button1, False)
    End Sub

    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        TextBox2.Select()
    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        TextBox2.Select()
    End Sub

    ''' <summary>
    ''' Panel1 and NewKeyboard1 exclude each other. Showing one hides the other, and hiding does not
    ''' enter the showing branch, so the two handlers never loop.
    ''' </summary>
    Private Sub Panel1_VisibleChanged(sender As Object, e As EventArgs) Handles Panel1.VisibleChanged
        If Panel1.Visible Then
            Panel1.BringToFront()
            If NewKeyboard1.Visible Then
                NewKeyboard1.Visible = False
            End If
        End If
    End Sub

    Private Sub NewKeyboard1_VisibleChanged(sender As Object, e As EventArgs) Handles NewKeyboard1.VisibleChanged
        If NewKeyboard1.Visible Then
            NewKeyboard1.BringToFront()
            If Panel1.Visible Then
                Panel1.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the last state that was not Minimized, so the stored value is always Normal or
    ''' Maximized and can be restored later.
    ''' </summary>
    Private Sub orderform_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If Me.WindowState <> FormWindowState.Minimized Then
            mStateBeforeMinimize = Me.WindowState
        End If
    End Sub

    ''' <summary>
    ''' Keyboard messages (&amp;H100–&amp;H109) and mouse messages (&amp;H200–&amp;H20E) restart the
    ''' inactivity countdown with Stop then Start. The function returns the default False, so every
    ''' message is still delivered.
    ''' </summary>
    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
        If (m.Msg >= &H100 And m.Msg <= &H109) Or (m.Msg >= &H200 And m.Msg <= &H20E) Then
            If InactivityTimer IsNot Nothing AndAlso InactivityTimer.Enabled Then
                InactivityTimer.Stop()
                InactivityTimer.Start()
            End If
        End If
    End Function

    ''' <summary>
    ''' System.Timers raises Elapsed on a pool thread, so SelectEmployee is marshalled to the UI
    ''' thread. The timer is stopped first, and the Enabled check ignores a tick that arrives after
    ''' it has been stopped.
    ''' </summary>
    Private Sub InactivityTimer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles InactivityTimer.Elapsed
        If InactivityTimer IsNot Nothing AndAlso InactivityTimer.Enabled Then
            InactivityTimer.Stop()
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Sub()
                                         SelectEmployee(False)
                                     End Sub))
            Else
                SelectEmployee(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Undoes the setup: the filter is removed so a closed form no longer sees messages, and the
    ''' timer is disposed and set to Nothing, which the Nothing checks in the filter and in Elapsed
    ''' rely on.
    ''' </summary>
    Private Sub orderform_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Application.RemoveMessageFilter(Me)
        If InactivityTimer IsNot Nothing Then
            InactivityTimer.Dispose()
            InactivityTimer = Nothing
        End If

        RemoveHandler CashDrawer.Opened, AddressOf mCashDrawer_Opened
    End Sub

    ''' <summary>
    ''' Acts only for machine types that lie strictly between Invalid and
    ''' Cash_Drawer_with_integrated_slave_display in the enum order.
    ''' </summary>
    Private Sub mOrder_Saving(ByVal sender As Object, ByVal e As PELLANOR.SavingEventArgs) Handles mOrder.Saving
        If DaysTakingGroup.MachineDtg.MachineType > PCKBO.MachineType.Invalid AndAlso DaysTakingGroup.MachineDtg.MachineType < PCKBO.MachineType.Cash_Drawer_with_integrated_slave_display Then
            ' Cash and normal orders, and credit notes whose group machine ID differs from the
            ' employee ID as text, move to the employee's group on login-time order systems and to
            ' the machine's group on other types.
            If mOrder.OrderType = OrderType.Cash OrElse mOrder.OrderType = OrderType.Normal OrElse (mOrder.OrderType = OrderType.CreditNote AndAlso mOrder.DaysTakingGroup.MachineID <> mOrder.Employee.ID.ToString) Then
                If DaysTakingGroup.MachineDtg.MachineType = PCKBO.MachineType.Login_time_ordersystem Then
                    mOrder.DaysTakingGroup.ID = mEmployeeDtg.ID
                Else
                    mOrder.DaysTakingGroup.ID = DaysTakingGroup.MachineDtg.ID
                End If
            End If
            ' On restricted-points POS machines, the machine's group is reloaded and reopened to
            ' OpenCash if it has another status, and the change is stored.
            If DaysTakingGroup.MachineDtg.MachineType = PCKBO.MachineType.POS_Cash_restricted_Points Then
                DaysTakingGroup.MatchMachineToDtg()
                If DaysTakingGroup.MachineDtg.Status <> DaysTakingGroupStatus.OpenCash Then
                    DaysTakingGroup.MachineDtg.SetStatus(DaysTakingGroupStatus.OpenCash)
                    DaysTakingGroup.MachineDtg.AcceptChanges()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opened may come from a drawer thread, so the method calls itself again on the UI thread. The
    ''' modal wait form runs WaitForDrawerClose, which keeps the till blocked until the drawer
    ''' closes.
    ''' </summary>
    Private Sub mCashDrawer_Opened()
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub()
                                     mCashDrawer_Opened()
                                 End Sub))
        Else
            Using frm As New WaitForEventForm("Kasseskuff er åpen", Sub()
                                                                        CashDrawer.WaitForDrawerClose()
                                                                    End Sub)
                frm.ShowDialog(Me)
            End Using
        End If
    End Sub

    Private Sub ShowLinesCheckBoxBtn_CheckedChanged(sender As Object, e As EventArgs) Handles ShowLinesCheckBoxBtn.CheckedChanged
        ' When checked, the grid fills the client area with a 3-pixel margin. When unchecked, it
        ' starts at 126 and ends 6 pixels above GroupBox1; for example, GroupBox1.Top of 500 gives
        ' a height of 368.
        If ShowLinesCheckBoxBtn.Checked Then
            DataGridView1.Top = 3
            DataGridView1.Height = ClientSize.Height - 6
            DataGridView1.BringToFront()
        Else
            DataGridView1.Top = 126
            DataGridView1.Height = GroupBox1.Top - 6 - 126
            DataGridView1.BringToFront()
        End If
    End Sub

    Private Sub ScrollDownBtn_Click(sender As Object, e As EventArgs) Handles ScrollDownBtn.Click
        If DataGridView1.RowCount > 0 Then
            ' Pages down one screen, or clamps to the last row. Example: first row 10, 8 rows
            ' shown, 15 rows in total gives 18, which is not below 15, so the first row becomes
            ' 14.
            If DataGridView1.FirstDisplayedScrollingRowIndex + DataGridView1.DisplayedRowCount(False) < DataGridView1.RowCount Then
                DataGridView1.FirstDisplayedScrollingRowIndex += DataGridView1.DisplayedRowCount(False)
            Else
                DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
            End If
        End If
        TextBox2.Select()
    End Sub


    Private Sub ScrollUpBtn_Click(sender As Object, e As EventArgs) Handles ScrollUpBtn.Click
        If DataGridView1.RowCount > 0 Then
            ' Pages up one screen, or clamps to row 0. Example: first row 10 with 8 shown becomes
            ' 2, while first row 5 would give -3 and so becomes 0.
            If DataGridView1.FirstDisplayedScrollingRowIndex - DataGridView1.DisplayedRowCount(False) > 0 Then
                DataGridView1.FirstDisplayedScrollingRowIndex -= DataGridView1.DisplayedRowCount(False)
            Else
                DataGridView1.FirstDisplayedScrollingRowIndex = 0
            End If
        End If
        TextBox2.Select()
    End Sub

    Private Sub ShowLinesCheckBoxBtn_CheckStateChanged(sender As Object, e As EventArgs) Handles ShowLinesCheckBoxBtn.CheckStateChanged
        TextBox2.Select()
    End Sub

    ''' <summary>
    ''' Does nothing until a previous order spec ID exists. The order is opened through the "%%d"
    ''' command, so ID 42 runs "%%d42".
    ''' </summary>
    Private Sub OpenLastOrder()
        If mLastOrderSpecId > 0 Then
            ' Confirmation is asked only when unsaved line changes exist. Any answer except Cancel
            ' opens the last order.
            If mOrder.OrderLines.Count > 0 AndAlso mOrder.OrderLines.IsChanged Then
                If ShowBox("Du jobber med en ordre, er du sikkert på du vil åpne forrige ordre og miste det du jobber med nå?", "Forkaste endringer", True) <> DialogResult.Cancel Then
                    ExecuteCommand("%%d" & mLastOrderSpecId)
                End If
            Else
                ExecuteCommand("%%d" & mLastOrderSpecId)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Label4, Label1 and GroupBox1 all share the open-last-order action, so a click anywhere on
    ''' that area works.
    ''' </summary>
    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click
        OpenLastOrder()
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        OpenLastOrder()
    End Sub

    Private Sub GroupBox1_Click(sender As Object, e As EventArgs) Handles GroupBox1.Click
        OpenLastOrder()
    End Sub
End Class
