' Shows the sales since the last cash settlement for one register group or for all of them, after
' the user picks a group in a way that depends on this machine's type. The load handler chooses a
' DaysTakingGroup and passes it to Calculate. Calculate fetches the qualifying orders and splits
' each debit order's payments into cash and bank per order employee. It also sums order lines per
' line employee and per article main group. Calculate resets and refills the three form-level
' lists and the running totals, and the grids are bound to those same list instances after the
' first call.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Public Class TurnOverForm
    ''' <summary>
    ''' One grid row. Count1 counts debit orders per employee, while Amount1 and Amount2 hold either
    ''' cash and bank or debit and credit sums, depending on which list the row belongs to.
    ''' </summary>
    Private Class TurnOver
        Public Property Name As String
        Public Property Count1 As Long
        Public Property Amount1 As Decimal
        Public Property Amount2 As Decimal
    End Class
    ''' <summary>
    ''' Payments grid rows, one per order employee; Calculate also keeps each row in a dictionary so
    ''' later orders add onto it.
    ''' </summary>
    Private mEmployeePayments As New SmartList(Of TurnOver)
    Private mEmployeeTurnover As New SmartList(Of TurnOver)
    Private mArticleGroupTurnover As New SmartList(Of TurnOver)
    ''' <summary>
    ''' Totals shown in the labels; Calculate sets all of them to zero before summing.
    ''' </summary>
    Private mCashTotal As Decimal
    Private mBankTotal As Decimal
    ''' <summary>
    ''' Sums of lines whose article is excluded from turnover, for debit and for credit orders, kept
    ''' out of the grids.
    ''' </summary>
    Private mExcludeTurnover As Decimal
    Private mCreditExcludeTurnover As Decimal
    Private mDebit As Decimal
    Private mCredit As Decimal
    ''' <summary>
    ''' Order computers choose among open Slot groups, and office and customer service machines
    ''' among open Bar, Kitchen and Slot groups. Other machines use their own group unless the case
    ''' below applies. Cancelling any picker closes the form before anything is calculated.
    ''' </summary>
    Private Sub TurnOverForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim Dtg As DaysTakingGroup
        If DaysTakingGroup.MachineDtg.MachineType = MachineType.Ordercomputer Then

            Using frm As New ButtonSelectForm(Of DaysTakingGroup)(New SmartList(Of DaysTakingGroup)("Machinetype=" & MachineType.Slot & " and Status=" & DaysTakingGroupStatus.Open), 128, 64, "(Avbryt)")
                frm.Text = "Hvem vil du se omsetning for?"
                frm.ShowDialog()
                ' A null selection means the cancel button was chosen.
                If frm.SelectedItem Is Nothing Then
                    Me.Close()
                    Exit Sub
                Else
                    Dtg = frm.SelectedItem
                End If
            End Using

        ElseIf DaysTakingGroup.MachineDtg.MachineType = MachineType.Office OrElse DaysTakingGroup.MachineDtg.MachineType = MachineType.Customerservice Then

            Using frm As New ButtonSelectForm(Of DaysTakingGroup)(New SmartList(Of DaysTakingGroup)("MachineType in (" & MachineType.Bar & "," & MachineType.Kitchen & "," & MachineType.Slot & ") and Status=" & DaysTakingGroupStatus.Open), 128, 64, "(Avbryt)")
                frm.Text = "Denne maskinen er ikke satt opp som et kassepunkt. Hvem vil du se omsetning for?"
                frm.ShowDialog()
                If frm.SelectedItem Is Nothing Then
                    Me.Close()
                    Exit Sub
                Else
                    Dtg = frm.SelectedItem
                End If
            End Using

        Else

            Dim CheckOrderComputer As New DaysTakingGroup
            ' A picker is shown only when an open Slot group exists and no Ordercomputer or Office
            ' group exists at all; otherwise the machine's own group is used directly.
            If CheckOrderComputer.Fetch("Machinetype=" & MachineType.Slot & " and Status=" & DaysTakingGroupStatus.Open) Then

                ' Det er satt opp en ordremaskin
                If Not CheckOrderComputer.Fetch("MachineType in (" & MachineType.Ordercomputer & "," & MachineType.Office & ")") Then
                    Dim DtgList As New SmartList(Of DaysTakingGroup)("Machinetype=" & MachineType.Slot & " and Status=" & DaysTakingGroupStatus.Open)
                    ' Prøv å legg til den maskinlista denne dagsoppgjørshendelsen stammer fra
                    Dim MachineDtg As New DaysTakingGroup(DaysTakingGroup.MachineDtg.ID)
                    ' The suffix goes on a new instance built from the machine group's ID, so
                    ' MachineDtg itself keeps its name. An ID of 0 or less is not offered.
                    If MachineDtg.ID > 0 Then
                        MachineDtg.Name &= " (Denne maskin)"
                        DtgList.Insert(0, MachineDtg)
                    End If
                    Using bsf As New ButtonSelectForm(Of DaysTakingGroup)(DtgList, 128, 64, "(Avbryt)")
                        bsf.Text = "Hvem vil du se omsetning for?"
                        bsf.ShowDialog()
                        If bsf.SelectedItem Is Nothing Then
                            Me.Close()
                            Exit Sub
                        Else
                            Dtg = bsf.SelectedItem
                        End If
                    End Using

                Else
                    Dtg = DaysTakingGroup.MachineDtg

                End If

            Else
                Dtg = DaysTakingGroup.MachineDtg

            End If

        End If

        Calculate(Dtg)
        ' With AutoGenerateColumns off, only the columns defined on each grid are shown.
        Me.DataGridViewRemap1.AutoGenerateColumns = False
        Me.DataGridViewRemap1.DataSource = mArticleGroupTurnover
        Me.DataGridViewRemap2.AutoGenerateColumns = False
        Me.DataGridViewRemap2.DataSource = mEmployeeTurnover
        Me.DataGridViewRemap3.AutoGenerateColumns = False
        Me.DataGridViewRemap3.DataSource = mEmployeePayments

    End Sub

    ''' <summary>
    ''' Each call starts from empty lists and zero totals, so a repeated call replaces the earlier
    ''' results.
    ''' </summary>
    Private Sub Calculate(ByVal Dtg As DaysTakingGroup)
        mEmployeePayments.Clear()
        mEmployeeTurnover.Clear()
        mArticleGroupTurnover.Clear()
        mCashTotal = 0
        mBankTotal = 0
        mExcludeTurnover = 0
        mCreditExcludeTurnover = 0
        mDebit = 0
        mCredit = 0
        Dim OrderListSQLCriteria As String
        Dim OrderList As SmartList(Of Order)
        ' An ID of 0 means every register: the DaysTakingGroupID filter is left out and the last
        ' settlement date is taken across all groups.
        If Dtg.ID = 0 Then
            Text = String.Format("Omsetning siden forrige dagsoppgjør for {0}", "alle kasser")
            ' The last settlement is the newest daystaking with CashSpecificationNo above 0. If
            ' there is none, isnull yields 0, which converts to the database's base date, so every
            ' credit order passes the date test.
            Dim LastDaysTakingDate As Date = Database.ExecuteScalar("select isnull(max(datetime),0) from daystakings where CashSpecificationNo>0")
            ' Type 1 orders qualify while they are not tied to a settled daystaking, meaning
            ' InvoiceNo is 0, null or the id of a daystaking without a cash specification. Type 2
            ' orders qualify by date on or after the last settlement. The sortable invariant
            ' pattern keeps the date string independent of culture.
            OrderListSQLCriteria = "((OrderType=1 and (InvoiceNo=0 or InvoiceNo is null or InvoiceNo in (select daystakingid from daystakings where CashSpecificationNo=0 or CashSpecificationNo is null))) or (ordertype=2 and orderdate>='" & LastDaysTakingDate.ToString(Globalization.DateTimeFormatInfo.InvariantInfo.SortableDateTimePattern) & "'))"
        Else
            Text = String.Format("Omsetning siden forrige dagsoppgjør for {0}", Dtg.Name)
            Dim LastDaysTakingDate As Date = Database.ExecuteScalar("select isnull(max(datetime),0) from daystakings where CashSpecificationNo>0 and DaysTakingGroupID=" & Dtg.ID)
            OrderListSQLCriteria = "DaysTakingGroupID=" & Dtg.ID & " and ((OrderType=1 and (InvoiceNo=0 or InvoiceNo is null or InvoiceNo in (select daystakingid from daystakings where CashSpecificationNo=0 or CashSpecificationNo is null))) or (ordertype=2 and orderdate>='" & LastDaysTakingDate.ToString(Globalization.DateTimeFormatInfo.InvariantInfo.SortableDateTimePattern) & "'))"
        End If
        Dim site As New Setup

        OrderList = New SmartList(Of Order)(OrderListSQLCriteria)
        ' The loop runs backwards so RemoveAt does not shift the indices still to be visited.
        For l As Integer = OrderList.Count - 1 To 0 Step -1
            If Not OrderList(l).IsValid Then
                OrderList.RemoveAt(l)
            End If
        Next

        If OrderList.Count > 0 Then
            ' These are keyed by employee ID or main group ID. Each value is the same TurnOver
            ' object that was added to the matching form list, so updates through the dictionary
            ' change the grid row.
            Dim tt As New Dictionary(Of Integer, TurnOver)
            Dim eTO As New Dictionary(Of Integer, TurnOver)
            Dim agTO As New Dictionary(Of Integer, TurnOver)
            For Each Ord As Order In OrderList
                If Ord.OrderType = OrderType.Debit Then
                    ' Change starts at the order amount and ends as whatever the payments did not
                    ' cover. Example: an amount of 500 paid with a type 0 payment of 300 and a
                    ' type -1 payment of 250 gives Change -50, Cash 250 - 50 = 200 and Bank 300.
                    Dim Change As Decimal = Ord.Amount
                    Dim Cash As Decimal = 0D
                    Dim Bank As Decimal = 0D
                    For Each cp As CashPayment In Ord.CashPayments
                        Change -= cp.Amount
                        ' Non-negative types count as bank and types -1 and -7 as cash. Any other
                        ' negative type reduces Change but adds to neither total.
                        If cp.CashPaymentType >= 0 Then
                            Bank += cp.Amount

                        ElseIf cp.CashPaymentType = -1 OrElse cp.CashPaymentType = -7 Then
                            Cash += cp.Amount
                        End If
                    Next
                    ' The uncovered remainder is booked as cash, except on refund notes.
                    If Change <> 0 AndAlso Not Ord.RefundNote Then
                        Cash += Change
                    End If
                    Dim ttLine As TurnOver
                    ' Payments are grouped by the order's employee, while the line sums below use
                    ' each line's own employee.
                    If tt.TryGetValue(Ord.Employee.ID, ttLine) Then
                        ttLine.Count1 += 1
                        ttLine.Amount1 += Cash
                        ttLine.Amount2 += Bank
                    Else
                        ttLine = New TurnOver
                        ttLine.Name = Ord.Employee.Name
                        ttLine.Count1 = 1
                        ttLine.Amount1 = Cash
                        ttLine.Amount2 = Bank
                        tt.Add(Ord.Employee.ID, ttLine)
                        mEmployeePayments.Add(ttLine)
                    End If
                    mCashTotal += Cash
                    mBankTotal += Bank

                End If

                For Each ol As OrderLine In Ord.OrderLines
                    ' Excluded articles reach only the label totals; Continue For skips both grids
                    ' and mDebit/mCredit.
                    If ol.Article.ExcludeTurnover Then
                        If Ord.OrderType = OrderType.Debit Then
                            ' Kun statistikk
                            mExcludeTurnover += ol.Amount
                        Else
                            ' Kun statistikk
                            mCreditExcludeTurnover += ol.Amount
                        End If
                        Continue For
                    End If
                    Dim eTOLine As TurnOver
                    ' Debit orders add to Amount1, and every other order type adds to Amount2.
                    If eTO.TryGetValue(ol.Employee.ID, eTOLine) Then
                        If Ord.OrderType = OrderType.Debit Then
                            eTOLine.Amount1 += ol.Amount
                        Else
                            eTOLine.Amount2 += ol.Amount
                        End If
                    Else
                        eTOLine = New TurnOver
                        eTOLine.Name = ol.Employee.Name
                        If Ord.OrderType = OrderType.Debit Then
                            eTOLine.Amount1 += ol.Amount
                        Else
                            eTOLine.Amount2 += ol.Amount
                        End If
                        eTO.Add(ol.Employee.ID, eTOLine)
                        mEmployeeTurnover.Add(eTOLine)
                    End If
                    Dim agTOLine As TurnOver
                    ' Main group sums also feed mDebit and mCredit, so those totals match the
                    ' article group grid columns. New rows assign the amount instead of adding it,
                    ' which gives the same result because a fresh TurnOver starts at zero.
                    If agTO.TryGetValue(ol.Article.MainGroup.ID, agTOLine) Then
                        If Ord.OrderType = OrderType.Debit Then
                            agTOLine.Amount1 += ol.Amount
                            mDebit += ol.Amount
                        Else
                            agTOLine.Amount2 += ol.Amount
                            mCredit += ol.Amount
                        End If
                    Else
                        agTOLine = New TurnOver
                        agTOLine.Name = ol.Article.MainGroup.Name
                        If Ord.OrderType = OrderType.Debit Then
                            agTOLine.Amount1 = ol.Amount
                            mDebit += ol.Amount
                        Else
                            agTOLine.Amount2 = ol.Amount
                            mCredit += ol.Amount
                        End If
                        agTO.Add(ol.Article.MainGroup.ID, agTOLine)
                        mArticleGroupTurnover.Add(agTOLine)
                    End If
                Next
            Next
        End If
        ' The label is shown only when something was excluded, and it lists only the nonzero
        ' parts.
        If mExcludeTurnover <> 0 OrElse mCreditExcludeTurnover <> 0 Then
            Label1.Text = "Unntatt statistikk"
            If mExcludeTurnover <> 0 Then
                Label1.Text &= " kassesalg " & mExcludeTurnover.ToString("n")
            End If
            If mCreditExcludeTurnover <> 0 Then
                Label1.Text &= " kredittsalg " & mCreditExcludeTurnover.ToString("n")
            End If
            Label1.Visible = True
        Else
            Label1.Visible = False
        End If
        ' The "n" format applies the current culture's number format with group separators.
        Label2.Text = String.Format("Totalt kontant {0}, bankkort {1}", mCashTotal.ToString("n"), mBankTotal.ToString("n"))
        Label3.Text = String.Format("Totalt kassesalg {0}, kredittsalg {1}", mDebit.ToString("n"), mCredit.ToString("n"))
        Label4.Text = String.Format("Totalt kassesalg {0}, kredittsalg {1}", mDebit.ToString("n"), mCredit.ToString("n"))

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Recalculates with a newly constructed group, which Calculate treats as all registers
        ' when its ID is 0. The grids stay bound to the refilled lists.
        Calculate(New DaysTakingGroup)
    End Sub
End Class
