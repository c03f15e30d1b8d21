''' <summary>
''' Kassejournalen: bilag for de avsluttede dagsoppgjørene. Med datoer journalføres oppgjørene som
''' er klare (AccountingJournalNo 0) med bokføringsdato i perioden under neste kassejournalnummer;
''' med et journalnummer lages journalen på nytt (kopi).
''' </summary>
Public Class PrintCashJournal
    Inherits Journal

    Public ReadOnly Property DaysTakings As New List(Of DaysTaking)

    Protected Overrides ReadOnly Property Title As String
        Get
            Return "Kassejournal"
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds an existing journal as a copy. It takes the settlements already stamped with this
    ''' journal number, ordered by cash specification number, and neither stamps them nor advances
    ''' the journal counter.
    ''' </summary>
    Public Sub CalculateVouchers(ByVal JournalNo As Integer, ByVal Compact As Boolean)
        Me.JournalNo = JournalNo
        Calculate(IDs("select DaysTakingID from DaysTakings where AccountingJournalNo=@p0 order by CashSpecificationNo", JournalNo), Compact)
    End Sub

    ''' <summary>
    ''' Journals settlements that are closed (CashSpecificationNo above 0) and not yet journaled,
    ''' with a posting date in the period. Adding one day to ToDate makes the bound exclusive, so 1
    ''' to 31 March covers every time on the 31st.
    ''' </summary>
    Public Sub CalculateVouchers(ByVal FromDate As Date, ByVal ToDate As Date, ByVal Compact As Boolean)
        Dim l = IDs("select DaysTakingID from DaysTakings where CashSpecificationNo>0 and isnull(AccountingJournalNo,0)=0 and PostingDate>=@p0 and PostingDate<@p1 order by CashSpecificationNo", FromDate.Date, ToDate.Date.AddDays(1))
        ' With nothing to journal, JournalNo stays 0 and no journal number is used up. Calculate
        ' then clears both lists and adds nothing.
        If l.Count = 0 Then
            JournalNo = 0
        Else
            ' The next number is reserved and saved in the setup before the settlements are
            ' stamped with it.
            JournalNo = mSetup.NextCashJournalNo
            mSetup.NextCashJournalNo = JournalNo + 1
            mSetup.Save()
            For Each id In l
                Execute("update DaysTakings set AccountingJournalNo=@p0 where DaysTakingID=@p1", JournalNo, id)
            Next
        End If
        Calculate(l, Compact)
    End Sub

    ''' <summary>
    ''' Per oppgjør: salget kreditert, betalingene debitert kasse, bank og gavekort med tipsene og
    ''' tipsene kreditert tipskontoen, innbetalinger
    ''' debitert kasse, uttak debitert uttakskontoen, kassedifferansen mot differansekontoen og
    ''' resten mot øreavrundingskontoen, så bilaget går opp.
    ''' </summary>
    Private Sub Calculate(ByVal IDs As List(Of Integer), ByVal Compact As Boolean)
        ' Both lists are cleared first, so each call replaces the previous journal instead of
        ' adding to it.
        DaysTakings.Clear()
        Vouchers.Clear()
        For Each id In IDs
            Dim d As New DaysTaking(id)
            DaysTakings.Add(d)
            OnStatus("Dagsoppgjør " & d.CashSpecificationNo)
            Dim no = d.CashSpecificationNo, dt = d.PostingDate
            Dim text = "Dagsoppgjør " & no
            ' start marks where this settlement's voucher lines begin, so the balancing sum below
            ' covers only its own lines.
            Dim start = Vouchers.Count
            AddSales(no, dt, text, d.Orders.SelectMany(Function(o) o.OrderLines.Cast(Of OrderLine)), Compact)
            Vouchers.Add(no, dt, mSetup.CashAccount, text & " kontant", d.CorrectSalesCash + d.ExtraAmountCash)
            Vouchers.Add(no, dt, mSetup.StandardAccountingBankAccount, text & " bankkort", d.CardSales + d.ExtraAmount)
            Vouchers.Add(no, dt, mSetup.ExtraAccount, text & " tips", -(d.ExtraAmountCash + d.ExtraAmount))
            Vouchers.Add(no, dt, mSetup.GiftAccount, text & " annen betaling", d.OtherPayments)
            Vouchers.Add(no, dt, mSetup.CashAccount, text & " innbetalinger", d.DepositsAmount)
            Vouchers.Add(no, dt, mSetup.BankInterimAccount, text & " innbetalinger", -d.DepositsAmount)
            Vouchers.Add(no, dt, mSetup.CashWithDrawalAccount, text & " uttak", d.CashWithdrawalsAmount)
            Vouchers.Add(no, dt, mSetup.CashAccount, text & " uttak", -d.CashWithdrawalsAmount)
            Vouchers.Add(no, dt, mSetup.CashAccount, text & " differanse", d.Difference)
            Vouchers.Add(no, dt, mSetup.DaysTakingDifferenceAccount, text & " differanse", -d.Difference)
            ' Whatever this settlement's lines leave unbalanced is booked with the opposite sign
            ' on the rounding account, so its lines sum to zero. For example, if they sum to 0.30,
            ' a rounding line of -0.30 is added.
            Dim rest = Vouchers.Skip(start).Sum(Function(l) l.Amount)
            Vouchers.Add(no, dt, mSetup.RoundingAccount, text & " avrunding", -rest)
        Next
    End Sub
End Class
