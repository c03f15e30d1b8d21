Imports PELLANOR

''' <summary>
''' Purring av forfalte fakturaer. Purrebrevene er radene i Reminders (1., 2. ... purring) og til
''' slutt inkassovarselet fra SetupReminders (om det er satt opp og ikke skal hoppes over). Første
''' purring går når forfallsdatoen er passert, neste når fristen i forrige brev er ute. Én side per
''' kunde og purring; fakturaene får purrenummer og purredato.
''' </summary>
Public Class PrintReminders

    Private Class [Step]
        Public Name As String
        Public Text As String
        Public Days As Integer
    End Class

    Private ReadOnly mSteps As New List(Of [Step])

    ''' <summary>
    ''' Datoen brevene skrives med; forfall og frister regnes mot den.
    ''' </summary>
    Public Property ReminderDate As Date = Now.Date

    ''' <summary>
    ''' Skriveren brevene går til; tom gir fakturaskriveren i oppsettet.
    ''' </summary>
    Public Property Printer As String

    Public Sub New()
        For Each r As Reminder In New SmartList(Of Reminder)(True)
            mSteps.Add(New [Step] With {.Name = r.Name, .Text = r.Text, .Days = r.Days})
        Next
        Dim sr As New SetupReminders
        If Not sr.SkipCollectionNotice AndAlso sr.NoticeName <> String.Empty Then
            mSteps.Add(New [Step] With {.Name = sr.NoticeName, .Text = sr.NoticeText, .Days = sr.NoticeDays})
        End If
        ' Uten oppsett sendes én purring uten egen tekst og uten ny frist.
        If mSteps.Count = 0 Then mSteps.Add(New [Step] With {.Name = "Purring", .Text = String.Empty})
    End Sub

    ''' <summary>
    ''' Åpne fakturaer med noe utestående, hos kunder som ikke er unntatt purring, som skal ha
    ''' neste purrebrev nå.
    ''' </summary>
    Public Function GetInvoices() As SmartList(Of Invoice)
        Dim due As New SmartList(Of Invoice)
        For Each i As Invoice In New SmartList(Of Invoice)("isnull(State,0)<2 and CustomerID not in (select CustomerID from Customers where ExcludeReminders=1) order by InvoiceNo")
            If i.UnpaidAmount > 0 AndAlso NextReminder(i) > 0 Then due.Add(i)
        Next
        Return due
    End Function

    ''' <summary>
    ''' Nummeret på purringen fakturaen skal ha nå (1 = første), eller 0 når den ikke skal purres.
    ''' </summary>
    Public Function NextReminder(ByVal Invoice As Invoice) As Integer
        Dim n = Invoice.LastReminder + 1
        If n > mSteps.Count Then Return 0
        Dim deadline = If(Invoice.LastReminder = 0 OrElse Not Invoice.LastReminderDate.HasValue,
                          Invoice.FirstOrder.DueDate,
                          Invoice.LastReminderDate.Value.Date.AddDays(mSteps(Invoice.LastReminder - 1).Days))
        Return If(deadline < ReminderDate, n, 0)
    End Function

    Private Class Letter
        Public Customer As Customer
        Public Level As Integer
        Public Invoices As List(Of Invoice)
    End Class

    ''' <summary>
    ''' Feilene fra siste sending på e-post, én per brev som ikke gikk.
    ''' </summary>
    Public ReadOnly Property Errors As New List(Of String)

    ''' <summary>
    ''' Skriver purrebrev for fakturaene som skal purres og setter purrenummer og -dato på dem.
    ''' </summary>
    Public Sub Print(ByVal Invoices As IEnumerable(Of Invoice))
        Dim letters = GetLetters(Invoices)
        If letters.Count = 0 Then Return
        Dim s As New Setup
        Using doc As New PrintLines("Purring")
            doc.Columns = {0, 0.15, 0.32, -0.62, -0.8, -1}
            For Each letter In letters
                If letter IsNot letters(0) Then doc.NewPage()
                AddLetter(doc, letter, s)
            Next
            doc.Print(If(String.IsNullOrEmpty(Printer), s.InvoicePrinter, Printer))
        End Using
        MarkSent(letters)
    End Sub

    ''' <summary>
    ''' Sender purrebrevene på e-post til kundene som har e-post for purring (Customer.ReminderEmail,
    ''' med sporing når kunden vil ha det) og setter purrenummer og -dato på fakturaene i brevene som
    ''' gikk. Gir antallet brev som ble sendt; feilene står i Errors.
    ''' </summary>
    Public Function Email(ByVal Invoices As IEnumerable(Of Invoice)) As Integer
        Errors.Clear()
        Dim s As New Setup
        Dim sent As New List(Of Letter)
        For Each letter In GetLetters(Invoices).Where(Function(l) l.Customer.ReminderEmail <> String.Empty)
            Using doc As New PrintLines("Purring")
                doc.Columns = {0, 0.15, 0.32, -0.62, -0.8, -1}
                AddLetter(doc, letter, s)
                Dim result = PELLANOR.Email.SendEmail(letter.Customer.ReminderEmailTracking, s.LicenceNo, s.DefaultEmail, s.Name, letter.Customer.ReminderEmail, String.Empty, String.Empty, mSteps(letter.Level - 1).Name & " fra " & s.Name, doc.ToText)
                If String.IsNullOrWhiteSpace(result) Then sent.Add(letter) Else Errors.Add(letter.Customer.Name & ": " & result)
            End Using
        Next
        MarkSent(sent)
        Return sent.Count
    End Function

    ''' <summary>
    ''' Ett brev per kunde og purring.
    ''' </summary>
    Private Function GetLetters(ByVal Invoices As IEnumerable(Of Invoice)) As List(Of Letter)
        Return Invoices.Select(Function(i) New With {.Invoice = i, .Level = NextReminder(i)}).
            Where(Function(x) x.Level > 0).
            GroupBy(Function(x) New With {Key .CustomerID = x.Invoice.Customer.ID, Key x.Level}).
            Select(Function(g) New Letter With {.Customer = g.First.Invoice.Customer, .Level = g.Key.Level, .Invoices = g.Select(Function(x) x.Invoice).ToList}).ToList
    End Function

    Private Sub AddLetter(ByVal doc As PrintLines, ByVal letter As Letter, ByVal s As Setup)
        Dim st = mSteps(letter.Level - 1)
        Dim c = letter.Customer
        doc.AddCompany(s)
        doc.AddText(c.Name & vbCrLf & c.MailingAddress & If(c.MailingAddress2 <> String.Empty, vbCrLf & c.MailingAddress2, String.Empty) & vbCrLf & c.MailingZip & " " & c.MailingCity)
        doc.AddText(String.Empty)
        doc.AddText("Kundenr " & c.CustomerNo & "   Dato " & ReminderDate.ToShortDateString)
        doc.AddText(st.Name, True, 1.4)
        If st.Text <> String.Empty Then doc.AddText(st.Text)
        doc.AddText(String.Empty)
        doc.AddBoldRow("Fakturanr", "Fakturadato", "Forfall", "Beløp", "Betalt", "Utestående")
        For Each i In letter.Invoices
            doc.AddRow(CStr(i.InvoiceNo), If(i.FirstOrder.InvoiceDate.HasValue, i.FirstOrder.InvoiceDate.Value.ToShortDateString, String.Empty),
                       i.FirstOrder.DueDate.ToShortDateString, i.OrdersAmount.ToString("n2"), i.PaidAmount.ToString("n2"), i.UnpaidAmount.ToString("n2"))
        Next
        doc.AddRule()
        doc.AddBoldRow("Til betaling", Nothing, Nothing, Nothing, Nothing, letter.Invoices.Sum(Function(i) i.UnpaidAmount).ToString("n2"))
        doc.AddText(String.Empty)
        doc.AddText(If(st.Days > 0, "Betalingsfrist " & ReminderDate.AddDays(st.Days).ToShortDateString, "Beløpet betales omgående."))
        If s.BankAccount <> String.Empty Then doc.AddText("Kontonr " & s.BankAccount)
    End Sub

    Private Sub MarkSent(ByVal letters As IEnumerable(Of Letter))
        For Each letter In letters
            For Each i In letter.Invoices
                i.LastReminder = letter.Level
                i.LastReminderDate = ReminderDate
                i.AcceptChanges()
            Next
        Next
    End Sub
End Class
