''' <summary>
''' Fakturajournalen: bilag for fakturaene (kredittordre med fakturanummer). Med datoer
''' journalføres fakturaene med fakturadato i perioden som ikke er journalført, under neste
''' fakturajournalnummer; med et journalnummer lages journalen på nytt (kopi). Hver faktura
''' debiteres kunden (kundenummeret som konto) og krediteres salg, mva og fakturagebyr.
''' </summary>
Public Class PrintInvoiceJournal
    Inherits Journal

    Public ReadOnly Property Invoices As New List(Of List(Of Order))

    Protected Overrides ReadOnly Property Title As String
        Get
            Return "Fakturajournal"
        End Get
    End Property

    Public Sub CalculateVouchers(ByVal JournalNo As Integer, ByVal EachInvoice As Boolean)
        Me.JournalNo = JournalNo
        Calculate(IDs("select OrderID from Orders where OrderType=2 and InvoiceNo>0 and AccountingJournalNo=@p0 order by InvoiceNo, OrderID", JournalNo), EachInvoice)
    End Sub

    Public Sub CalculateVouchers(ByVal FromDate As Date, ByVal ToDate As Date, ByVal EachInvoice As Boolean)
        Dim l = IDs("select OrderID from Orders where OrderType=2 and InvoiceNo>0 and isnull(AccountingJournalNo,0)=0 and InvoiceDate>=@p0 and InvoiceDate<@p1 order by InvoiceNo, OrderID", FromDate.Date, ToDate.Date.AddDays(1))
        If l.Count = 0 Then
            JournalNo = 0
        Else
            JournalNo = mSetup.NextInvoiceJournalNo
            mSetup.NextInvoiceJournalNo = JournalNo + 1
            mSetup.Save()
            For Each id In l
                Execute("update Orders set AccountingJournalNo=@p0 where OrderID=@p1", JournalNo, id)
            Next
        End If
        Calculate(l, EachInvoice)
    End Sub

    Private Sub Calculate(ByVal IDs As List(Of Integer), ByVal EachInvoice As Boolean)
        Invoices.Clear()
        Vouchers.Clear()
        For Each g In IDs.Select(Function(i) New Order(i)).GroupBy(Function(o) o.InvoiceNo)
            Dim orders = g.ToList
            Invoices.Add(orders)
            Dim first = orders(0)
            OnStatus("Faktura " & g.Key)
            Dim no = g.Key, dt = If(first.InvoiceDate, first.OrderDate).Date
            Dim text = If(orders.Sum(Function(o) o.Amount) < 0, "Kreditnota ", "Faktura ") & no & " " & first.GetCustomer.Name
            Vouchers.Add(no, dt, first.GetCustomer.CustomerNo, text, orders.Sum(Function(o) o.Amount))
            AddSales(no, dt, text, orders.SelectMany(Function(o) o.OrderLines.Cast(Of OrderLine)), Not EachInvoice)
            Vouchers.Add(no, dt, mSetup.InvoiceFeeAccount, text & " gebyr", -orders.Sum(Function(o) o.InvoiceFeeAmount))
        Next
    End Sub

    ''' <summary>
    ''' Liste over fakturaene i journalen med kunde og beløp.
    ''' </summary>
    Public Sub PrintInvoiceSpecification(ByVal Printer As String, ByVal Preview As Boolean)
        Using doc = NewDoc()
            doc.AddBoldRow("Fakturanr", "Dato", "Kundenr", "Kunde", "Beløp")
            For Each i In Invoices
                doc.AddRow(i(0).InvoiceNo.ToString, If(i(0).InvoiceDate, i(0).OrderDate).ToShortDateString, i(0).GetCustomer.CustomerNo.ToString, i(0).GetCustomer.Name, i.Sum(Function(o) o.Amount).ToString("n2"))
            Next
            doc.AddRule()
            doc.AddBoldRow("Sum", Nothing, Nothing, Invoices.Count & " fakturaer", Invoices.Sum(Function(i) i.Sum(Function(o) o.Amount)).ToString("n2"))
            Output(doc, Printer, Preview)
        End Using
    End Sub

    ''' <summary>
    ''' Elektroniske purringer i purreformatet i oppsettet (Setup.ReminderFormat): på e-post går
    ''' purrebrevene til kundene som har e-post for purring. True når Message skal vises.
    ''' </summary>
    Public Function GenerateElectronicReminders() As Boolean
        If mSetup.ReminderFormat <> Reminders.ElectronicReminders.ReminderFormat.Email Then
            Message = If(mSetup.ReminderFormat = Reminders.ElectronicReminders.ReminderFormat.None, "Det er ikke valgt noe purreformat i oppsettet", "Purring som " & mSetup.ReminderFormat.ToString & " er ikke tilgjengelig fra denne maskinen")
            MessageIcon = Windows.Forms.MessageBoxIcon.Warning
            Return True
        End If
        Dim pr As New PrintReminders
        Dim n = pr.Email(pr.GetInvoices)
        Message = n & " purringer er sendt på e-post" & String.Concat(pr.Errors.Select(Function(e) vbCrLf & e))
        MessageIcon = If(pr.Errors.Count > 0, Windows.Forms.MessageBoxIcon.Warning, Windows.Forms.MessageBoxIcon.Information)
        Return True
    End Function

    ''' <summary>
    ''' Fakturaer til factoringselskap; ingen tjeneste er satt opp for dette.
    ''' </summary>
    Public Function GenerateElectronicFactoring() As Boolean
        Message = "Elektronisk factoring er ikke satt opp"
        MessageIcon = Windows.Forms.MessageBoxIcon.Warning
        Return True
    End Function
End Class
