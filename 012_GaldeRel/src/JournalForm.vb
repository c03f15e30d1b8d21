Imports PCKBO

''' <summary>
''' Felles skjema for kasse-, faktura- og webjournalen: journalfører perioden under neste
''' journalnummer og skriver ut, sender og eksporterer journalen. Kopier lages i CopyJournalForm.
''' </summary>
Public Class JournalForm
    ''' <summary>
    ''' Each journal type overrides this method. The base returns Nothing, so JournalForm needs a
    ''' subclass to work.
    ''' </summary>
    Protected Overridable Function MakeJournal(ByVal FromDate As Date, ByVal ToDate As Date, ByVal Compact As Boolean) As Journal
        Return Nothing
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim j As Journal
        ' The status window is removed in Finally, even when MakeJournal throws.
        Dim s As New GARSATOR.Status("Lager journal...")
        Try
            j = MakeJournal(DateTimePicker1.Value, DateTimePicker2.Value, CheckBox1.Checked)
        Finally
            s.Unload()
        End Try
        ' A journal number of 0 means nothing was journaled for the period, so nothing is printed,
        ' mailed or exported.
        If j.JournalNo = 0 Then
            Label3.Text = "Ingenting å journalføre i perioden"
            Return
        End If
        Label3.Text = Text & " nr " & j.JournalNo & ": debet " & j.Vouchers.Debit.ToString("n2") & ", kredit " & j.Vouchers.Credit.ToString("n2")
        ' Vouchers are printed first, then mailed if ticked. The message is shown only when
        ' GenerateElectronicVouchers returns True.
        j.PrintVouchersA4(String.Empty, CheckBox2.Checked)
        If CheckBox3.Checked Then j.Email()
        If CheckBox4.Checked AndAlso j.GenerateElectronicVouchers Then
            MessageBox.Show(j.Message, Text, MessageBoxButtons.OK, j.MessageIcon)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub
End Class

Public Class CashJournalForm
    Inherits JournalForm

    Public Sub New()
        MyBase.New()
        Text = "Kassejournal"
        CheckBox1.Text = "Samlet (ikke spesifisert per mva-sats)"
    End Sub

    Protected Overrides Function MakeJournal(ByVal FromDate As Date, ByVal ToDate As Date, ByVal Compact As Boolean) As Journal
        Dim j As New PrintCashJournal
        ' The cash journal receives the box's value as is.
        j.CalculateVouchers(FromDate, ToDate, Compact)
        Return j
    End Function
End Class

Public Class InvoiceJournalForm
    Inherits JournalForm

    Public Sub New()
        MyBase.New()
        Text = "Fakturajournal"
        CheckBox1.Text = "Samlet (ikke spesifisert per faktura)"
    End Sub

    Protected Overrides Function MakeJournal(ByVal FromDate As Date, ByVal ToDate As Date, ByVal Compact As Boolean) As Journal
        Dim j As New PrintInvoiceJournal
        ' The invoice journal receives Not Compact, the opposite of what the cash journal gets for
        ' the same ticked box.
        j.CalculateVouchers(FromDate, ToDate, Not Compact)
        ' The specification is printed only when a journal number was assigned, and before the
        ' base form prints the vouchers.
        If j.JournalNo > 0 Then j.PrintInvoiceSpecification(String.Empty, CheckBox2.Checked)
        Return j
    End Function
End Class

Public Class WebJournalForm
    Inherits JournalForm

    Public Sub New()
        MyBase.New()
        Text = "Webjournal"
        CheckBox1.Text = "Samlet (ikke spesifisert per ordre)"
    End Sub

    Protected Overrides Function MakeJournal(ByVal FromDate As Date, ByVal ToDate As Date, ByVal Compact As Boolean) As Journal
        Dim j As New PrintWebJournal
        ' Same handling as the invoice journal: the flag is inverted, and the specification is
        ' printed only for an assigned journal number.
        j.CalculateVouchers(FromDate, ToDate, Not Compact)
        If j.JournalNo > 0 Then j.PrintInvoiceSpecification(String.Empty, CheckBox2.Checked)
        Return j
    End Function
End Class
