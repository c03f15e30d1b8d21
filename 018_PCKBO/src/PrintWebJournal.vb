''' <summary>
''' Webjournalen: bilag for nettbutikkordrene som er sendt (OrderShipments). Med datoer
''' journalføres forsendelsene i perioden som ikke er journalført, under neste webjournalnummer;
''' med et journalnummer lages journalen på nytt (kopi). Hver ordre debiteres bankens
''' mellomregningskonto og krediteres salg og mva.
''' </summary>
Public Class PrintWebJournal
    Inherits Journal

    ''' <summary>
    ''' Filled by Calculate in the order of the ID list, so by OrderID. PrintInvoiceSpecification
    ''' lists these orders, so one of the CalculateVouchers overloads must run before printing.
    ''' </summary>
    Public ReadOnly Property Orders As New List(Of Order)

    Protected Overrides ReadOnly Property Title As String
        Get
            Return "Webjournal"
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds an existing journal from the shipments already stamped with JournalNo. It writes
    ''' nothing back: no shipment is changed and the journal counter is not advanced.
    ''' </summary>
    Public Sub CalculateVouchers(ByVal JournalNo As Integer, ByVal EachInvoice As Boolean)
        Me.JournalNo = JournalNo
        Calculate(IDs("select distinct OrderID from OrderShipments where JournalNo=@p0 order by OrderID", JournalNo), EachInvoice)
    End Sub

    Public Sub CalculateVouchers(ByVal FromDate As Date, ByVal ToDate As Date, ByVal EachInvoice As Boolean)
        ' ToDate gets one day added and is compared with "<", so every shipment on ToDate counts.
        ' A period from the 1st to the 31st takes shipments up to, but not including, midnight of
        ' the following day.
        Dim l = IDs("select distinct OrderID from OrderShipments where isnull(JournalNo,0)=0 and ShipmentDateTime>=@p0 and ShipmentDateTime<@p1 order by OrderID", FromDate.Date, ToDate.Date.AddDays(1))
        ' With no unjournaled shipments in the period, the result is JournalNo 0 and empty Orders
        ' and Vouchers. No number is used up.
        If l.Count = 0 Then
            JournalNo = 0
        Else
            ' Math.Max makes a counter of 0 or lower start at 1. The counter is advanced and saved
            ' before the shipments are stamped, so the next journal gets the following number.
            JournalNo = Math.Max(mSetup.NextWebJournalNo, 1)
            mSetup.NextWebJournalNo = JournalNo + 1
            mSetup.Save()
            ' Uses the same period and "not journaled" filter as the select above, so the stamped
            ' shipments are the ones listed. Once stamped, they drop out of later period runs and
            ' can only be reached through the JournalNo overload.
            Execute("update OrderShipments set JournalNo=@p0 where isnull(JournalNo,0)=0 and ShipmentDateTime>=@p1 and ShipmentDateTime<@p2", JournalNo, FromDate.Date, ToDate.Date.AddDays(1))
        End If
        Calculate(l, EachInvoice)
    End Sub

    Private Sub Calculate(ByVal IDs As List(Of Integer), ByVal EachInvoice As Boolean)
        Orders.Clear()
        Vouchers.Clear()
        For Each id In IDs
            Dim o As New Order(id)
            Orders.Add(o)
            OnStatus("Ordre " & o.ID)
            Dim text = "Webordre " & o.ID & " " & o.GetCustomer.Name
            ' Per order: the bank interim account gets the full order amount, AddSales books the
            ' lines, and the invoice fee goes to InvoiceFeeAccount with its sign flipped.
            ' EachInvoice is handed to AddSales inverted.
            Vouchers.Add(o.ID, o.OrderDate.Date, mSetup.BankInterimAccount, text, o.Amount)
            AddSales(o.ID, o.OrderDate.Date, text, o.OrderLines.Cast(Of OrderLine), Not EachInvoice)
            Vouchers.Add(o.ID, o.OrderDate.Date, mSetup.InvoiceFeeAccount, text & " gebyr", -o.InvoiceFeeAmount)
        Next
    End Sub

    Public Sub PrintInvoiceSpecification(ByVal Printer As String, ByVal Preview As Boolean)
        Using doc = NewDoc()
            doc.AddBoldRow("Ordrenr", "Dato", "Kundenr", "Kunde", "Beløp")
            For Each o In Orders
                doc.AddRow(o.ID.ToString, o.OrderDate.ToShortDateString, o.GetCustomer.CustomerNo.ToString, o.GetCustomer.Name, o.Amount.ToString("n2"))
            Next
            doc.AddRule()
            ' The total row shows the order count under the customer column and the summed order
            ' amounts in the last column.
            doc.AddBoldRow("Sum", Nothing, Nothing, Orders.Count & " ordre", Orders.Sum(Function(o) o.Amount).ToString("n2"))
            Output(doc, Printer, Preview)
        End Using
    End Sub
End Class
