Imports PELLANOR
Imports PCKBO

''' <summary>
''' Statistikken (StatisticsForm og skjemaene satt opp fra den) på salg gjort i en ny database.
''' </summary>
Public Class StatisticsTests

    ''' <summary>
    ''' Kari and Ola, set by NewDatabaseWithSales and read by the tests that follow it. They are
    ''' shared across tests, so they only stay consistent because the assembly runs its tests one
    ''' after another.
    ''' </summary>
    Private Shared mSeller, mOther As Employee

    ''' <summary>
    ''' To varegrupper med én vare hver (100 kr), og tre salg i dag: 2 stk av vare 100 solgt av
    ''' Kari, 1 stk av vare 200 solgt av Ola, 1 stk av vare 100 solgt av Ola med 20 kr i tips.
    ''' </summary>
    Private Shared Sub NewDatabaseWithSales()
        ' Every test starts from a fresh database, so the counts asserted later only include the
        ' sales made here and in the test itself.
        NewDatabase()
        ' The posting group points at this VAT rate, and each article gets that posting group, so
        ' all lines share one rate.
        Dim v As New Vat With {.Name = "Mva 25", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        mSeller = New Employee With {.Name = "Kari"}
        mSeller.Save()
        mOther = New Employee With {.Name = "Ola"}
        mOther.Save()
        ' Each article gets its own main group, named after the article number. That is why
        ' grouping by article group gives exactly the keys "Gruppe 100" and "Gruppe 200".
        For Each ArtNo In {"100", "200"}
            Dim mg As New MainGroup With {.Name = "Gruppe " & ArtNo}
            mg.Save()
            ' Both articles have the same net price, so any amount difference between the groups
            ' comes only from the quantities sold. StockControl lets the stock statistics show a
            ' balance for them.
            Dim a As New Article With {.ArticleNo = ArtNo, .Name = "Vare " & ArtNo, .NetPrice = 100, .StockControl = True}
            a.PostingGroup.ID = pg.ID
            a.MainGroup.ID = mg.ID
            a.Save()
        Next
        ' Kari sells 2 units of article 100 and Ola sells 1 unit of each article. Per employee
        ' that is 2 units each. Per group it is 3 units for Gruppe 100 and 1 for Gruppe 200, and 4
        ' units in total.
        Sell("100", 2, mSeller, 0)
        Sell("200", 1, mOther, 0)
        Sell("100", 1, mOther, 20)
    End Sub

    ''' <summary>
    ''' Saves one cash invoice with a single order line. Customer and project are only set when
    ''' their IDs are above zero, and the serial number only when one is given.
    ''' </summary>
    Private Shared Function Sell(ByVal ArticleNo As String, ByVal Count As Decimal, ByVal Seller As Employee, ByVal Tip As Decimal, Optional ByVal CustomerID As Integer = 0, Optional ByVal ProjectID As Integer = 0, Optional ByVal SerialNo As String = Nothing) As Order
        Dim o As New Order
        o.SetOrderType(OrderType.Invoice)
        o.Employee.ID = Seller.ID
        If CustomerID > 0 Then o.Customer.ID = CustomerID
        If ProjectID > 0 Then o.Project.ID = ProjectID
        ' The seller's ID is passed to the line as well as to the order head, so line-based
        ' statistics per employee find it.
        o.AddOrderLine(ArticleNo, Count, Seller.ID)
        ' Only the first serial-number slot of the first line is filled. This works for the
        ' single-unit sales made with a serial number.
        If SerialNo IsNot Nothing Then o.OrderLines(0).SerialNumbers(0).SerialNumber = SerialNo
        o.InvoiceDate = Now
        ' The payment is 125 per unit plus the tip, passed both as part of the amount and as the
        ' tip. For example, 2 units with no tip pay 250, and 1 unit with a 20 tip pays 145.
        o.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.Cash, o, 125 * Count + Tip, String.Empty, 0, Tip, String.Empty))
        o.Save()
        Return o
    End Function

    ''' <summary>
    ''' To salg i dag til kunden Kari Kunde (mobil 912 34 567) på prosjektet Tak; gir linjenes beløp.
    ''' </summary>
    Private Shared Function SellToCustomerOnProject(ByRef Customer As Customer, ByRef Project As Project) As Decimal
        ' The ByRef parameters hand the saved customer and project back, so callers can filter
        ' forms on their IDs. The telephone number is stored with spaces.
        Customer = New Customer With {.Name = "Kari Kunde", .AutoNewNo = True, .Telephone = "912 34 567"}
        Customer.Save()
        Project = New Project With {.Name = "Tak", .AutoNewNo = True}
        Project.Save()
        ' Adds the amounts of the two lines: 1 unit of article 100 by Kari and 2 units of article
        ' 200 by Ola. Callers compare this sum with the summed Amount column of a form.
        Return Sell("100", 1, mSeller, 0, Customer.ID, Project.ID).OrderLines(0).Amount + Sell("200", 2, mOther, 0, Customer.ID, Project.ID).OrderLines(0).Amount
    End Function

    ''' <summary>Summen av kolonnen som viser egenskapen.</summary>
    Private Shared Function ColumnSum(ByVal Grid As DataGridView, ByVal PropertyName As String) As Decimal
        ' Picks the first column bound to the property, whatever its position. First throws if no
        ' column is bound to it.
        Dim col = Grid.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = PropertyName)
        ' Every grid row is summed. CDec of an empty cell gives 0 in Visual Basic, so a row
        ' without a value adds nothing.
        Return Grid.Rows.Cast(Of DataGridViewRow).Sum(Function(r) CDec(r.Cells(col.Index).Value))
    End Function

    ''' <summary>Skjemaene statistikken viser modalt (WhenShown tar ikke statistikkvinduet selv).</summary>
    Private Shared ReadOnly Modal As Func(Of Form, Boolean) = Function(x) x.Modal AndAlso Not TypeOf x Is GaldeRel.StatisticsForm

    ''' <summary>
    ''' Krysser av grupperingene og verdiene, setter perioden og kjører statistikken.
    ''' </summary>
    Private Shared Sub Run(ByVal f As GaldeRel.StatisticsForm, ByVal FromDate As Date, ByVal ToDate As Date, ByVal Groups As StatisticsGroupItems(), ByVal Values As StatisticsValueItems())
        ' Groups are checked before values. Both lists are marked on the form itself before the
        ' run button is clicked.
        For Each g In Groups
            f.SetItemChecked(g)
        Next
        For Each v In Values
            f.SetItemChecked(v)
        Next
        ' The two pickers are the period start and end. Button1 runs the statistics with whatever
        ' is checked and set at that moment.
        Find(Of DateTimePicker)(f, "DateTimePicker1").Value = FromDate
        Find(Of DateTimePicker)(f, "DateTimePicker2").Value = ToDate
        Find(Of Button)(f, "Button1").PerformClick()
    End Sub

    ''' <summary>
    ''' Radene med en verdi i første kolonne: gruppenavn og tallet i kolonnen.
    ''' </summary>
    Private Shared Function Rows(ByVal f As GaldeRel.StatisticsForm, ByVal Column As Integer) As Dictionary(Of String, Decimal)
        ' Keys are the formatted first-column values. Only the first row with a given key is kept,
        ' so in a pivot result a later row with the same label never overwrites it.
        Dim r As New Dictionary(Of String, Decimal)
        For Each row As DataGridViewRow In Find(Of DataGridView)(f, "DataGridView1").Rows
            ' If maps an empty cell to an empty string, so ToString is never called on Nothing.
            Dim key = If(row.Cells(0).Value, String.Empty).ToString
            ' Rows with an empty label, or a non-numeric or missing value in the chosen column,
            ' are skipped. A result with no matching rows therefore gives an empty dictionary
            ' rather than an error.
            If key <> String.Empty AndAlso Not r.ContainsKey(key) AndAlso row.Cells(Column).Value IsNot Nothing AndAlso IsNumeric(row.Cells(Column).Value) Then r(key) = CDec(row.Cells(Column).Value)
        Next
        Return r
    End Function

    <Fact>
    Public Sub StatisticsForm_groups_turnover_by_article_group()
        NewDatabaseWithSales()
        Using f As New GaldeRel.StatisticsForm
            f.Show()
            Pump()
            ' The period runs from midnight today to 23:59 today, so all three sales made with
            ' InvoiceDate = Now fall inside it. Column 1 holds the count and column 2 the amount,
            ' in the order the values were checked.
            Run(f, Today, Today.AddDays(1).AddMinutes(-1), {StatisticsGroupItems.ArticleGroup1}, {StatisticsValueItems.Count, StatisticsValueItems.Amount})
            Dim counts = Rows(f, 1)
            Dim amounts = Rows(f, 2)
            Assert.Equal(3D, counts("Gruppe 100"))
            Assert.Equal(1D, counts("Gruppe 200"))
            Assert.True(amounts("Gruppe 200") > 0)
            ' Both articles have the same price, so 3 units in Gruppe 100 must give three times
            ' the amount of the 1 unit in Gruppe 200.
            Assert.Equal(3 * amounts("Gruppe 200"), amounts("Gruppe 100"))
        End Using
    End Sub

    <Fact>
    Public Sub StatisticsForm_groups_turnover_by_employee()
        NewDatabaseWithSales()
        Using f As New GaldeRel.StatisticsForm
            f.Show()
            Pump()
            ' Grouping by seller gives 2 for Kari from her single line, and 2 for Ola from his two
            ' one-unit lines.
            Run(f, Today, Today.AddDays(1).AddMinutes(-1), {StatisticsGroupItems.Employee}, {StatisticsValueItems.Count})
            Dim counts = Rows(f, 1)
            Assert.Equal(2D, counts("Kari"))
            Assert.Equal(2D, counts("Ola"))
        End Using
    End Sub

    <Fact>
    Public Sub The_order_type_filter_keeps_the_sales_of_the_chosen_type()
        NewDatabaseWithSales()
        Using f As New GaldeRel.StatisticsForm
            f.Show()
            Pump()
            ' Som når et lagret oppsett lastes: filteret får typens id (1 = Kontant).
            f.StatisticsFilters.Cast(Of Object).Single(Function(x) x.Name = "Ordretype").From.ID = OrderType.Invoice
            Run(f, Today, Today.AddDays(1).AddMinutes(-1), {StatisticsGroupItems.Employee}, {StatisticsValueItems.Count})
            Dim counts = Rows(f, 1)
            Assert.Equal(2D, counts("Kari"))
            Assert.Equal(2D, counts("Ola"))
        End Using
    End Sub

    <Fact>
    Public Sub A_period_without_sales_gives_an_empty_result_not_an_error()
        ' The period two years ago to one year ago contains none of today's sales. Rows must come
        ' back empty, and the form must not fail.
        NewDatabaseWithSales()
        Using f As New GaldeRel.StatisticsForm
            f.Show()
            Pump()
            Run(f, Today.AddYears(-2), Today.AddYears(-1), {StatisticsGroupItems.ArticleGroup1}, {StatisticsValueItems.Amount})
            Assert.Empty(Rows(f, 1))
        End Using
    End Sub

    <Fact>
    Public Sub The_same_period_every_year_over_New_Year_keeps_todays_sales()
        NewDatabaseWithSales()
        Using f As New GaldeRel.StatisticsForm
            f.Show()
            Pump()
            ' En periode på nesten et år som går over nyttår: fra en uke siden til to uker før samme dag neste år.
            Find(Of CheckBox)(f, "CheckBox5").Checked = True
            ' The period runs from seven days ago to fourteen days before the same date next year.
            ' Today lies inside it, so all sales of the day are still counted.
            Run(f, Today.AddDays(-7), Today.AddYears(1).AddDays(-14), {StatisticsGroupItems.Employee}, {StatisticsValueItems.Count})
            Dim counts = Rows(f, 1)
            Assert.Equal(2D, counts("Kari"))
            Assert.Equal(2D, counts("Ola"))
            ' Det samme som pivot (to nivåer, én verdi).
            f.SetItemChecked(StatisticsGroupItems.ArticleGroup1)
            Find(Of CheckBox)(f, "CheckBox4").Checked = True
            Find(Of Button)(f, "Button1").PerformClick()
            ' Kari solgte 2 stk i Gruppe 100.
            Assert.Equal(2D, Rows(f, 1)("Kari"))
        End Using
    End Sub

    <Fact>
    Public Sub Unit_count_and_available_side_by_side_each_show_their_own_value()
        NewDatabaseWithSales()
        ' Article 100 is given two units per price unit before any statistics are run.
        Dim a = New SmartList(Of Article)("ArticleNo='100'").First
        a.PriceUnitAmount = 2
        a.Save()
        Dim available As Decimal
        Using f As New GaldeRel.StatisticsForm
            f.Show()
            Pump()
            ' The Available value is read first with nothing else beside it. The second run then
            ' proves that adding UnitCount next to it does not change it.
            Run(f, Today, Today.AddDays(1).AddMinutes(-1), {StatisticsGroupItems.ArticleNo}, {StatisticsValueItems.Available})
            available = Rows(f, 1)("100")
        End Using
        Using f As New GaldeRel.StatisticsForm
            f.Show()
            Pump()
            Run(f, Today, Today.AddDays(1).AddMinutes(-1), {StatisticsGroupItems.ArticleNo}, {StatisticsValueItems.UnitCount, StatisticsValueItems.Available})
            ' Vare 100 er solgt 3 stk à 2 enheter.
            Assert.Equal(6D, Rows(f, 1)("100"))
            Assert.Equal(available, Rows(f, 2)("100"))
        End Using
    End Sub

    <Fact>
    Public Sub The_number_filter_keeps_only_lines_with_two_or_more_until_Nullstill()
        NewDatabaseWithSales()
        Using f As New GaldeRel.StatisticsForm
            f.Show()
            Pump()
            ' The dialog handler is registered before Button18 opens the number filter dialog. The
            ' Modal predicate keeps it from acting on the statistics window itself.
            WhenShown(Of GaldeRel.StatisticsNumberFiltersForm)(Sub(n)
                                                                   ' Første linje er "Antall": større eller lik 2.
                                                                   Dim panel = Find(Of Panel)(n, "Panel1")
                                                                   panel.Controls.OfType(Of ComboBox).First.SelectedItem = CompareOperator.GreaterOrEqual
                                                                   Dim txt = panel.Controls.OfType(Of TextBox).First
                                                                   ' Focus moves into the text box and then to the OK
                                                                   ' button before the click, as it would when a user
                                                                   ' types the value and leaves the field.
                                                                   txt.Focus()
                                                                   txt.Text = "2"
                                                                   Find(Of Button)(n, "Button1").Focus()
                                                                   Find(Of Button)(n, "Button1").PerformClick()
                                                               End Sub, Modal)
            Find(Of Button)(f, "Button18").PerformClick()
            ' A red Button18 shows that a number filter is active.
            Assert.Equal(Drawing.Color.Red, Find(Of Button)(f, "Button18").ForeColor)
            Run(f, Today, Today.AddDays(1).AddMinutes(-1), {StatisticsGroupItems.Employee}, {StatisticsValueItems.Count})
            Dim counts = Rows(f, 1)
            ' The filter applies per line. Kari's one line of 2 passes, while both of Ola's
            ' one-unit lines fall below 2, so Ola disappears from the result.
            Assert.Equal(2D, counts("Kari"))
            Assert.False(counts.ContainsKey("Ola"))

            ' Tallfilter -> Nullstill -> OK: feltene står tomme, knappen er ikke lenger rød, og resultatet er ufiltrert.
            Dim shownOperator As Object = Nothing, shownValue As String = Nothing
            WhenShown(Of GaldeRel.StatisticsNumberFiltersForm)(Sub(n)
                                                                   Dim panel = Find(Of Panel)(n, "Panel1")
                                                                   ' Button2 resets the dialog. The operator and the
                                                                   ' text are read after the reset and before OK, so
                                                                   ' the asserts below see what the user would see.
                                                                   Find(Of Button)(n, "Button2").PerformClick()
                                                                   shownOperator = panel.Controls.OfType(Of ComboBox).First.SelectedItem
                                                                   shownValue = panel.Controls.OfType(Of TextBox).First.Text
                                                                   Find(Of Button)(n, "Button1").Focus()
                                                                   Find(Of Button)(n, "Button1").PerformClick()
                                                               End Sub, Modal)
            Find(Of Button)(f, "Button18").PerformClick()
            Assert.Equal(CompareOperator.Equal, shownOperator)
            Assert.Equal("", shownValue)
            Assert.NotEqual(Drawing.Color.Red, Find(Of Button)(f, "Button18").ForeColor)
            ' The groups and values from the earlier run are still checked, so only the run button
            ' is clicked. Both sellers must be back with their full counts.
            Find(Of Button)(f, "Button1").PerformClick()
            counts = Rows(f, 1)
            Assert.Equal(2D, counts("Kari"))
            Assert.Equal(2D, counts("Ola"))
        End Using
    End Sub

    <Fact>
    Public Sub A_saved_layout_is_listed_and_reloads_its_groups_and_values()
        NewDatabaseWithSales()
        ' Clearing the stored setups means the list starts without layouts from earlier tests.
        PCKBO.Settings.Default.StatisticsSetup = Nothing
        Using f As New GaldeRel.StatisticsForm
            f.Show()
            Pump()
            f.SetItemChecked(StatisticsGroupItems.Employee)
            f.SetItemChecked(StatisticsValueItems.Count)
            ' Navnet skrives i InputBox-vinduet som Button12 åpner.
            WhenShown(Of Form)(Sub(ib)
                                   ib.Controls.OfType(Of TextBox).First.Text = "Selgere, i dag"
                                   ib.AcceptButton.PerformClick()
                               End Sub, Modal)
            ' Button12 opens the name prompt, and the handler above fills it and accepts it.
            Find(Of Button)(f, "Button12").PerformClick()
            ' The name typed with a comma is listed with a period in its place. The second form
            ' looks it up under that listed name.
            Assert.Contains("Selgere. i dag", Find(Of ListBox)(f, "ListBox1").Items.Cast(Of String))
        End Using
        Using f As New GaldeRel.StatisticsForm
            f.Show()
            Pump()
            ' Selecting the saved layout in a new form must check the same group and value again.
            ' The asserts read their captions in the two checked lists.
            Find(Of ListBox)(f, "ListBox1").SelectedItem = "Selgere. i dag"
            Pump()
            Assert.Equal("Selger", Find(Of CheckedListBox)(f, "CheckedListBox1").CheckedItems(0).ToString)
            Assert.Equal("Antall", Find(Of CheckedListBox)(f, "CheckedListBox2").CheckedItems(0).ToString)
        End Using
    End Sub

    <Fact>
    Public Sub The_result_shows_as_a_chart_and_goes_to_Excel()
        NewDatabaseWithSales()
        Using f As New GaldeRel.StatisticsForm
            f.Show()
            Pump()
            Run(f, Today, Today.AddDays(1).AddMinutes(-1), {StatisticsGroupItems.ArticleGroup1}, {StatisticsValueItems.Amount})
            Dim series As Integer = -1
            ' The chart is reached late-bound through Object, and its series count is captured
            ' inside the handler before the chart form is closed. That way the assert can run
            ' after Button17 returns.
            WhenShown(Of GaldeRel.ChartForm)(Sub(c)
                                                 Dim chart As Object = c.Controls.Find("Panel1", True)(0).Controls(0)
                                                 series = chart.ChartGroups(0).ChartData.SeriesList.Count
                                                 c.Close()
                                             End Sub, Modal)
            Find(Of Button)(f, "Button17").PerformClick()
            Assert.Equal(2, series)
            ' MakeExcelFile returns the path of the file it writes, and the test only checks that
            ' the file exists.
            Dim file = GARSATOR.DataGridViewRemap.MakeExcelFile(Find(Of GARSATOR.DataGridViewRemap)(f, "DataGridView1"))
            Assert.True(IO.File.Exists(file))
        End Using
    End Sub

    <Fact>
    Public Sub The_total_row_with_its_empty_cell_is_summed_from_the_menu()
        NewDatabaseWithSales()
        Using f As New GaldeRel.StatisticsForm
            f.Show()
            Pump()
            ' Grouping on two levels gives a total row whose second cell is empty and whose third
            ' cell holds the count of 4.
            Run(f, Today, Today.AddDays(1).AddMinutes(-1), {StatisticsGroupItems.ArticleGroup1, StatisticsGroupItems.Employee}, {StatisticsValueItems.Count})
            Dim g = Find(Of DataGridView)(f, "DataGridView1")
            ' Totalt-linjen: "Totalt", en tom celle og antallet (4).
            Dim row = g.Rows.Cast(Of DataGridViewRow).Single(Function(r) "Totalt".Equals(r.Cells(0).Value))
            g.ClearSelection()
            For Each c As DataGridViewCell In row.Cells
                c.Selected = True
            Next
            Dim text As String = Nothing
            WhenShown(Of Form)(Sub(m)
                                   ' The message box text is read from a non-public field by
                                   ' reflection. Setting DialogResult closes the box so the menu
                                   ' click can return.
                                   text = CStr(m.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m))
                                   m.DialogResult = DialogResult.OK
                               End Sub, Function(m) m.GetType.Name = "MessageBoxForm")
            ' The menu item is a non-public property of the form, so it is reached by reflection
            ' and clicked directly.
            CType(f.GetType.GetProperty("SummerValgteCellerToolStripMenuItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ToolStripMenuItem).PerformClick()
            ' Of the three selected cells, only the count of 4 is summed. The label and the empty
            ' cell are reported as not summed. The number is formatted with the current culture's
            ' "n" format.
            Assert.Equal("Sum " & 4D.ToString("n") & vbNewLine & vbNewLine & "Summerte celler: 1" & vbNewLine & "Ikke summerte celler: 2", text)
        End Using
    End Sub

    <Fact>
    Public Sub A_double_click_on_an_article_opens_the_article_card_once()
        NewDatabaseWithSales()
        Using f As New GaldeRel.StatisticsForm
            f.Show()
            Pump()
            Run(f, Today, Today.AddDays(1).AddMinutes(-1), {StatisticsGroupItems.ArticleNo}, {StatisticsValueItems.Count})
            Dim g = Find(Of DataGridView)(f, "DataGridView1")
            Dim cell = g.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0)).First(Function(c) "100".Equals(c.Value))
            Dim opened As New List(Of String)
            ' Every article form opened by the double-click is recorded. A list holding exactly
            ' "100" shows the card opened once, and for the clicked article.
            DoubleClickCellText(Of GaldeRel.ArticleForm2)(g, cell.ColumnIndex, cell.RowIndex, Sub(a) opened.Add(a.EditArticle.ArticleNo))
            Assert.Equal({"100"}, opened)
        End Using
    End Sub

    <Fact>
    Public Sub ExtraAmountReportForm_shows_the_tips_of_the_day()
        NewDatabaseWithSales()
        Using f As New GaldeRel.ExtraAmountReportForm(Now)
            f.Show()
            Pump()
            ' Only the third sale carried a tip, so the day's tips are 20.
            Assert.Equal(20D.ToString("n"), f.Controls.Find("Label4", True)(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub ArticleStatisticsForm_shows_the_months_sales_of_one_article()
        NewDatabaseWithSales()
        Dim a As New Article
        a.Fetch("ArticleNo='100'")
        Using f As New GaldeRel.ArticleStatisticsForm
            f.ArticleID = a.ID
            f.Show()
            Pump()
            ' Keys are month numbers as text. Article 100 sold 2 plus 1 units this month.
            Assert.Equal(3D, Rows(f, 1)(Today.Month.ToString))
        End Using
    End Sub

    <Fact>
    Public Sub StockStatisticsForm_shows_the_stock_of_the_sold_article_per_location()
        NewDatabaseWithSales()
        Using f As New GaldeRel.StockStatisticsForm
            ' The form is configured before Show and no button is clicked. The rows read after
            ' Pump therefore come from showing the form with AutoRefresh on.
            f.SetComboBox1SelectedIndex(1)
            f.SetGroupChecked("Lager")
            f.SetItemChecked("Saldo")
            f.AutoRefresh = True
            f.Show()
            Pump()
            ' Ingen varemottak: solgt 3 + 1 stk gir saldo -3 og -1.
            Dim stock = Rows(f, 2)
            Assert.Equal(-3D, stock("100 - Vare 100"))
        End Using
    End Sub

    <Fact>
    Public Sub The_other_statistics_forms_open_set_up_for_their_subject()
        NewDatabaseWithSales()
        ' Each form is disposed by the Using block before the next one is shown.
        For Each f As Form In {New GaldeRel.PurchaseStatisticsForm, New GaldeRel.ArticleAnalysisForm}
            Using f
                f.Show()
                Pump()
                Assert.True(Find(Of CheckedListBox)(f, "CheckedListBox1").CheckedItems.Count > 0)
            End Using
        Next
    End Sub
    <Fact>
    Public Sub CustomerStatisticsForm_shows_the_lines_the_customer_bought()
        NewDatabaseWithSales()
        Dim c As Customer = Nothing, p As Project = Nothing
        Dim sold = SellToCustomerOnProject(c, p)
        Using f As New GaldeRel.CustomerStatisticsForm
            f.CustomerID = c.ID
            f.Show()
            Pump()
            Dim grid = Find(Of DataGridView)(f, "DataGridView1")
            ' The customer bought exactly the two lines from SellToCustomerOnProject, and their
            ' amounts must add up to what that method returned.
            Assert.Equal(2, grid.Rows.Count)
            Assert.Equal(sold, ColumnSum(grid, "Amount"))
        End Using
    End Sub

    <Fact>
    Public Sub EmployeeStatisticsForm_shows_the_sellers_lines_of_the_period()
        NewDatabaseWithSales()
        Using f As New GaldeRel.EmployeeStatisticsForm
            f.Show()
            Pump()
            ' Choosing Ola in the employee picker that Button1 opens selects the seller. Button2
            ' then loads his lines for today.
            WhenShown(Of GaldeRel.SelectEmployee)(Sub(d) d.Controls.OfType(Of Button).First(Function(x) x.Text = "Ola").PerformClick(), Modal)
            Find(Of Button)(f, "Button1").PerformClick()
            Find(Of DateTimePicker)(f, "DateTimePicker1").Value = Today
            Find(Of DateTimePicker)(f, "DateTimePicker2").Value = Today.AddDays(1).AddMinutes(-1)
            Find(Of Button)(f, "Button2").PerformClick()
            ' Ola solgte én vare 100 og én vare 200.
            Dim grid = Find(Of DataGridView)(f, "DataGridView1")
            Assert.Equal(2, grid.Rows.Count)
            ' Ola's lines are loaded straight from the database by employee ID. All of them are
            ' from today, so their sum must match the grid.
            Dim lines As New SmartList(Of OrderLine)("EmployeeID=" & mOther.ID)
            Assert.Equal(lines.Sum(Function(l) l.Amount), ColumnSum(grid, "Amount"))
        End Using
    End Sub

    <Fact>
    Public Sub ProjectStatisticsForm_shows_the_lines_and_orders_of_the_project()
        NewDatabaseWithSales()
        Dim c As Customer = Nothing, p As Project = Nothing
        Dim sold = SellToCustomerOnProject(c, p)
        Using f As New GaldeRel.ProjectStatisticsForm
            f.ProjectID = p.ID
            f.Show()
            Pump()
            Assert.Equal(sold, ColumnSum(Find(Of DataGridView)(f, "DataGridView1"), "Amount"))
            ' The second grid lists the project's orders: one for each of the two sales.
            Assert.Equal(2, Find(Of DataGridView)(f, "DataGridViewRemap1").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub An_SMS_goes_to_the_customers_in_the_result()
        NewDatabaseWithSales()
        Dim c As Customer = Nothing, p As Project = Nothing
        SellToCustomerOnProject(c, p)
        ' The licence number and SMS password are saved in the setup before the SMS form is used.
        Dim setup As New Setup With {.LicenceNo = "1001", .SMSPassword = "sms-passord"}
        setup.Save()
        Setup.ResetShared()
        ' A local SMS server on a free port receives the batch. The service URL is pointed at it
        ' before any form sends.
        Using sms As New SmsService.SmsServer(FreePort())
            sms.Start()
            PCKBO.Settings.Default("SmsServiceUrl") = sms.Url
            Using f As New GaldeRel.StatisticsForm
                f.Show()
                Pump()
                Run(f, Today, Today.AddDays(1).AddMinutes(-1), {StatisticsGroupItems.Customer}, {StatisticsValueItems.Amount})
                Find(Of DataGridView)(f, "DataGridView1").SelectAll()
                WhenShown(Of GaldeRel.SendSMSForm)(Sub(s)
                                                       s.Controls.OfType(Of TextBox).ElementAt(1).Text = "Takk for handelen!"
                                                       ' The handler for the result form is registered
                                                       ' before Send is clicked, so it is in place when
                                                       ' that form appears after sending.
                                                       WhenShown(Of GaldeRel.SendSMSResultForm)(Sub(r) r.Close(), Modal)
                                                       s.Controls.OfType(Of Button).First(Function(b) b.Text = "Send").PerformClick()
                                                   End Sub, Modal)
                Find(Of Button)(f, "Button16").PerformClick()
            End Using
            ' Only the customer has a telephone number. It arrives in one batch as a single number
            ' with the spaces removed and the country code added.
            Assert.Equal({"+4791234567"}, sms.Batches.Single.Numbers)
        End Using
    End Sub

    <Fact>
    Public Sub SerialNumberStatisticsForm_lists_the_serial_numbers_sold_in_the_period()
        NewDatabaseWithSales()
        Dim a As New Article
        a.Fetch("ArticleNo='200'")
        ' Article 200 is switched to serial numbers before the two numbers are registered for it.
        a.SerialNumbers = Article.SerialNumbersEnum.UseSerialNumbers
        a.Save()
        For Each Number In {"SN-1", "SN-2"}
            Dim sn As New SerialNumber With {.SerialNumber = Number}
            sn.Article.ID = a.ID
            sn.Save()
        Next
        ' This sale takes out SN-1 only, through an order line. SN-2 stays unused.
        Sell("200", 1, mSeller, 0, SerialNo:="SN-1")
        Using f As New GaldeRel.SerialNumberStatisticsForm
            f.Show()
            Pump()
            Find(Of Button)(f, "Button1").PerformClick()
            ' SN-2 er verken tatt inn eller ut i perioden.
            Dim rows = Find(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, SerialNumber)).ToList
            Assert.Equal("SN-1", rows.Single.SerialNumber)
            Assert.Equal(SerialNumberOutType.OrderLine, rows.Single.OutType)
            Find(Of DateTimePicker)(f, "DateTimePicker1").Value = Today.AddYears(-2)
            Find(Of DateTimePicker)(f, "DateTimePicker2").Value = Today.AddYears(-1)
            Find(Of Button)(f, "Button1").PerformClick()
            ' A period two years back contains no serial-number movements, so the grid must be
            ' empty.
            Assert.Equal(0, Find(Of DataGridView)(f, "DataGridView1").Rows.Count)
        End Using
    End Sub
End Class
