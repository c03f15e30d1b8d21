Imports System.Data.SqlClient
Imports PELLANOR
Imports PCKBO

''' <summary>
''' Purring (PrintRemindersForm og PCKBO.PrintReminders) i en ny database på SQL Server-stand-in.
''' Utskriften går til standardskriveren: i CI køen "Fil", som sender til 127.0.0.1:9100, der
''' testen tar imot jobben som skriveren.
''' </summary>
Public Class ReminderTests

    ''' <summary>
    ''' Every test in this class starts from an empty database holding one VAT at 25 %, a posting
    ''' group using it and article "100" at net 100. InvoicedOrder depends on that article.
    ''' </summary>
    Private Shared Sub NewDatabase()
        TestDatabase.NewDatabase()
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare", .NetPrice = 100}
        a.PostingGroup.ID = pg.ID
        a.Save()
    End Sub

    Private Shared Function NewCustomer(ByVal Name As String) As Customer
        Dim c As New Customer With {.Name = Name, .AutoNewNo = True}
        c.Save()
        Return c
    End Function

    ''' <summary>
    ''' En fakturert kredittordre på 250 kr (2 × 100 + mva) med forfall DueDays dager fra i dag.
    ''' </summary>
    Private Shared Sub InvoicedOrder(ByVal c As Customer, ByVal InvoiceNo As Integer, ByVal DueDays As Integer)
        Dim o As New Order
        o.Customer.ID = c.ID
        o.SetOrderType(OrderType.OrderTemplate)
        o.AddOrderLine("100", 2)
        ' The invoice date is 14 days before the due date. For example, DueDays = -3 gives an
        ' invoice dated 17 days ago that fell due 3 days ago, so it is overdue.
        o.InvoiceDate = Now.Date.AddDays(DueDays - 14)
        o.DueDate = Now.Date.AddDays(DueDays)
        o.SetInvoiceNo(InvoiceNo)
        o.Save()
    End Sub

    <Fact>
    Public Sub The_form_prints_a_reminder_for_the_overdue_invoice()
        NewDatabase()
        Dim r As New Reminder With {.Name = "Betalingsvarsel 1", .Days = 14, .Text = "Vi minner om fakturaen under."}
        r.Save()
        Dim kari = NewCustomer("Kari Kunde")
        ' 1001 fell due 3 days ago and is overdue; 1002 is due in 5 days. The form's grid must
        ' therefore list only 1001.
        InvoicedOrder(kari, 1001, -3)
        InvoicedOrder(kari, 1002, 5)

        ' PrintJob runs the action and returns what the printer received, as text.
        Dim job = PrintJob(Sub()
                               Using f As New GaldeRel.PrintRemindersForm
                                   f.Show()
                                   Pump()
                                   Dim dgv = CType(f.Controls("GroupBox1").Controls("DataGridViewRemap1"), DataGridView)
                                   Assert.Equal({"1001"}, dgv.Rows.Cast(Of DataGridViewRow).Select(Function(row) CStr(row.Cells("InvoiceNo").FormattedValue)).ToArray)
                                   CType(f.Controls("Button1"), Button).PerformClick()
                                   Pump()
                                   ' After Button1 prints, the reminded invoice is no longer
                                   ' listed.
                                   Assert.Equal(0, dgv.Rows.Count)
                               End Using
                           End Sub)
        Assert.StartsWith("%!PS", job)
        Dim i As New Invoice
        Assert.True(i.Fetch("InvoiceNo=1001"))
        ' Printing records reminder number 1 and today's date on the invoice.
        Assert.Equal(1, i.LastReminder)
        Assert.Equal(Now.Date, i.LastReminderDate.Value.Date)
    End Sub

    <Fact>
    Public Sub The_next_reminder_waits_for_the_deadline_of_the_last_one()
        NewDatabase()
        For Each n In {"Betalingsvarsel 1", "Betalingsvarsel 2"}
            Dim r As New Reminder With {.Name = n, .Days = 14}
            r.Save()
        Next
        ' SkipCollectionNotice is set so that, after the last ordinary reminder, no further letter
        ' follows.
        Dim sr As New SetupReminders With {.NoticeName = "Inkassovarsel", .NoticeDays = 14, .SkipCollectionNotice = True}
        sr.Save()
        Dim kari = NewCustomer("Kari Kunde")
        InvoicedOrder(kari, 1001, -30)
        Dim ola = NewCustomer("Ola Unntatt")
        ola.ExcludeReminders = True
        ola.Save()
        InvoicedOrder(ola, 1002, -30)
        ' CheckFirstTime and MakeInvoices build the Invoice records from the invoiced orders; the
        ' Invoice fetched below exists only after this.
        GaldeRel.PrintRemindersForm.CheckFirstTime()
        GaldeRel.PrintRemindersForm.MakeInvoices()

        Dim i As New Invoice
        i.Fetch("InvoiceNo=1001")
        ' Simulates reminder 1 sent 10 days ago. With Days = 14, the next one is not due for
        ' another 4 days.
        i.LastReminder = 1
        i.LastReminderDate = Now.Date.AddDays(-10)
        i.Save()
        Dim p As New PrintReminders
        ' The customer who takes no reminders is left out; the first letter's 14 days are not up.
        Assert.Empty(p.GetInvoices)
        ' With the reminder date moved 5 days ahead, 10 + 5 = 15 days have passed, which is at
        ' least 14, so reminder 2 is next.
        p.ReminderDate = Now.Date.AddDays(5)
        Assert.Equal(2, p.NextReminder(i))
        ' After the second reminder comes the collection notice, which is skipped here.
        i.LastReminder = 2
        Assert.Equal(0, p.NextReminder(i))
        ' A paid invoice is not reminded.
        i.LastReminder = 0
        i.SetState(InvoiceState.Paid)
        i.Save()
        Assert.Empty(p.GetInvoices)
    End Sub

    <Fact>
    Public Sub The_first_generation_settles_invoices_already_sent_to_accounting()
        NewDatabase()
        Dim kari = NewCustomer("Kari Kunde")
        InvoicedOrder(kari, 1001, -30)
        InvoicedOrder(kari, 1002, -30)
        ' Marks 1001 as already sent to accounting directly in SQL, bypassing the business
        ' objects.
        Using dbc As New SqlConnection(Database.CurrentDatabase), cmd As New SqlCommand("update Orders set AccountingJournalNo=5 where InvoiceNo=1001", dbc)
            dbc.Open()
            cmd.ExecuteNonQuery()
        End Using
        ' The first run reports True, and MakeInvoices then closes 1001 manually because it
        ' already has a journal number; 1002 stays open.
        Assert.True(GaldeRel.PrintRemindersForm.CheckFirstTime())
        GaldeRel.PrintRemindersForm.MakeInvoices()
        InvoicedOrder(kari, 1003, -30)
        ' Later runs no longer count as the first, so 1003 is added as Open and the earlier states
        ' are left as they were.
        Assert.False(GaldeRel.PrintRemindersForm.CheckFirstTime())
        GaldeRel.PrintRemindersForm.MakeInvoices()

        ' Ordering by InvoiceNo lines the states up with 1001, 1002 and 1003.
        Dim states = New SmartList(Of Invoice)("1=1 order by InvoiceNo").Select(Function(x) x.State).ToArray
        Assert.Equal({InvoiceState.ManuallyClosed, InvoiceState.Open, InvoiceState.Open}, states)
    End Sub
End Class
