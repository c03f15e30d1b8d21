' Shows the order lines sold by one employee within a chosen invoice-date range, in a grid that
' DataGridViewCommands1 labels with the firm name and a document title. The user picks an employee
' through a dialog, sets the range by hand or with the preset buttons, chooses a line-type filter
' in ComboBox1, and then presses Button2. RefreshOrderLines reads the pickers, the combo index and
' mEmployee.ID, refills the shared mOrderLines list bound to the grid, and retitles the document.
' Nothing is fetched until Button2 is pressed.
Imports PELLANOR
Imports GARSATOR
Public Class EmployeeStatisticsForm
    Dim mSetup As New PCKBO.Setup
    Dim mEmployee As New PCKBO.Employee
    ''' <summary>
    ''' Bound to the grid once at load; RefreshOrderLines refills this same list, so the grid shows
    ''' each new result without being rebound.
    ''' </summary>
    Dim mOrderLines As New SmartList(Of PCKBO.OrderLine)

    Private Sub EmployeeStatistics_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataGridViewCommands1.Firmname = mSetup.Name
        DataGridViewCommands1.DocumentName = "Selger statistikk"

        TextBox1.DataBindings.Add("Text", mEmployee, "Name")
        ' Selects the first filter, which returns line types 0 and 3, so a refresh before the user
        ' changes the combo still has a filter.
        ComboBox1.SelectedIndex = 0


        ' This is set before DataSource is assigned; otherwise the grid would create a column for
        ' every property as soon as it is bound, in addition to the listed ones.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mOrderLines
        ' The column list is a comma-separated string of property paths, so Order.InvoiceNo
        ' reaches through each line's order.
        DataGridViewMaker.GenerateColumns("Order.InvoiceNo,Order.InvoiceDate,ArticleNo,Description,Count,Price,Discount,Amount", DataGridView1)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' (DayOfWeek + 6) Mod 7 counts the days since Monday: Sunday 0 gives 6, Monday gives 0,
        ' and Wednesday gives 2. The extra -7 moves back to the previous week, so on a Wednesday
        ' this yields the Monday nine days earlier.
        Dim firstDayCurrentWeek = DateTime.Today.AddDays(-((CInt(DateTime.Today.DayOfWeek) + 6) Mod 7) - 7)
        Dim lastDayCurrentWeek = firstDayCurrentWeek.AddDays(7)

        Dim fromDate As Date = firstDayCurrentWeek
        ' Subtracting one minute from the following Monday ends the range on Sunday at 23:59.
        Dim tillDate As Date = lastDayCurrentWeek.AddMinutes(-1)

        DateTimePicker1.Value = fromDate
        DateTimePicker2.Value = tillDate
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' 1 - Day steps back to the 1st of the month, for example Day 15 gives AddDays(-14).
        Dim firstDayCurrentMonth = DateTime.Today.AddDays(1 - DateTime.Today.Day)
        Dim firstDayPreviousMonth = firstDayCurrentMonth.AddMonths(-1)
        ' This is the 1st of the current month; the minute taken off below makes the range end at
        ' 23:59 on the last day of the previous month, whatever its length.
        Dim lastDayPreviousMonth = firstDayPreviousMonth.AddMonths(1)

        Dim fromDate As Date = firstDayPreviousMonth
        Dim tillDate As Date = lastDayPreviousMonth.AddMinutes(-1)

        DateTimePicker1.Value = fromDate
        DateTimePicker2.Value = tillDate
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' 1 - DayOfYear steps back to 1 January of this year.
        Dim firstDayCurrentYear = DateTime.Today.AddDays(1 - DateTime.Today.DayOfYear)
        Dim firstDayPreviousYear = firstDayCurrentYear.AddYears(-1)
        Dim lastDayPreviousYear = firstDayPreviousYear.AddYears(1)

        Dim fromDate As Date = firstDayPreviousYear
        Dim tillDate As Date = lastDayPreviousYear.AddMinutes(-1)

        DateTimePicker1.Value = fromDate
        DateTimePicker2.Value = tillDate
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' The same Monday calculation as in Button4_Click, without the -7, gives this week from
        ' Monday to Sunday 23:59.
        Dim firstDayCurrentWeek = DateTime.Today.AddDays(-((CInt(DateTime.Today.DayOfWeek) + 6) Mod 7))
        Dim lastDayCurrentWeek = firstDayCurrentWeek.AddDays(7)

        Dim fromDate As Date = firstDayCurrentWeek
        Dim tillDate As Date = lastDayCurrentWeek.AddMinutes(-1)

        DateTimePicker1.Value = fromDate
        DateTimePicker2.Value = tillDate
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim firstDayCurrentMonth = DateTime.Today.AddDays(1 - DateTime.Today.Day)
        Dim firstDayNextMonth = firstDayCurrentMonth.AddMonths(1)
        Dim lastDayCurrentMonth = firstDayNextMonth.AddMinutes(-1)

        Dim fromDate As Date = firstDayCurrentMonth
        Dim tillDate As Date = lastDayCurrentMonth

        DateTimePicker1.Value = fromDate
        DateTimePicker2.Value = tillDate
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim firstDayCurrentYear = DateTime.Today.AddDays(1 - DateTime.Today.DayOfYear)
        Dim firstDayNextYear = firstDayCurrentYear.AddYears(1)
        Dim lastDayCurrentYear = firstDayNextYear.AddMinutes(-1)

        Dim fromDate As Date = firstDayCurrentYear
        Dim tillDate As Date = lastDayCurrentYear

        DateTimePicker1.Value = fromDate
        DateTimePicker2.Value = tillDate
    End Sub

    Public Sub RefreshOrderLines()
        ' Any index other than 0, 1 or 2 fills nothing, but the title below is still rewritten.
        Select Case ComboBox1.SelectedIndex
            Case 0
                ' The dates are formatted with invariant culture, so the filter text does not
                ' depend on the machine's regional settings. Both bounds are inclusive.
                mOrderLines.Fill(String.Format("OrderID in " & _
                                           "(Select OrderID from orders where" & _
                                           " InvoiceDate>='{0}' and InvoiceDate<='{1}') " & _
                                           "and EmployeeID={2} and (Linetype=0 or LineType=3)", DateTimePicker1.Value.ToString(Globalization.DateTimeFormatInfo.InvariantInfo), DateTimePicker2.Value.ToString(Globalization.DateTimeFormatInfo.InvariantInfo), mEmployee.ID))
            Case 1
                mOrderLines.Fill(String.Format("OrderID in " & _
                                  "(Select OrderID from orders where" & _
                                  " InvoiceDate>='{0}' and InvoiceDate<='{1}') " & _
                                  "and EmployeeID={2} and (Linetype=0 or LineType=1)", DateTimePicker1.Value.ToString(Globalization.DateTimeFormatInfo.InvariantInfo), DateTimePicker2.Value.ToString(Globalization.DateTimeFormatInfo.InvariantInfo), mEmployee.ID))
            Case 2
                mOrderLines.Fill(String.Format("OrderID in " & _
                                          "(Select OrderID from orders where" & _
                                          " InvoiceDate>='{0}' and InvoiceDate<='{1}') " & _
                                          "and EmployeeID={2}", DateTimePicker1.Value.ToString(Globalization.DateTimeFormatInfo.InvariantInfo), DateTimePicker2.Value.ToString(Globalization.DateTimeFormatInfo.InvariantInfo), mEmployee.ID))
                ' With no line-type filter, both the main items and their component items are
                ' returned, so the warning explains that summing them counts component goods
                ' twice.
                MessageBox.Show("NB! Du har valgt å vise alle varer. Dersom du summerer beløpene vil komponentvarer dobles i verdi siden både hovedvarer og undervarer er med. Kjør kun en av dem dersom du skal bruke summen til noe.  ")
        End Select
        DataGridViewCommands1.DocumentName = "Selger statistikk for " & mEmployee.Name & " " & DateTimePicker1.Value.ToString("dd.MM.yy HH:mm") & " til " & DateTimePicker2.Value.ToString("dd.MM.yy HH:mm")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Using find As New SelectEmployee
            If find.ShowDialog(Me) = DialogResult.OK AndAlso find.Employee IsNot Nothing Then
                ' Only the ID is copied, and a cancelled dialog leaves the current employee
                ' unchanged. The grid keeps its old rows until the next refresh.
                mEmployee.ID = find.Employee.ID
            End If
        End Using
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        RefreshOrderLines()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Close()
    End Sub
End Class
