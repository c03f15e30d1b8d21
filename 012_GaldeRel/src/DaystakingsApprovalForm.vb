' Lists the day settlements that are waiting for approval in a grid and lets the user correct,
' save and approve them. It also sums the cash, bank and difference amounts of the selected rows,
' or of all rows, on a background worker. When the list is loaded, each item's editable fields are
' copied into the "Originals" dictionaries. On save or approval, LogChanges compares against those
' copies and writes one log entry per changed settlement. The copies are then taken again, so each
' log entry covers only the edits made since the last snapshot.
Imports System.ComponentModel
Imports PCKBO
Imports PELLANOR
Imports GARSATOR
Imports PELLANOR.Database
Imports PELLANOR.PCK
Imports PCKBO.Settings

Public Class DaystakingsApprovalForm
    ''' <summary>
    ''' WithEvents lets mDaystakings_ListChanged receive edits made through the bound grid.
    ''' </summary>
    Private WithEvents mDaystakings As SmartList(Of DaysTaking) = New SmartList(Of DaysTaking)
    Private WithEvents mCalculator As BackgroundWorker = New BackgroundWorker()
    ''' <summary>
    ''' Asked for on the first edit and then reused for every later edit while this form instance
    ''' stays open.
    ''' </summary>
    Private mEmployeeDoingChanges As Employee

#Region "Originals"
    ''' <summary>
    ''' Each dictionary is keyed by the DaysTaking instance itself, so lookups only work for objects
    ''' loaded by the latest Fill.
    ''' </summary>
    Private mOriginalEmployee As Dictionary(Of DaysTaking, String) = New Dictionary(Of DaysTaking, String)
    Private mOriginalCountedCash As Dictionary(Of DaysTaking, Decimal) = New Dictionary(Of DaysTaking, Decimal)
    Private mOriginalBankTotal As Dictionary(Of DaysTaking, Decimal) = New Dictionary(Of DaysTaking, Decimal)
    Private mOriginalCurrencyTotal As Dictionary(Of DaysTaking, Decimal) = New Dictionary(Of DaysTaking, Decimal)
    Private mOriginalExtraAmount As Dictionary(Of DaysTaking, Decimal) = New Dictionary(Of DaysTaking, Decimal)
    Private mOriginalExtraAmountCash As Dictionary(Of DaysTaking, Decimal) = New Dictionary(Of DaysTaking, Decimal)
    Private mOriginalUseCalculatedValues As Dictionary(Of DaysTaking, Boolean) = New Dictionary(Of DaysTaking, Boolean)
    Private mOriginalComment As Dictionary(Of DaysTaking, String) = New Dictionary(Of DaysTaking, String)
    Private mOriginalDiff As Dictionary(Of DaysTaking, Decimal) = New Dictionary(Of DaysTaking, Decimal)

#End Region


#Region "Code to enable sum of selected rows"
    ''' <summary>
    ''' Written by the worker thread in DoWork and read on the UI thread in RunWorkerCompleted.
    ''' Nothing for a Decimal is zero.
    ''' </summary>
    Private CashCalc As Decimal = Nothing
    Private BankCalc As Decimal = Nothing
    Private DiffCalc As Decimal = Nothing
    ''' <summary>
    ''' Set on the UI thread when a new sum is requested while a pass is running; read in
    ''' RunWorkerCompleted to decide whether to start again.
    ''' </summary>
    Private MustRerunCalc As Boolean
#End Region


    Private Sub DaystakingsApprovalForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Must be set before RefreshSum calls CancelAsync, which otherwise throws
        ' InvalidOperationException.
        mCalculator.WorkerSupportsCancellation = True

        RefreshDaystakings()
        ' Find is called with ignoreCase True, so the differently cased property name still
        ' resolves.
        mDaystakings.ApplySort(TypeDescriptor.GetProperties(GetType(DaysTaking)).Find("CashSPecificationNo", True), System.ComponentModel.ListSortDirection.Ascending)

        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mDaystakings
        ' Only the columns named in this comma-separated list are shown, because automatic
        ' generation is switched off above.
        DataGridViewMaker.GenerateColumns("CashSpecificationNo,DateTime,Employee,ExtraAmountCash,CorrectSalesCash,Balance,CalculatedNewBalance,CountedCash,SumLineAmounts,DaysTakingLines,ExtraAmount,Difference", DataGridViewRemap1)
    End Sub

    Private Sub RefreshDaystakings()
        mDaystakings.Fill("CashSpecificationNo>0 and AccountingJournalNo=-1337") 'flagget for at dagsoppgjøret er klart til godkjenning
        ' The snapshot must follow every Fill, because LogChanges looks up each freshly loaded
        ' instance in the dictionaries.
        StoreOriginalValues()
    End Sub

    Private Sub RefreshSum()
        ' The placeholders stay visible until RunWorkerCompleted writes the result or the error
        ' marker.
        CashAmountLabel.Text = "..."
        BankAmountLabel.Text = "..."
        DifferenceAmountLabel.Text = "..."
        ' RunWorkerAsync throws while the worker is busy. In that case the running pass is
        ' cancelled and flagged, and the completion handler restarts it with a fresh row list.
        If mCalculator.IsBusy Then
            MustRerunCalc = True
            mCalculator.CancelAsync()
        Else
            mCalculator.RunWorkerAsync(RowsToSum())
        End If
    End Sub

    ''' <summary>
    ''' Collects, on the UI thread, the selected rows if any are selected, otherwise all rows.
    ''' </summary>
    Private Function RowsToSum() As List(Of DaysTaking)
        Dim lRows As List(Of DaysTaking) = New List(Of DaysTaking)
        If DataGridViewRemap1.SelectedRows Is Nothing OrElse DataGridViewRemap1.SelectedRows.Count = 0 Then
            For Each lDt As DaysTaking In mDaystakings
                lRows.Add(lDt)
            Next
        Else
            For Each lRow As DataGridViewRow In DataGridViewRemap1.SelectedRows
                lRows.Add(mDaystakings(lRow.Index))
            Next
        End If
        Return lRows
    End Function

    Private Sub mDaystakings_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles mDaystakings.ListChanged
        ' Every list change, including item edits, resets the sums before the employee check
        ' below.
        RefreshSum()
        If e.ListChangedType = ComponentModel.ListChangedType.ItemChanged Then
            If mEmployeeDoingChanges Is Nothing Then
                Dim lResult As DialogResult
                ' The dialog reopens until OK is returned, so an edit cannot proceed without a
                ' chosen employee.
                Do Until lResult = Windows.Forms.DialogResult.OK
                    Using lSelectEmployee As New SelectEmployee
                        lSelectEmployee.Text = "Velg medarbeider for endring av dagsoppgjør..."
                        lResult = lSelectEmployee.ShowDialog(Me)
                        If lResult = Windows.Forms.DialogResult.OK Then
                            mEmployeeDoingChanges = lSelectEmployee.Employee
                        End If
                    End Using
                Loop
            End If
            ' The changed row is attributed to the employee doing the changes by overwriting its
            ' Employee.ID.
            mDaystakings(e.NewIndex).Employee.ID = mEmployeeDoingChanges.ID
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Commits all pending edits first, then logs each item against the snapshot and takes a
        ' new snapshot, so the next save logs only later edits.
        mDaystakings.AcceptChanges()
        For Each lDaystaking As DaysTaking In mDaystakings
            LogChanges(lDaystaking)
        Next
        StoreOriginalValues()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' With events off, SetAccountingJournalNo and AcceptChanges below neither open the
        ' employee dialog nor restart the sums. The Finally block turns events back on even if an
        ' exception is thrown.
        mDaystakings.RaiseListChangedEvents = False 'to avoid asking for emp all the time
        Try
            If DataGridViewRemap1.SelectedRows Is Nothing OrElse DataGridViewRemap1.SelectedRows.Count = 0 Then
                If MessageBox.Show(String.Format("Du klargjør nå alle {0} dagsoppgjør for kassejournal. Ingen flere endringer kan gjøres etter dette. Fortsette?", mDaystakings.Count), "Klargjøre?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Return
                Else
                    For Each lDaystaking As DaysTaking In mDaystakings
                        ' Only rows still carrying the waiting value are moved to 0. Other rows
                        ' are still committed and logged.
                        If lDaystaking.AccountingJournalNo = -1337 Then
                            lDaystaking.SetAccountingJournalNo(0) 'merk for kassejournal
                        End If
                        lDaystaking.AcceptChanges()
                        LogChanges(lDaystaking)
                    Next
                End If
            Else
                If MessageBox.Show(String.Format("Du klargjør nå {0} markerte dagsoppgjør for kassejournal. Ingen flere endringer kan gjøres etter dette. Fortsette?", DataGridViewRemap1.SelectedRows.Count), "Klargjøre?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Return
                Else
                    For Each lRow As DataGridViewRow In DataGridViewRemap1.SelectedRows
                        If mDaystakings(lRow.Index).AccountingJournalNo = -1337 Then
                            mDaystakings(lRow.Index).SetAccountingJournalNo(0) 'merk for kassejournal
                        End If
                        mDaystakings(lRow.Index).AcceptChanges()
                        LogChanges(mDaystakings(lRow.Index))
                    Next
                End If
            End If
        Catch ex As Exception
            Throw
        Finally
            mDaystakings.RaiseListChangedEvents = True
        End Try
        ' Reloads with the same filter, so approved rows (now 0) drop out of the grid, and the
        ' snapshot is retaken.
        RefreshDaystakings()
    End Sub

    Private Sub StoreOriginalValues()
        mOriginalEmployee.Clear()
        mOriginalCountedCash.Clear()
        mOriginalBankTotal.Clear()
        mOriginalCurrencyTotal.Clear()
        mOriginalExtraAmount.Clear()
        mOriginalExtraAmountCash.Clear()
        mOriginalUseCalculatedValues.Clear()
        mOriginalComment.Clear()
        mOriginalDiff.Clear()
        For Each lDaysTaking As DaysTaking In mDaystakings
            ' The employee is stored by Name, so a change of Employee.ID alone is logged only if
            ' the name also differs.
            mOriginalEmployee.Add(lDaysTaking, lDaysTaking.Employee.Name)
            mOriginalCountedCash.Add(lDaysTaking, lDaysTaking.CountedCash)
            ' The bank total here is SumLineAmounts, and the currency total below is
            ' SumCurrencies.
            mOriginalBankTotal.Add(lDaysTaking, lDaysTaking.SumLineAmounts)
            mOriginalCurrencyTotal.Add(lDaysTaking, lDaysTaking.SumCurrencies)
            mOriginalExtraAmount.Add(lDaysTaking, lDaysTaking.ExtraAmount)
            mOriginalExtraAmountCash.Add(lDaysTaking, lDaysTaking.ExtraAmountCash)
            mOriginalUseCalculatedValues.Add(lDaysTaking, lDaysTaking.UseCalculatedValues)
            mOriginalComment.Add(lDaysTaking, lDaysTaking.Comment)
            mOriginalDiff.Add(lDaysTaking, lDaysTaking.Difference)
        Next
    End Sub
    Private Sub LogChanges(ByVal d As DaysTaking)
        ' Builds one "old -> new" line for each field that differs from the snapshot. The lines
        ' are joined with newlines into a single log text.
        Dim lLogText As List(Of String) = New List(Of String)
        If d.Employee.Name <> mOriginalEmployee(d) Then
            lLogText.Add(String.Format("Ansatt: {0} -> {1}", mOriginalEmployee(d), d.Employee.Name))
        End If
        If d.CountedCash <> mOriginalCountedCash(d) Then
            lLogText.Add(String.Format("Opptalt: {0} -> {1}", mOriginalCountedCash(d), d.CountedCash))
        End If
        If d.SumLineAmounts <> mOriginalBankTotal(d) Then
            lLogText.Add(String.Format("Bankterminaltotal: {0} -> {1}", mOriginalBankTotal(d), d.SumLineAmounts))
        End If
        If d.SumCurrencies <> mOriginalCurrencyTotal(d) Then
            lLogText.Add(String.Format("Valutatotal: {0} -> {1}", mOriginalCurrencyTotal(d), d.SumCurrencies))
        End If
        If d.ExtraAmount <> mOriginalExtraAmount(d) Then
            lLogText.Add(String.Format("Tips bank: {0} -> {1}", mOriginalExtraAmount(d), d.ExtraAmount))
        End If
        If d.ExtraAmountCash <> mOriginalExtraAmountCash(d) Then
            lLogText.Add(String.Format("Tips kontant: {0} -> {1}", mOriginalExtraAmountCash(d), d.ExtraAmountCash))
        End If
        If d.UseCalculatedValues <> mOriginalUseCalculatedValues(d) Then
            lLogText.Add(String.Format("Bregnedeverdier: {0} -> {1}", mOriginalUseCalculatedValues(d), d.UseCalculatedValues))
        End If
        If d.Comment <> mOriginalComment(d) Then
            lLogText.Add(String.Format("Kommentar: {0} -> {1}", mOriginalComment(d), d.Comment))
        End If
        If d.Difference <> mOriginalDiff(d) Then
            lLogText.Add(String.Format("Differanse: {0} -> {1}", mOriginalDiff(d), d.Difference))
        End If


        ' Nothing is written when no field changed. The amount passed is the change in Difference;
        ' for example, an original of -50 and a current value of 20 give 70.
        If lLogText.Count > 0 Then
            PCKBO.Log.WriteLog(LogTypeEnum.vDaysTakingApproved, My.Computer.Name, My.User.Name, d.ID, d.Employee.ID, d.Employee.Name, 0, 0, Join(lLogText.ToArray, vbNewLine), d.Difference - mOriginalDiff(d), PCKBO.DaysTakingGroup.MachineDtg.ID, True, Nothing)
        End If

    End Sub

    Private Sub DataGridViewRemap1_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DataGridViewRemap1.SelectionChanged
        ' Each selection change restarts the sum over the newly selected rows, or over all rows
        ' when none are selected.
        RefreshSum()
    End Sub

    ''' <summary>
    ''' Sums the rows that RowsToSum collected on the UI thread. MustRerunCalc is cleared
    ''' here, so only requests made after this point trigger another pass.
    ''' </summary>
    Private Sub mCalculator_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles mCalculator.DoWork
        Dim MyWorker As BackgroundWorker = CType(sender, BackgroundWorker)
        CashCalc = Nothing
        BankCalc = Nothing
        DiffCalc = Nothing
        MustRerunCalc = False

        For Each lDt As DaysTaking In CType(e.Argument, List(Of DaysTaking))
            If MyWorker.CancellationPending Then
                'Cancel the asynchronous operation.
                e.Cancel = True
                Return
            Else
                ' Each sum is a plain Decimal addition over the rows captured when the pass
                ' started, so edits made later are only counted by a rerun.
                CashCalc += lDt.CountedCash
                BankCalc += lDt.SumLineAmounts
                DiffCalc += lDt.Difference
            End If
        Next
    End Sub

    Private Sub mCalculator_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles mCalculator.RunWorkerCompleted
        ' A cancelled pass or a request that came in during the pass starts a new pass on the
        ' current selection, so the labels keep showing "..." until a pass finishes without
        ' interruption.
        If e.Cancelled OrElse MustRerunCalc Then
            mCalculator.RunWorkerAsync(RowsToSum())
        Else
            If e.Error Is Nothing Then
                ' Format "n" uses group separators and two decimals under the current culture; in
                ' en-US, for example, 1234.5 shows as 1,234.50.
                CashAmountLabel.Text = CashCalc.ToString("n")
                BankAmountLabel.Text = BankCalc.ToString("n")
                DifferenceAmountLabel.Text = DiffCalc.ToString("n")
            Else
                ' An exception thrown in DoWork arrives here as e.Error, and all three labels show
                ' the error marker instead of partial sums.
                CashAmountLabel.Text = "*feil*"
                BankAmountLabel.Text = "*feil*"
                DifferenceAmountLabel.Text = "*feil*"
            End If

        End If
    End Sub

End Class
