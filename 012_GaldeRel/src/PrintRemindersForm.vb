Imports System.Data.SqlClient
Imports PCKBO
Imports PELLANOR
Imports GARSATOR

''' <summary>
''' Purring: viser de forfalte, ubetalte fakturaene som skal ha neste purrebrev på purredatoen og
''' skriver brevene ut. De delte metodene lager purregrunnlaget (Invoices) fra fakturerte ordre.
''' </summary>
Public Class PrintRemindersForm

    ''' <summary>
    ''' Shared between instances. CheckFirstTime sets it, and MakeInvoices reads it and then clears
    ''' it, so CheckFirstTime must run first or the first-run flagging never happens.
    ''' </summary>
    Private Shared mFirstTime As Boolean
    ''' <summary>
    ''' The grid's data source. FillInvoices empties and refills this same list, so the binding set
    ''' in Load stays valid.
    ''' </summary>
    Private mInvoices As New SmartList(Of Invoice)

    ''' <summary>
    ''' Sant når det ennå ikke er laget purregrunnlag. Neste MakeInvoices flagger da fakturaene som
    ''' alt er sendt over til regnskap som oppgjort.
    ''' </summary>
    Public Shared Function CheckFirstTime() As Boolean
        ' Zero rows in Invoices means no reminder basis has been built yet.
        Using dbc As New SqlConnection(Database.CurrentDatabase), cmd As New SqlCommand("select count(*) from Invoices", dbc)
            dbc.Open()
            mFirstTime = CInt(cmd.ExecuteScalar) = 0
        End Using
        Return mFirstTime
    End Function

    ''' <summary>
    ''' Lager en faktura (purregrunnlag) for hvert fakturanummer på kredittordrene som ikke har en.
    ''' Kunden er fakturakunden på ordren.
    ''' </summary>
    Public Shared Sub MakeInvoices()
        ' Rows are collected first and saved only after the reader and connection are closed, so
        ' no reader is open while each Save runs.
        Dim missing As New List(Of Integer())
        ' Gives one row per invoice number of OrderTemplate orders that is not yet in Invoices.
        ' The customer is InvoicedCustomerID when it is above 0, else CustomerID. max picks one
        ' value when several orders share an invoice number. A null journal number counts as 0.
        Using dbc As New SqlConnection(Database.CurrentDatabase), cmd As New SqlCommand("select InvoiceNo, max(case when InvoicedCustomerID>0 then InvoicedCustomerID else CustomerID end), max(isnull(AccountingJournalNo,0)) from Orders where OrderType=@OrderType and InvoiceNo>0 and InvoiceNo not in (select InvoiceNo from Invoices) group by InvoiceNo order by InvoiceNo", dbc)
            cmd.Parameters.AddWithValue("OrderType", CInt(OrderType.OrderTemplate))
            dbc.Open()
            Using r = cmd.ExecuteReader
                While r.Read
                    ' Each entry is {InvoiceNo, customer ID, journal number}. A null customer
                    ' becomes 0.
                    missing.Add({r.GetInt32(0), If(r.IsDBNull(1), 0, r.GetInt32(1)), r.GetInt32(2)})
                End While
            End Using
        End Using
        For Each m In missing
            Dim i As New Invoice With {.InvoiceNo = m(0)}
            i.Customer.ID = m(1)
            ' On the first run only, an invoice whose orders carry a journal number above 0 is
            ' saved as ManuallyClosed instead of open.
            If mFirstTime AndAlso m(2) > 0 Then i.SetState(InvoiceState.ManuallyClosed)
            i.Save()
        Next
        ' Later calls in the same process never close invoices, even if CheckFirstTime is not
        ' called again.
        mFirstTime = False
    End Sub

    Private Sub PrintRemindersForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim s As New Status("Oppdaterer fakturastatus...")
        ' CheckFirstTime must come before MakeInvoices, since MakeInvoices reads the flag it sets.
        CheckFirstTime()
        MakeInvoices()
        s.Unload()

        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mInvoices
        DataGridViewMaker.GenerateColumns("InvoiceNo,Customer.CustomerNo,Customer.Name,FirstOrder.DueDate,UnpaidAmount,LastReminder,LastReminderDate", DataGridViewRemap1)
        DataGridViewCommands1.Firmname = Setup.SharedName

        ' Første valg er fakturaskriveren i oppsettet.
        ComboBox1.Items.Add("Fakturaskriver")
        Try
            For Each p As String In Drawing.Printing.PrinterSettings.InstalledPrinters
                ComboBox1.Items.Add(p)
            Next
        Catch ex As Exception
            ComboBox1.Items.Add(My.Resources.LocalizedFormStrings.SetupForm_PrinterError)
        End Try
        ' Index 0 is the invoice-printer entry. Button1 passes Nothing as printer for it and the
        ' chosen text for any other entry.
        ComboBox1.SelectedIndex = 0

        DateTimePicker1.Value = Now.Date
        FillInvoices()
        ' The handler is attached after the first fill, so setting the date just above does not
        ' fill the list twice.
        AddHandler DateTimePicker1.ValueChanged, Sub() FillInvoices()
    End Sub

    Private Sub FillInvoices()
        Dim p As New PrintReminders With {.ReminderDate = DateTimePicker1.Value.Date}
        mInvoices.Clear()
        For Each i As Invoice In p.GetInvoices
            mInvoices.Add(i)
        Next
        ' Label3 shows the total unpaid amount of the listed invoices.
        Label3.Text = mInvoices.Sum(Function(i) i.UnpaidAmount).ToString("n")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mInvoices.Count = 0 Then
            MessageBox.Show("Ingen fakturaer skal purres", "Purring", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Dim p As New PrintReminders With {.ReminderDate = DateTimePicker1.Value.Date, .Printer = If(ComboBox1.SelectedIndex > 0, CStr(ComboBox1.SelectedItem), Nothing)}
        Try
            p.Print(mInvoices)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Utskrift feilet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' The list is refilled even when printing failed, so it shows what is still due for a
        ' reminder on that date.
        FillInvoices()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
