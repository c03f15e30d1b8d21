Imports PELLANOR
Imports PCKBO

''' <summary>
''' Dagsoppgjør for en dagsoppgjørsgruppe: salget og betalingene som ikke er gjort opp, opptelling
''' av kassen, bankterminalens total, kommentar, avslutning og utskrift.
''' </summary>
Public Class DaysTakingsForm
    ''' <summary>
    ''' Groups with a valid machine type, sorted by name. They are the choices in ComboBox1.
    ''' </summary>
    Private mGroups As SmartList(Of DaysTakingGroup)
    Private mDaysTaking As DaysTaking
    ''' <summary>
    ''' Maps each denomination to its counted quantity. It is handed back to CashCountingForm so a
    ''' recount starts from the earlier counts, and it is cleared whenever a new days taking is
    ''' built.
    ''' </summary>
    Private mCounts As New Dictionary(Of Decimal, Integer)
    Private mSetup As New Setup

    Public ReadOnly Property DaysTaking As DaysTaking
        Get
            Return mDaysTaking
        End Get
    End Property

    Private Sub DaysTakingsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The filter is built from the enum's integer value, so if Invalid is 0 the text becomes
        ' "MachineType<>0 order by Name".
        mGroups = New SmartList(Of DaysTakingGroup)("MachineType<>" & CInt(MachineType.Invalid) & " order by Name")
        ComboBox1.DataSource = mGroups
        ComboBox1.DisplayMember = "Name"
        ' Preselects this machine's own group when it is in the list. Otherwise the combo keeps
        ' the first group.
        Dim own = mGroups.FirstOrDefault(Function(g) g.ID = DaysTakingGroup.MachineDtg.ID)
        If own IsNot Nothing Then ComboBox1.SelectedItem = own
        Button5.Visible = Not mSetup.HideDaysTakingPrintButton
        ' Called directly because SelectionChangeCommitted fires only on user changes, not when
        ' SelectedItem is set in code.
        NewDaysTaking()
    End Sub

    Private Sub ComboBox1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox1.SelectionChangeCommitted
        NewDaysTaking()
    End Sub

    Private Sub NewDaysTaking()
        Dim g = TryCast(ComboBox1.SelectedItem, DaysTakingGroup)
        If g Is Nothing Then Return
        ' The group is refreshed before the new DaysTaking is calculated, so the figures use its
        ' current stored state.
        g.Refresh(True)
        mDaysTaking = New DaysTaking(g)
        mDaysTaking.Calculate()
        ' Counts from the previous group or days taking no longer apply.
        mCounts.Clear()
        ' TextBox1 can be edited; TextBox1_Validated writes a valid value back into
        ' SumLineAmounts.
        TextBox1.Text = mDaysTaking.SumLineAmounts.ToString("n2")
        ShowTotals()
    End Sub

    Private Sub ShowTotals()
        Dim d = mDaysTaking
        Label2.Text = String.Join(vbCrLf, {
            "Ordre: " & d.Orders.Count,
            "Salg: " & d.SalesAmount.ToString("n2"),
            "  Kontant: " & d.CorrectSalesCash.ToString("n2"),
            "  Bankkort: " & d.CardSales.ToString("n2"),
            "  Annen betaling: " & d.OtherPayments.ToString("n2"),
            "Tips kontant / bank: " & d.ExtraAmountCash.ToString("n2") & " / " & d.ExtraAmount.ToString("n2"),
            "Inngående beholdning: " & d.Balance.ToString("n2"),
            "Innbetalinger: " & d.DepositsAmount.ToString("n2"),
            "Uttak: " & d.CashWithdrawalsAmount.ToString("n2"),
            "Beregnet beholdning: " & d.CalculatedNewBalance.ToString("n2"),
            "Opptalt: " & d.CountedCash.ToString("n2"),
            "Differanse: " & d.Difference.ToString("n2")})
        ' A positive CashSpecificationNo marks a days taking that is already closed.
        If d.CashSpecificationNo > 0 Then Label2.Text &= vbCrLf & "Avsluttet som dagsoppgjør nr " & d.CashSpecificationNo
    End Sub

    ''' <summary>
    ''' Bekreft inngående beholdning for denne maskinens gruppe.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The opening balance can only be confirmed for the group that belongs to this machine.
        If mDaysTaking.DaysTakingGroup.ID <> DaysTakingGroup.MachineDtg.ID Then
            MessageBox.Show("Beholdningen kan bare bekreftes på maskinen som hører til gruppen", "Bekreft beholdning", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Using f As New VerifyCashBalanceForm
            ' Nei uten opptelling lar beholdningen stå; en opptelling gir den nye.
            If f.ShowDialog(Me) = DialogResult.No AndAlso f.NewBalance > 0 Then
                DaysTakingGroup.MachineDtg.CashBalance = f.NewBalance
                DaysTakingGroup.MachineDtg.AcceptChanges()
                ' Rebuilds the days taking so the totals use the new balance.
                NewDaysTaking()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Tell opp kassen.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Passes the current counts in, so the counting form shows earlier entries. mCounts and
        ' CountedCash are replaced only on OK.
        Using c As New CashCountingForm(RegionalInfo.Denominations, mCounts, RegionalInfo.LargestCoin)
            If c.ShowDialog(Me) = DialogResult.OK Then
                mCounts = c.Counts
                mDaysTaking.CountedCash = c.Value
                ShowTotals()
            End If
        End Using
    End Sub

    Private Sub TextBox1_Validated(sender As Object, e As EventArgs) Handles TextBox1.Validated
        Dim v As Decimal
        ' Text that does not parse is ignored, and the box is reset to the stored value. For
        ' example, entering 1234.5 shows 1,234.50 under an English culture.
        If Decimal.TryParse(TextBox1.Text, v) Then mDaysTaking.SumLineAmounts = v
        TextBox1.Text = mDaysTaking.SumLineAmounts.ToString("n2")
        ShowTotals()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' Only the flag is passed on. The figures come from DaysTaking when ShowTotals reads them.
        mDaysTaking.UseCalculatedValues = CheckBox1.Checked
        ShowTotals()
    End Sub

    ''' <summary>
    ''' Avslutt dagsoppgjøret: kommentar, lagring med neste oppgjørsnummer.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' This check stops a second close before the user is asked anything.
        If mDaysTaking.CashSpecificationNo > 0 Then
            MessageBox.Show("Dette dagsoppgjøret er allerede avsluttet (nr " & mDaysTaking.CashSpecificationNo & ")", "Kan ikke avslutte", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        If MessageBox.Show("Avslutte dagsoppgjøret for " & mDaysTaking.DaysTakingGroup.Name & "?", "Avslutte dagsoppgjør", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Return
        Using f As New DaysTakingCommentForm With {.DaysTaking = mDaysTaking}
            f.ShowDialog(Me)
            ' The comment is taken from the dialog whatever button closed it.
            mDaysTaking.Comment = f.TextBox1.Text
        End Using
        ' A False from Close is reported with the same "already closed" message, and nothing is
        ' logged or backed up.
        If Not mDaysTaking.Close(mSetup) Then
            MessageBox.Show("Dette dagsoppgjøret er allerede avsluttet (nr " & mDaysTaking.CashSpecificationNo & ")", "Kan ikke avslutte", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        ' Logs the new settlement number, the difference and the group ID for the closed days
        ' taking.
        PCKBO.Log.WriteLog(LogTypeEnum.Debug, My.Computer.Name, My.User.Name, mDaysTaking.ID, 0, String.Empty, 0, 0, "Dagsoppgjør " & mDaysTaking.CashSpecificationNo & " avsluttet", mDaysTaking.Difference, mDaysTaking.DaysTakingGroup.ID, True, Nothing)
        ShowTotals()
        ' A backup runs only after a successful close.
        BackupAfterDaysTaking()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim p As New PrintDaysTaking With {.DaysTaking = mDaysTaking}
        p.Print(False, CheckBox2.Checked)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Close()
    End Sub

#Region " Backup etter dagsoppgjør "
    ''' <summary>
    ''' Sender backup dit backupinnstillingene sier når "Backup etter dagsoppgjør" er på.
    ''' </summary>
    Private Sub BackupAfterDaysTaking()
        If mSetup.BackupAfterDaystaking Then SetupForm.SendBackup(mSetup)
    End Sub
#End Region
End Class
