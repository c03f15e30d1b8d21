' Regenerates output for journals that have already been posted, for three journal kinds: cash,
' invoice and web. A journal is picked either by number or, when the number box is empty, by a
' date range. Each run button creates the matching journal object and calls CalculateVouchers
' while a Status window shows progress through the StatusChanged event. It then runs the print,
' email and electronic export steps whose check boxes are ticked, always in a fixed order. F12 in
' a number box, or the matching browse button, calls SelectJournalNo, which lists the existing
' journals of that kind from the database and writes the chosen number back into the box.
Imports PCKBO
Imports PELLANOR
Imports GARSATOR
Imports System.Data.SqlClient
Imports System.ComponentModel

Public Class CopyJournalForm

    ''' <summary>
    ''' One row in the journal picker: a journal number plus the lowest and highest number and date
    ''' found in it. For cash journals the numbers are cash specification numbers, and for web
    ''' journals they are shipment ids, not invoice numbers. The comma list in the attribute names
    ''' the same five properties that carry PCK attributes below.
    ''' </summary>
    <PCKClass("JournalNo,LowestInvoiceNo,HighestInvoiceNo,LowestInvoiceDate,HighestInvoiceDate")>
    Class AccountingJournal

        Public Sub New(newJournalNo As Integer, newLowestInvoiceNo As Integer, newHighestInvoiceNo As Integer, newLowestInvoiceDate As Date, newHighestInvoiceDate As Date)

            JournalNo = newJournalNo
            LowestInvoiceNo = newLowestInvoiceNo
            HighestInvoiceNo = newHighestInvoiceNo
            LowestInvoiceDate = newLowestInvoiceDate
            HighestInvoiceDate = newHighestInvoiceDate

        End Sub

        <PCK(PropertyType.Integer, "", 50, "Journalnr")>
        Public Property JournalNo As Integer
        <PCK(PropertyType.Integer, "", 50, "Laveste Nr")>
        Public Property LowestInvoiceNo As Integer
        <PCK(PropertyType.Integer, "", 50, "Høyeste Nr")>
        Public Property HighestInvoiceNo As Integer
        <PCK(PropertyType.Integer, "d", 50, "Laveste Dato")>
        Public Property LowestInvoiceDate As Date
        <PCK(PropertyType.Integer, "d", 50, "Høyeste Dato")>
        Public Property HighestInvoiceDate As Date
    End Class


    ''' <summary>
    ''' Cash journal run. A non-empty TextBox1 selects a single journal, while an empty box makes
    ''' CalculateVouchers cover the range from DateTimePicker1 to DateTimePicker2. CheckBox1 is
    ''' passed through as the last argument in both modes.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim PrintCashJournal As New PrintCashJournal
        Dim MandatoryJournalNo As Integer
        Dim Status As Status

        If Not TextBox1.Text = String.Empty Then
            ' TryParse leaves MandatoryJournalNo at 0 when parsing fails. So "12a", "0" and "-3"
            ' all reach the message below and exit before any calculation or output.
            Integer.TryParse(TextBox1.Text, MandatoryJournalNo)
            If MandatoryJournalNo > 0 Then
                Status = New Status("Venter på status...")
                ' The handler is attached before calculating so progress is shown. Finally closes
                ' the Status window even on failure, and the rethrow means none of the output
                ' steps below run after an error.
                AddHandler PrintCashJournal.StatusChanged, AddressOf Status.DisplayText
                Try
                    PrintCashJournal.CalculateVouchers(MandatoryJournalNo, CheckBox1.Checked)
                Catch ex As Exception
                    Throw
                Finally
                    Status.Unload()
                End Try
            Else
                MsgBox("Journalnr må være et tall")
                Exit Sub
            End If
        Else
            Status = New Status("Venter på status...")
            AddHandler PrintCashJournal.StatusChanged, AddressOf Status.DisplayText
            Try
                PrintCashJournal.CalculateVouchers(DateTimePicker1.Value, DateTimePicker2.Value, CheckBox1.Checked)
            Catch ex As Exception
                Throw
            Finally
                Status.Unload()
            End Try
        End If

        ' Output steps need the vouchers calculated above and run in this order: A4 print with
        ' True, A4 print with False, email, then electronic vouchers. Several of them can run in
        ' one click.
        If CheckBox3.Checked = True Then
            PrintCashJournal.PrintVouchersA4(String.Empty, True)
        End If
        If CheckBox13.Checked = True Then
            PrintCashJournal.PrintVouchersA4(String.Empty, False)
        End If
        If EmailCashJournal.Checked = True Then
            PrintCashJournal.Email()
        End If
        If CheckBox4.Checked = True Then
            ' A True result means there is a message for the user. The dialog with a link is used
            ' only when HelpUrl is not blank, so a message without a URL gets a plain box.
            If PrintCashJournal.GenerateElectronicVouchers Then
                If String.IsNullOrWhiteSpace(PrintCashJournal.HelpUrl) Then
                    MessageBox.Show(PrintCashJournal.Message, String.Empty, MessageBoxButtons.OK, PrintCashJournal.MessageIcon)
                Else
                    GARSATOR.MessageBoxWithLink.ShowBox(PrintCashJournal.Message, "Kassejournal feilet", PrintCashJournal.HelpUrl, PrintCashJournal.MessageIcon)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Invoice journal run, built like the cash run but using TextBox2 and CheckBox2. The date
    ''' range runs from DateTimePicker4 to DateTimePicker3. Each print option prints the invoice
    ''' specification before the vouchers, and electronic reminders and factoring are added at the
    ''' end.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim PrintInvoiceJournal As New PrintInvoiceJournal
        Dim MandatoryJournalNo As Integer
        Dim Status As Status

        If Not TextBox2.Text = String.Empty Then
            Integer.TryParse(TextBox2.Text, MandatoryJournalNo)
            If MandatoryJournalNo > 0 Then
                Status = New Status("Venter på status...")
                AddHandler PrintInvoiceJournal.StatusChanged, AddressOf Status.DisplayText
                Try
                    PrintInvoiceJournal.CalculateVouchers(MandatoryJournalNo, CheckBox2.Checked)
                Catch ex As Exception
                    Throw
                Finally
                    Status.Unload()
                End Try
            Else
                MsgBox("Journalnr må være et tall")
                Exit Sub
            End If
        Else
            Status = New Status("Venter på status...")
            AddHandler PrintInvoiceJournal.StatusChanged, AddressOf Status.DisplayText
            Try
                PrintInvoiceJournal.CalculateVouchers(DateTimePicker4.Value, DateTimePicker3.Value, CheckBox2.Checked)
            Catch ex As Exception
                Throw
            Finally
                Status.Unload()
            End Try
        End If

        If CheckBox6.Checked = True Then
            PrintInvoiceJournal.PrintInvoiceSpecification(String.Empty, True)
            PrintInvoiceJournal.PrintVouchersA4(String.Empty, True)
        End If
        If CheckBox12.Checked = True Then
            PrintInvoiceJournal.PrintInvoiceSpecification(String.Empty, False)
            PrintInvoiceJournal.PrintVouchersA4(String.Empty, False)
        End If
        If EmailInvoiceJournal.Checked = True Then
            PrintInvoiceJournal.Email()
        End If
        If CheckBox5.Checked = True Then
            If PrintInvoiceJournal.GenerateElectronicVouchers Then
                If String.IsNullOrWhiteSpace(PrintInvoiceJournal.HelpUrl) Then
                    MessageBox.Show(PrintInvoiceJournal.Message, String.Empty, MessageBoxButtons.OK, PrintInvoiceJournal.MessageIcon)
                Else
                    GARSATOR.MessageBoxWithLink.ShowBox(PrintInvoiceJournal.Message, "Fakturajournal feilet", PrintInvoiceJournal.HelpUrl, PrintInvoiceJournal.MessageIcon)
                End If
            End If
        End If
        If CheckBox7.Checked = True Then
            ' MakeInvoices on the reminders form runs before the electronic reminders are
            ' generated. The reminder and factoring results are shown in a plain box, with no help
            ' link.
            PrintRemindersForm.MakeInvoices()
            If PrintInvoiceJournal.GenerateElectronicReminders Then
                MessageBox.Show(PrintInvoiceJournal.Message, String.Empty, MessageBoxButtons.OK, PrintInvoiceJournal.MessageIcon)
            End If
        End If
        If CheckBox8.Checked = True Then
            If PrintInvoiceJournal.GenerateElectronicFactoring Then
                MessageBox.Show(PrintInvoiceJournal.Message, String.Empty, MessageBoxButtons.OK, PrintInvoiceJournal.MessageIcon)
            End If
        End If

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' When the configured journal type requires each invoice to be specified, CheckBox1 is forced
    ''' off and CheckBox2 and CheckBox11 forced on, all locked. This fixes the last
    ''' CalculateVouchers argument for all three journal kinds.
    ''' </summary>
    Private Sub CopyJournalForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Setup As New PCKBO.Setup
        'Sjekke om ditt journalfører fordrer at hver faktura journalføres
        If PCKBO.ElectronicVouchers.MustSpecifyEachInvoice(Setup.AccountingJournalType) Then
            CheckBox1.Checked = False
            CheckBox1.Enabled = False
            CheckBox2.Checked = True
            CheckBox2.Enabled = False
            CheckBox11.Checked = True
            CheckBox11.Enabled = False
        End If
        ' The light version hides the second and third group boxes. It moves the close and helper
        ' buttons to 12 pixels under GroupBox1 so no empty gap is left.
        If Setup.SharedLightVersion Then
            GroupBox2.Visible = False
            GroupBox3.Visible = False
            Button3.Top = GroupBox1.Bottom + 12
            HelperButton1.Top = GroupBox1.Bottom + 12

        End If
    End Sub

    ''' <summary>
    ''' Web journal run, using TextBox3 and CheckBox11, with the range from DateTimePicker6 to
    ''' DateTimePicker5. It has the same print, email and electronic voucher steps as the invoice
    ''' run, but no reminders or factoring.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim PrintWebJournal As New PrintWebJournal
        Dim MandatoryJournalNo As Integer
        Dim Status As Status

        If Not TextBox3.Text = String.Empty Then
            Integer.TryParse(TextBox3.Text, MandatoryJournalNo)
            If MandatoryJournalNo > 0 Then
                Status = New Status("Venter på status...")
                AddHandler PrintWebJournal.StatusChanged, AddressOf Status.DisplayText
                Try
                    PrintWebJournal.CalculateVouchers(MandatoryJournalNo, CheckBox11.Checked)
                Catch ex As Exception
                    Throw
                Finally
                    Status.Unload()
                End Try
            Else
                MsgBox("Journalnr må være et tall")
                Exit Sub
            End If
        Else
            Status = New Status("Venter på status...")
            AddHandler PrintWebJournal.StatusChanged, AddressOf Status.DisplayText
            Try
                PrintWebJournal.CalculateVouchers(DateTimePicker6.Value, DateTimePicker5.Value, CheckBox11.Checked)
            Catch ex As Exception
                Throw
            Finally
                Status.Unload()
            End Try
        End If

        If CheckBox10.Checked = True Then
            PrintWebJournal.PrintInvoiceSpecification(String.Empty, True)
            PrintWebJournal.PrintVouchersA4(String.Empty, True)
        End If
        If CheckBox14.Checked = True Then
            PrintWebJournal.PrintInvoiceSpecification(String.Empty, False)
            PrintWebJournal.PrintVouchersA4(String.Empty, False)
        End If
        If EmailWebJournal.Checked = True Then
            PrintWebJournal.Email()
        End If
        If CheckBox9.Checked = True Then
            If PrintWebJournal.GenerateElectronicVouchers Then
                If String.IsNullOrWhiteSpace(PrintWebJournal.HelpUrl) Then
                    MessageBox.Show(PrintWebJournal.Message, String.Empty, MessageBoxButtons.OK, PrintWebJournal.MessageIcon)
                Else
                    GARSATOR.MessageBoxWithLink.ShowBox(PrintWebJournal.Message, "Webjournal feilet", PrintWebJournal.HelpUrl, PrintWebJournal.MessageIcon)
                End If

            End If
        End If


    End Sub

    ''' <summary>
    ''' F12 in each number box opens the journal picker for that box's journal kind, the same as the
    ''' browse buttons.
    ''' </summary>
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.F12 Then
            SelectJournalNo(PCKBO.Vouchers.JournalType.Cash)
        End If
    End Sub
    Private Sub TextBox2_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.F12 Then
            SelectJournalNo(PCKBO.Vouchers.JournalType.Invoice)
        End If
    End Sub
    Private Sub TextBox3_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.F12 Then
            SelectJournalNo(PCKBO.Vouchers.JournalType.Web)
        End If
    End Sub
    ''' <summary>
    ''' Builds the picker list from one grouped query per journal kind. Each result row is one
    ''' journal number with the min and max of its date column and its number column. The dialog
    ''' result is written into the number box that belongs to the JournalType passed in.
    ''' </summary>
    Sub SelectJournalNo(ByVal JournalType As Integer)
        Dim AccountingJournalList As New SmartList(Of AccountingJournal)
        Using SqlConnection As New SqlConnection(Database.CurrentDatabase)
            SqlConnection.Open()
            Dim Command = SqlConnection.CreateCommand
            Select Case JournalType
                Case PCKBO.Vouchers.JournalType.Cash
                    ' Only rows already assigned to a journal (number above 0) are grouped. The
                    ' posting date gives the date range and the cash specification number gives
                    ' the number range.
                    Command.CommandText = "select accountingjournalno, min(PostingDate), max(PostingDate), min(cashspecificationno), max(cashspecificationno) from daystakings where accountingjournalno>0 group by accountingjournalno"
                Case PCKBO.Vouchers.JournalType.Invoice
                    ' Only orders with ordertype 2 and a positive invoice number count, so orders
                    ' without an invoice number do not widen a journal's range.
                    Command.CommandText = "select accountingjournalno, min(invoicedate), max(invoicedate), min(invoiceno), max(invoiceno) from orders where ordertype=2 and invoiceno>0 and accountingjournalno>0 group by accountingjournalno"
                Case PCKBO.Vouchers.JournalType.Web
                    ' Web journals group shipments by their journal number, using the shipment
                    ' time and shipment id as the date and number ranges.
                    Command.CommandText = "select journalno, min(shipmentdatetime), max(shipmentdatetime), min(OrderShipmentId), max(OrderShipmentId) from OrderShipments where journalno>0 group by journalno"
            End Select

            Dim Reader As SqlDataReader
            Reader = Command.ExecuteReader
            If Reader.HasRows Then
                Do While Reader.Read
                    ' Column order differs from constructor order: column 0 is the journal number,
                    ' 1 and 2 are the dates and 3 and 4 are the numbers. A row of journal 15 with
                    ' numbers 100 to 140 becomes JournalNo 15, LowestInvoiceNo 100 and
                    ' HighestInvoiceNo 140.
                    AccountingJournalList.Add(New AccountingJournal(newJournalNo:=Reader.GetInt32(0),
                                                                  newLowestInvoiceNo:=Reader.GetInt32(3),
                                                                  newHighestInvoiceNo:=Reader.GetInt32(4),
                                                                  newLowestInvoiceDate:=Reader.GetDateTime(1),
                                                                  newHighestInvoiceDate:=Reader.GetDateTime(2)))
                Loop
            End If
            Reader.Close()
            SqlConnection.Close()
        End Using

        Using SearchJournal As New SmartSearch(Of AccountingJournal)
            ' Sorting by JournalNo in descending order puts the highest, usually newest, journal
            ' number first.
            SearchJournal.SortProperty = "JournalNo"
            SearchJournal.SortDirection = ListSortDirection.Descending
            SearchJournal.ItemList = AccountingJournalList

            ' Cancelling the dialog leaves the number box unchanged. On OK the Integer journal
            ' number is converted to text for the box.
            If SearchJournal.ShowDialog = DialogResult.OK Then
                Select Case JournalType
                    Case PCKBO.Vouchers.JournalType.Cash
                        TextBox1.Text = SearchJournal.SelectedItem.JournalNo
                    Case PCKBO.Vouchers.JournalType.Invoice
                        TextBox2.Text = SearchJournal.SelectedItem.JournalNo
                    Case PCKBO.Vouchers.JournalType.Web
                        TextBox3.Text = SearchJournal.SelectedItem.JournalNo
                End Select
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Buttons 5, 6 and 7 open the picker for cash, invoice and web journals, matching F12 in
    ''' TextBox1, TextBox2 and TextBox3.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        SelectJournalNo(PCKBO.Vouchers.JournalType.Cash)
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        SelectJournalNo(PCKBO.Vouchers.JournalType.Invoice)
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        SelectJournalNo(PCKBO.Vouchers.JournalType.Web)
    End Sub
End Class
