' Builds a two-level pivot table of order-line statistics in DataGridView1 from one SQL query
' assembled from the form's checked lists, date pickers, check boxes and filter lists.
' GeneratePivot turns each checked group item into a SQL expression plus the joins it needs, and
' the single checked value item into an aggregate. It then adds the order-type, date, line-type
' and filter conditions and feeds the grouped rows to a PELLANOR.PivotMaker. The pivot's table
' becomes grid columns and rows, and additive values also get a Sum column and a Sum row.
' SamePeriodEveryYearFilter returns an extra month-and-day condition that relies on the @FromDate
' and @ToDate parameters GeneratePivot adds to the same command. The method also sets or clears
' the form-level fields mActiveFilters, mActiveRowLimit, mSumRows and mPageBreaks.
Imports C1.Win.C1Chart
Imports GARSATOR
Imports System.ComponentModel
Imports PELLANOR
Imports PCKBO

Partial Public Class StatisticsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole pivot in one pass on the calling thread: it validates the selection, builds
    ''' the SQL, reads the result and fills DataGridView1. Exactly one value item and exactly two
    ''' group items must be checked; any other count shows a message and leaves the grid as it was.
    ''' Once the counts pass, the grid's columns are cleared and the Level column is added before
    ''' the query runs, so a failing query leaves only that column behind.
    ''' </summary>
    Public Sub GeneratePivot()
        ' Removing before adding keeps exactly one subscription of DataGridView1_PivotSortCompare
        ' however many times the pivot is regenerated, because RemoveHandler on a handler that is
        ' not attached does nothing.
        RemoveHandler DataGridView1.SortCompare, AddressOf DataGridView1_PivotSortCompare
        AddHandler DataGridView1.SortCompare, AddressOf DataGridView1_PivotSortCompare
        ' The value count is checked first and the group count inside it, so when both counts are
        ' wrong only the value-count message appears.
        If CheckedListBox2.CheckedItems.Count = 1 Then
            If CheckedListBox1.CheckedItems.Count = 2 Then
                ' The status window exists only once both counts pass and must be unloaded on
                ' every later exit; the Catch block and the end of this branch both do so.
                Dim Status As New Status("Klargjør...")

                Dim sDateColumn As String
                ' Chooses the one date column used by every date grouping, by the date-range
                ' condition, by the weekday filter and by the same-period filter. Any index
                ' outside 0 to 3, including -1 when nothing is selected, falls back to the invoice
                ' date.
                Select Case ComboBox1.SelectedIndex
                    Case 0
                        sDateColumn = "Orders.InvoiceDate"
                    Case 1
                        sDateColumn = "Orders.OrderDate"
                    Case 2
                        sDateColumn = "Orders.DeliveryDate"
                    Case 3
                        sDateColumn = "OrderLines.OrderLineDate"
                    Case Else
                        sDateColumn = "Orders.InvoiceDate"
                End Select

                ' PrepareFilters
                mActiveFilters = mStatisticsFilters
                ' Makes the statistics filter and row-limit lists the active ones before the query
                ' is built; the query text below reads mStatisticsFilters and mStatisticsRowLimit
                ' directly.
                mActiveRowLimit = mStatisticsRowLimit

                ' Clears the previous pivot's columns, which also empties the grid of rows; the
                ' Level column and the value columns are added again further down.
                DataGridView1.Columns.Clear()

                ' Appends a 300-second connect timeout to the current database's connection
                ' string; the command gets its own 600-second timeout just before it runs.
                Dim SqlConnection1 As New SqlClient.SqlConnection(Database.CurrentDatabase & ";Connection Timeout=300")
                Dim SqlCommand1 As SqlClient.SqlCommand = SqlConnection1.CreateCommand
                ' GroupBy holds one SQL expression per checked group item, in CheckedItems order.
                ' The same list later forms the start of the select list, the Group by clause and
                ' the Order by clause, so the three always agree and the reader's first two
                ' columns are the group values in this order.
                Dim GroupBy As New ArrayList
                ' SumColumns ends up with exactly one aggregate because only one value item can be
                ' checked; it follows the group expressions in the select list.
                Dim SumColumns As New ArrayList
                ' AdditionalJoins collects join clauses that are concatenated with no separator,
                ' so each entry carries its own leading space. Several cases add the same join
                ' text, and the identical spelling is what lets the later Contains checks
                ' recognise a join already present. A second join to the same table name would be
                ' rejected by SQL Server.
                Dim AdditionalJoins As New ArrayList
                ' Hour shift applied to the date column through dateadd(hh, ...) in grouping and
                ' in the date range. NumericUpDown1.Value is a Decimal and is converted here to
                ' Integer. With an offset of -3, a line stamped 01:00 is grouped under hour 22 of
                ' the previous day.
                Dim TimeOffset As Integer = NumericUpDown1.Value
                ' Standard .NET numeric format string for the value columns: "n" for plain
                ' numbers, switched to "p" for ratio values so that 0.25 is shown as a percentage.
                Dim sSumDecimals As String = "n"

                ' Group by
                For Each Item As ObjectName(Of StatisticsGroupItems) In CheckedListBox1.CheckedItems
                    ' Each case adds its grouping expression and whichever joins its columns need.
                    ' orders and orderlines are always present through the fixed from clause, so
                    ' cases on their own columns add no join.
                    Select Case Item.Obj
                        Case StatisticsGroupItems.Year
                            ' A zero offset uses the raw column with no dateadd around it. Any
                            ' other value shifts every date part in the same way, and the
                            ' date-range condition below shifts by the same amount.
                            If TimeOffset = 0 Then
                                GroupBy.Add("Year(" & sDateColumn & ")")
                            Else
                                ' The shift is applied before the year is taken, so with a
                                ' positive offset late-evening lines on the last day of a year
                                ' count in the next year.
                                GroupBy.Add("Year(dateadd(hh," & TimeOffset & "," & sDateColumn & "))")
                            End If
                        Case StatisticsGroupItems.Quarter
                            If NumericUpDown1.Value = 0 Then
                                ' datepart(quarter) yields 1 to 4.
                                GroupBy.Add("datepart(quarter, " & sDateColumn & ")")
                            Else
                                GroupBy.Add("datepart(quarter, dateadd(hh," & TimeOffset & "," & sDateColumn & "))")
                            End If
                        Case StatisticsGroupItems.Month
                            If NumericUpDown1.Value = 0 Then
                                GroupBy.Add("Month(" & sDateColumn & ")")
                            Else
                                GroupBy.Add("Month(dateadd(hh," & TimeOffset & "," & sDateColumn & "))")
                            End If
                        Case StatisticsGroupItems.Week
                            If NumericUpDown1.Value = 0 Then
                                ' dbo.ISOWeek is a database function called by name; it has to
                                ' exist in the connected database or the whole query fails.
                                GroupBy.Add("dbo.ISOWeek(" & sDateColumn & ")")
                            Else
                                GroupBy.Add("dbo.ISOWeek(dateadd(hh," & TimeOffset & "," & sDateColumn & "))")
                            End If

                        Case StatisticsGroupItems.Day
                            If NumericUpDown1.Value = 0 Then
                                GroupBy.Add("datepart(day, " & sDateColumn & ")")
                            Else
                                GroupBy.Add("datepart(day, dateadd(hh," & TimeOffset & "," & sDateColumn & "))")
                            End If
                        Case StatisticsGroupItems.Weekday
                            If NumericUpDown1.Value = 0 Then
                                ' datepart(dw) depends on the session's DATEFIRST setting. The
                                ' command text starts with Set DateFirst 1, so Monday is 1 and
                                ' Sunday is 7, both for this grouping and for the weekday filter
                                ' further down.
                                GroupBy.Add("datepart(dw, " & sDateColumn & ")")
                            Else
                                GroupBy.Add("datepart(dw, dateadd(hh," & TimeOffset & "," & sDateColumn & "))")
                            End If
                        Case StatisticsGroupItems.Hour
                            If NumericUpDown1.Value = 0 Then
                                GroupBy.Add("datepart(hour, " & sDateColumn & ")")
                            Else
                                GroupBy.Add("datepart(hour, dateadd(hh," & TimeOffset & "," & sDateColumn & "))")
                            End If
                        Case StatisticsGroupItems.OrderId
                            ' Groups on the raw order id, giving one group per order.
                            GroupBy.Add("orders.orderid")
                        Case StatisticsGroupItems.CustomerGroup
                            GroupBy.Add("customergroups.name")
                            ' Customer-based items left-join customers through orders.customerid,
                            ' so orders without a customer still appear, grouped under a null
                            ' name.
                            AddToUniqueArrayList(AdditionalJoins, " left join customers on customers.customerid=orders.customerid")
                            AddToUniqueArrayList(AdditionalJoins, " left join customergroups on customergroups.customergroupid=customers.customergroupid")
                        Case StatisticsGroupItems.CustomerGroup2
                            GroupBy.Add("customergroup2s.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join customers on customers.customerid=orders.customerid")
                            AddToUniqueArrayList(AdditionalJoins, " left join customergroup2s on customergroup2s.customergroup2id=customers.customergroup2id")
                        Case StatisticsGroupItems.CustomerNo
                            GroupBy.Add("Customers.CustomerNo")
                            AddToUniqueArrayList(AdditionalJoins, " left join customers on customers.customerid=orders.customerid")
                        Case StatisticsGroupItems.Customer
                            GroupBy.Add("Customers.Name")
                            AddToUniqueArrayList(AdditionalJoins, " left join customers on customers.customerid=orders.customerid")
                        Case StatisticsGroupItems.Employee
                            GroupBy.Add("Employees.Name")
                            ' Employee groups by the order line's employee. OrderOwner and
                            ' AccountManager below join Employees under aliases, so any two of
                            ' these can be combined without a table-name clash.
                            AddToUniqueArrayList(AdditionalJoins, " left join Employees on Employees.EmployeeId=orderlines.Employeeid")
                        Case StatisticsGroupItems.ArticleGroup1
                            GroupBy.Add("maingroups.name")
                            ' Article-based items share this exact articles join text. Left joins
                            ' keep lines without an article in the result, under a null group.
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join maingroups on articles.maingroupid=maingroups.maingroupid")
                        Case StatisticsGroupItems.ArticleGroup2
                            GroupBy.Add("articlegroup2s.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join articlegroup2s on articles.articlegroup2Id=articlegroup2s.articlegroup2Id")
                        Case StatisticsGroupItems.ArticleGroup3
                            GroupBy.Add("articlegroup3s.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join articlegroup3s on articles.articlegroup3Id=articlegroup3s.articlegroup3Id")
                        Case StatisticsGroupItems.Supplier
                            GroupBy.Add("Suppliers.Name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join Suppliers on articles.SupplierId=Suppliers.SupplierId")
                        Case StatisticsGroupItems.Article
                            ' CheckBox2 switches the article label between the supplier's article
                            ' number and the own article number. With SQL Server's default null
                            ' handling, + on strings yields null when either part is null, so such
                            ' lines group under null.
                            If CheckBox2.Checked Then
                                GroupBy.Add("articles.supplierarticleno + ' - ' + articles.name")
                            Else
                                GroupBy.Add("articles.articleno + ' - ' + articles.name")
                            End If
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                        Case StatisticsGroupItems.Barcode
                            GroupBy.Add("eannos.eanno")
                            ' The derived table keeps only the smallest EAN per article and
                            ' size/color, so each order line matches at most one barcode and its
                            ' amounts are not counted twice. The isnull(...,0) on both sides lets
                            ' lines without a size/color match barcodes stored without one.
                            AddToUniqueArrayList(AdditionalJoins, " left join (select articleid, sizecolorid, min(eanno) as eanno from eannos group by articleid, sizecolorid) as eannos on eannos.articleid=orderlines.articleid and isnull(eannos.sizecolorid,0)=isnull(orderlines.sizecolorid,0)")
                        Case StatisticsGroupItems.OrderType
                            GroupBy.Add("orders.ordertype")
                        Case StatisticsGroupItems.Location
                            GroupBy.Add("Locations.Name")
                            AddToUniqueArrayList(AdditionalJoins, " left join Locations on Locations.LocationId=orderlines.LocationId")
                        Case StatisticsGroupItems.Country
                            GroupBy.Add("Countries.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join customers on customers.customerid=orders.customerid")
                            ' Country is taken from the customer's mailing country, not from any
                            ' delivery data.
                            AddToUniqueArrayList(AdditionalJoins, " left join Countries on Countries.CountryId=customers.MailingCountryId")
                        Case StatisticsGroupItems.Department
                            GroupBy.Add("Departments.Name")
                            AddToUniqueArrayList(AdditionalJoins, " left join Departments on Departments.DepartmentId=orderlines.DepartmentId")
                        Case StatisticsGroupItems.Project
                            GroupBy.Add("Projects.Name")
                            AddToUniqueArrayList(AdditionalJoins, " left join Projects on Projects.ProjectId=orderlines.ProjectId")
                        Case StatisticsGroupItems.AcObject
                            GroupBy.Add("AcObjects.Name")
                            AddToUniqueArrayList(AdditionalJoins, " left join AcObjects on AcObjects.AcObjectId=orderlines.AcObjectId")
                        Case StatisticsGroupItems.SizeColor
                            ' Joins the color and size names with a space; if either is null, the
                            ' whole label is null.
                            GroupBy.Add("colors.name + ' ' + sizes.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join SizeColors on SizeColors.SizeColorId=orderlines.SizeColorId")
                            AddToUniqueArrayList(AdditionalJoins, " left join colors on SizeColors.colorId=colors.colorId")
                            AddToUniqueArrayList(AdditionalJoins, " left join sizes on SizeColors.sizeId=sizes.sizeId")
                        Case StatisticsGroupItems.AlternativeVat
                            GroupBy.Add("orders.ReducedTax")
                        Case StatisticsGroupItems.VatPercentage
                            GroupBy.Add("orderlines.VatPercentage")
                        Case StatisticsGroupItems.PostingGroup
                            GroupBy.Add("postinggroups.Name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join postinggroups on articles.postinggroupId=postinggroups.postinggroupId")
                        Case StatisticsGroupItems.VatBase
                            GroupBy.Add("orderlines.vatbase")
                        Case StatisticsGroupItems.DaysTakingGroup
                            GroupBy.Add("DaysTakingGroups.Name")
                            ' Day-taking groups are joined from the order header, not from the
                            ' line.
                            AddToUniqueArrayList(AdditionalJoins, " left join DaysTakingGroups on DaysTakingGroups.DaysTakingGroupId=orders.DaysTakingGroupId")
                        Case StatisticsGroupItems.OrderLineHour
                            ' Always uses the order line's own date, unlike Hour, and ignores both
                            ' the date-column choice and the hour offset.
                            GroupBy.Add("datepart(hour, orderlines.orderlineDate)")
                        Case StatisticsGroupItems.ArticleNo
                            If CheckBox2.Checked Then
                                GroupBy.Add("articles.supplierarticleno")
                            Else
                                GroupBy.Add("articles.articleno")
                            End If
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                        Case StatisticsGroupItems.ArticleName
                            GroupBy.Add("articles.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                        Case StatisticsGroupItems.Color
                            GroupBy.Add("colors.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join SizeColors on SizeColors.SizeColorId=orderlines.SizeColorId")
                            AddToUniqueArrayList(AdditionalJoins, " left join colors on SizeColors.colorId=colors.colorId")
                        Case StatisticsGroupItems.ColorCode
                            GroupBy.Add("colors.Code")
                            AddToUniqueArrayList(AdditionalJoins, " left join SizeColors on SizeColors.SizeColorId=orderlines.SizeColorId")
                            AddToUniqueArrayList(AdditionalJoins, " left join colors on SizeColors.colorId=colors.colorId")
                        Case StatisticsGroupItems.Size
                            GroupBy.Add("Sizes.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join SizeColors on SizeColors.SizeColorId=orderlines.SizeColorId")
                            AddToUniqueArrayList(AdditionalJoins, " left join sizes on SizeColors.sizeId=sizes.sizeId")
                        Case StatisticsGroupItems.SizeCode
                            GroupBy.Add("Sizes.Code")
                            AddToUniqueArrayList(AdditionalJoins, " left join SizeColors on SizeColors.SizeColorId=orderlines.SizeColorId")
                            AddToUniqueArrayList(AdditionalJoins, " left join sizes on SizeColors.sizeId=sizes.sizeId")
                        Case StatisticsGroupItems.InvoiceNo
                            GroupBy.Add("Orders.InvoiceNo")
                        Case StatisticsGroupItems.Manufacturer
                            GroupBy.Add("Manufacturers.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join Manufacturers on articles.ManufacturerId=Manufacturers.ManufacturerId")
                        Case StatisticsGroupItems.ProductLine
                            GroupBy.Add("ProductLines.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join ProductLines on articles.ProductLineId=ProductLines.ProductLineId")
                        Case StatisticsGroupItems.OrderTemplate
                            GroupBy.Add("OrderTemplates.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            ' The ordertemplates join text has to match the one added when
                            ' turnover exclusion is active, or the table would be joined twice.
                            AddToUniqueArrayList(AdditionalJoins, " left join ordertemplates on ordertemplates.ordertemplateid=orders.ordertemplateid")
                        Case StatisticsGroupItems.ArticleCategory1
                            GroupBy.Add("ArticleCategories1.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join ArticleCategories1 on articles.ArticleCategory1Id=ArticleCategories1.ArticleCategory1Id")
                        Case StatisticsGroupItems.ArticleCategory2
                            GroupBy.Add("ArticleCategories2.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join ArticleCategories2 on articles.ArticleCategory2Id=ArticleCategories2.ArticleCategory2Id")
                        Case StatisticsGroupItems.ArticleCategory3
                            GroupBy.Add("ArticleCategories3.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join ArticleCategories3 on articles.ArticleCategory3Id=ArticleCategories3.ArticleCategory3Id")
                        Case StatisticsGroupItems.ArticleCategory4
                            GroupBy.Add("ArticleCategories4.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join ArticleCategories4 on articles.ArticleCategory4Id=ArticleCategories4.ArticleCategory4Id")
                        Case StatisticsGroupItems.ArticleCategory5
                            GroupBy.Add("ArticleCategories5.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join ArticleCategories5 on articles.ArticleCategory5Id=ArticleCategories5.ArticleCategory5Id")
                        Case StatisticsGroupItems.ArticleCategory6
                            GroupBy.Add("ArticleCategories6.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join ArticleCategories6 on articles.ArticleCategory6Id=ArticleCategories6.ArticleCategory6Id")
                        Case StatisticsGroupItems.ArticleCategory7
                            GroupBy.Add("ArticleCategories7.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join ArticleCategories7 on articles.ArticleCategory7Id=ArticleCategories7.ArticleCategory7Id")
                        Case StatisticsGroupItems.ArticleCategory8
                            GroupBy.Add("ArticleCategories8.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join ArticleCategories8 on articles.ArticleCategory8Id=ArticleCategories8.ArticleCategory8Id")
                        Case StatisticsGroupItems.ArticleCategory9
                            GroupBy.Add("ArticleCategories9.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join ArticleCategories9 on articles.ArticleCategory9Id=ArticleCategories9.ArticleCategory9Id")
                        Case StatisticsGroupItems.ArticleCategory10
                            GroupBy.Add("ArticleCategories10.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join ArticleCategories10 on articles.ArticleCategory10Id=ArticleCategories10.ArticleCategory10Id")
                        Case StatisticsGroupItems.ArticleCategory11
                            GroupBy.Add("ArticleCategories11.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join ArticleCategories11 on articles.ArticleCategory11Id=ArticleCategories11.ArticleCategory11Id")
                        Case StatisticsGroupItems.ArticleCategory12
                            GroupBy.Add("ArticleCategories12.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join ArticleCategories12 on articles.ArticleCategory12Id=ArticleCategories12.ArticleCategory12Id")
                        Case StatisticsGroupItems.ArticleCategory13
                            GroupBy.Add("ArticleCategories13.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join ArticleCategories13 on articles.ArticleCategory13Id=ArticleCategories13.ArticleCategory13Id")
                        Case StatisticsGroupItems.SupplierArtNo
                            GroupBy.Add("articles.supplierarticleno")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                        Case StatisticsGroupItems.InvoicedCustomerNo
                            GroupBy.Add("InvCus.CustomerNo")
                            ' The invoiced customer is a second copy of customers under the alias
                            ' InvCus, so it can sit beside the ordering customer's join in the
                            ' same query.
                            AddToUniqueArrayList(AdditionalJoins, " left join customers as InvCus on InvCus.customerid=orders.invoicedcustomerid")
                        Case StatisticsGroupItems.InvoicedCustomer
                            GroupBy.Add("InvCus.Name")
                            AddToUniqueArrayList(AdditionalJoins, " left join customers as InvCus on InvCus.customerid=orders.invoicedcustomerid")
                        Case StatisticsGroupItems.Gender
                            GroupBy.Add("customers.gender")
                            AddToUniqueArrayList(AdditionalJoins, " left join customers on customers.customerid=orders.customerid")
                        Case StatisticsGroupItems.Municipality
                            GroupBy.Add("PostalCodes.MunicipalityName")
                            AddToUniqueArrayList(AdditionalJoins, " left join customers on customers.customerid=orders.customerid")
                            ' PostalCodes is matched on the customer's mailing postcode;
                            ' Municipality and County share this join text.
                            AddToUniqueArrayList(AdditionalJoins, " left join PostalCodes on customers.mailingzip=PostalCodes.PostalCode")
                        Case StatisticsGroupItems.County
                            GroupBy.Add("PostalCodes.CountyName")
                            AddToUniqueArrayList(AdditionalJoins, " left join customers on customers.customerid=orders.customerid")
                            AddToUniqueArrayList(AdditionalJoins, " left join PostalCodes on customers.mailingzip=PostalCodes.PostalCode")
                        Case StatisticsGroupItems.AgeGroup
                            ' Branches are tested oldest first, and each birth date lands in the
                            ' first bracket it passes. A customer born 30 years ago fails the 67
                            ' and 45 tests and passes the 25 test, giving 25-44. A null birth date
                            ' gets the fixed label text. The thresholds move with getdate(), so a
                            ' customer can change bracket between runs.
                            GroupBy.Add("case when customers.Birthdate is null then 'Ikke angitt' when customers.Birthdate<dateadd(year,-67,getdate()) then '67-' when customers.Birthdate<dateadd(year,-45,getdate()) then '45-66' when customers.Birthdate<dateadd(year,-25,getdate()) then '25-44' when customers.Birthdate<dateadd(year,-19,getdate()) then '19-24' else '0-18' end")
                            AddToUniqueArrayList(AdditionalJoins, " left join customers on customers.customerid=orders.customerid")
                        Case StatisticsGroupItems.DaystakingNo
                            GroupBy.Add("daystakings.CashSpecificationNo")
                            ' Links day-takings by comparing the order's invoice number with the
                            ' day-taking id.
                            AddToUniqueArrayList(AdditionalJoins, " left join daystakings on orders.invoiceno=daystakings.daystakingid")
                        Case StatisticsGroupItems.AccountManager
                            GroupBy.Add("AccountManager.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join customers on customers.customerid=orders.customerid")
                            ' AccountManager is the employee stored on the customer, joined under
                            ' its own alias.
                            AddToUniqueArrayList(AdditionalJoins, " left join Employees as AccountManager on AccountManager.EmployeeId=customers.Employeeid")
                        Case StatisticsGroupItems.Date
                            If TimeOffset = 0 Then
                                ' Casting to date drops the time of day, so all lines of one
                                ' calendar day group together. The offset is applied before the
                                ' cast, so it can move a line to the neighbouring day.
                                GroupBy.Add("cast(" & sDateColumn & " as date)")
                            Else
                                GroupBy.Add("cast(dateadd(hh," & TimeOffset & "," & sDateColumn & ") as date)")
                            End If
                        Case StatisticsGroupItems.AgeGroup2
                            ' Buckets ages into five-year steps by integer division: a datediff of
                            ' 37 gives 37/5 = 7, times 5 = 35, shown as 35+. datediff(year) counts
                            ' the year boundaries crossed, not the birthdays passed. A null birth
                            ' date makes the whole expression null, and isnull substitutes the
                            ' label.
                            GroupBy.Add("isnull(CAST(datediff(year,customers.Birthdate,getdate())/5*5 as varchar)+'+','Ikke angitt')")
                            AddToUniqueArrayList(AdditionalJoins, " left join customers on customers.customerid=orders.customerid")
                        Case StatisticsGroupItems.WebGroup1
                            GroupBy.Add("webarticlegroup1s.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join webarticlegroup1s on articles.webarticlegroup1id=webarticlegroup1s.webarticlegroup1id")
                        Case StatisticsGroupItems.WebGroup2
                            GroupBy.Add("webarticlegroup2s.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join webarticlegroup2s on articles.webarticlegroup2id=webarticlegroup2s.webarticlegroup2id")
                        Case StatisticsGroupItems.WebGroup3
                            GroupBy.Add("webarticlegroup3s.name")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join webarticlegroup3s on articles.webarticlegroup3id=webarticlegroup3s.webarticlegroup3id")
                        Case StatisticsGroupItems.OrderOwner
                            GroupBy.Add("OrderOwner.name")
                            ' OrderOwner is the employee on the order header, distinct from the
                            ' line's employee used by Employee.
                            AddToUniqueArrayList(AdditionalJoins, " left join Employees as OrderOwner on OrderOwner.EmployeeId=Orders.EmployeeId")
                        Case StatisticsGroupItems.Account
                            GroupBy.Add("pg.account")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            ' The derived table lists, per posting group, the free account with
                            ' percentage 0, the Vat1 account and the Vat2 Account2, each with its
                            ' VAT percentage; union drops duplicate rows. A line takes the account
                            ' whose percentage equals its own VAT percentage, so a 0 % line
                            ' matches the free-account row as well as any 0 % VAT row.
                            AddToUniqueArrayList(AdditionalJoins, " left join (select PostingGroupid, 0 as [Percentage], FreeAccount as [Account] from PostingGroups union select PostingGroupID, Percentage, Account from PostingGroups inner join Vats on PostingGroups.Vat1ID=Vats.VatID union select PostingGroupID, Percentage, Account2 as account from PostingGroups inner join Vats on PostingGroups.Vat2ID=Vats.VatID) as PG on Articles.PostingGroupID=PG.PostingGroupID and OrderLines.VatPercentage=PG.Percentage")
                    End Select
                Next

                ' Sum Columns
                For Each Item As ObjectName(Of StatisticsValueItems) In CheckedListBox2.CheckedItems
                    ' The single checked value item chooses the aggregate. Ratios wrap the divisor
                    ' in nullif, so a zero total yields null instead of a divide-by-zero error.
                    Select Case Item.Obj
                        Case StatisticsValueItems.Count
                            SumColumns.Add("sum(orderlines.count)")
                        Case StatisticsValueItems.Amount
                            SumColumns.Add("sum(orderlines.NetAmount)")
                        Case StatisticsValueItems.Cost
                            ' Cost is stored per unit, so it is multiplied by count before
                            ' summing.
                            SumColumns.Add("sum(orderlines.cost * orderlines.count)")
                        Case StatisticsValueItems.NetIncome
                            SumColumns.Add("sum(orderlines.NetAmount) - sum(orderlines.cost * orderlines.count)")
                        Case StatisticsValueItems.NetCoverage
                            ' Margin on sales, (net - cost) / net. A net of 200 and a cost of 150
                            ' give 50 / 200 = 0.25, shown as 25 % through the "p" format.
                            SumColumns.Add("(sum(orderlines.NetAmount) - sum(orderlines.cost * orderlines.count)) / nullif(sum(orderlines.NetAmount),0)")
                            sSumDecimals = "p"
                        Case StatisticsValueItems.DiscountAmount
                            ' The discount is list value minus net: 2 units at price 50 with a net
                            ' of 80 give 100 - 80 = 20.
                            SumColumns.Add("sum(orderlines.Count*orderlines.Price-orderlines.NetAmount)")
                        Case StatisticsValueItems.DiscountPercentage
                            ' The same discount divided by the list value: 20 / 100 = 0.2, shown
                            ' as 20 %.
                            SumColumns.Add("sum(orderlines.Count*orderlines.Price-orderlines.NetAmount) / nullif(sum(orderlines.Count*orderlines.Price),0)")
                            sSumDecimals = "p"
                        Case StatisticsValueItems.OrderLineCount
                            ' distinct counts each line and each order once, even if a join
                            ' repeats a line.
                            SumColumns.Add("count(distinct orderlines.orderlineid)")
                        Case StatisticsValueItems.OrderCount
                            SumColumns.Add("count(distinct orders.orderid)")
                        Case StatisticsValueItems.VatAmount
                            ' VAT is gross minus net, per line, then summed.
                            SumColumns.Add("sum(orderlines.GrossAmount-orderlines.NetAmount)")
                        Case StatisticsValueItems.AmountWithVat
                            SumColumns.Add("sum(orderlines.GrossAmount)")
                        Case StatisticsValueItems.ShareAmount
                            ' Both share items come back from the query as the constant 0 in every
                            ' group.
                            SumColumns.Add("0")
                        Case StatisticsValueItems.ShareIncome
                            SumColumns.Add("0")
                        Case StatisticsValueItems.GuestCount
                            ' Spreads the order's guest count evenly over its lines, so summing
                            ' over the lines gives it back once per order. 4 guests on 3 counted
                            ' lines give 4/3 per line and 4 in total. The cast to decimal prevents
                            ' integer division, which would give 1 per line and 3 in total.
                            SumColumns.Add("sum(Orders.NoOfCust / cast(OLC.OLC as decimal))")
                            ' The derived table counts each order's lines with the same line-type
                            ' condition as the main where clause, using the @linetype parameter
                            ' added below.
                            AddToUniqueArrayList(AdditionalJoins, " left join (select orderid, count(orderlines.orderlineid) as OLC from orderlines where orderlines.linetype=0 or orderlines.linetype=@linetype group by orderid) as OLC on OLC.OrderId=Orders.OrderId")
                        Case StatisticsValueItems.Commission
                            ' The commission rate is looked up per article main group and per line
                            ' employee, and a missing row counts as 0. With a net of 1000 and a
                            ' stored rate of 0.05, the line contributes 50.
                            SumColumns.Add("sum(orderlines.NetAmount * isnull(Commissions.Percentage,0))")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join commissions on articles.maingroupid=commissions.maingroupid and orderlines.employeeid=commissions.employeeid")
                        Case StatisticsValueItems.CommissionPercentage
                            ' The result is multiplied by 100 and left in "n" format, so it
                            ' already reads as a percent number: a commission of 50 on a net of
                            ' 1000 gives 5, not 0.05.
                            SumColumns.Add("sum(orderlines.NetAmount*isnull(Commissions.Percentage,0))*100 / nullif(sum(orderlines.NetAmount),0)")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                            AddToUniqueArrayList(AdditionalJoins, " left join commissions on articles.maingroupid=commissions.maingroupid and orderlines.employeeid=commissions.employeeid")
                        Case StatisticsValueItems.CountPerOrder
                            SumColumns.Add("sum(orderlines.Count) / nullif(count(distinct orders.orderid),0)")
                        Case StatisticsValueItems.AmountPerOrder
                            SumColumns.Add("sum(orderlines.NetAmount) / nullif(count(distinct orders.orderid),0)")
                        Case StatisticsValueItems.AmountPerCount
                            SumColumns.Add("sum(orderlines.NetAmount) / nullif(sum(orderlines.count),0)")
                        Case StatisticsValueItems.GrossProfitPercentage
                            ' Margin over cost rather than over sales: a net of 200 and a cost of
                            ' 150 give 50 / 150, about 0.333, shown as roughly 33 %.
                            SumColumns.Add("(sum(orderlines.NetAmount) - sum(orderlines.cost * orderlines.count)) / nullif(sum(orderlines.cost * orderlines.count),0)")
                            sSumDecimals = "p"
                        Case StatisticsValueItems.UnitCount
                            ' Multiplies quantity by the article's price unit amount, so it needs
                            ' the articles join.
                            SumColumns.Add("sum(orderlines.count*articles.priceunitamount)")
                            AddToUniqueArrayList(AdditionalJoins, " left join articles on articles.articleid=orderlines.articleid")
                        Case StatisticsValueItems.GrossAmountPerOrder
                            SumColumns.Add("sum(orderlines.GrossAmount) / nullif(count(distinct orders.orderid),0)")
                        Case StatisticsValueItems.GrossAmountPerCount
                            SumColumns.Add("sum(orderlines.GrossAmount) / nullif(sum(orderlines.count),0)")
                        Case StatisticsValueItems.DeliveredCount
                            SumColumns.Add("sum(orderlines.Delivered)")
                    End Select
                Next


                ' The parameters are added before the SQL text refers to them. @FromDate and
                ' @ToDate serve the range condition and SamePeriodEveryYearFilter; @LineType
                ' serves the where clause and the guest-count derived table. The picker values are
                ' passed as they are, including any time part.
                SqlCommand1.Parameters.AddWithValue("FromDate", DateTimePicker1.Value)
                SqlCommand1.Parameters.AddWithValue("ToDate", DateTimePicker2.Value)
                ' Line type 0 is always included; RadioButton1 chooses whether type 1 or type 3 is
                ' counted alongside it.
                If RadioButton1.Checked = True Then
                    SqlCommand1.Parameters.AddWithValue("LineType", 1)
                Else
                    SqlCommand1.Parameters.AddWithValue("LineType", 3)
                End If


                If CheckBox1.Checked = False Then 'If the user has not chosen to include articles, customers and ordertemplates with include turnover est to false, insert the join statments and the where statments to exclude them from the select
                    ' These three join strings must be identical to the ones the group and value
                    ' cases add; otherwise the same table would be joined twice under one name.
                    If AdditionalJoins.Contains(" left join articles on articles.articleid=orderlines.articleid") = False Then AdditionalJoins.Add(" left join articles on articles.articleid=orderlines.articleid")
                    If AdditionalJoins.Contains(" left join customers on customers.customerid=orders.customerid") = False Then AdditionalJoins.Add(" left join customers on customers.customerid=orders.customerid")
                    If AdditionalJoins.Contains(" left join ordertemplates on ordertemplates.ordertemplateid=orders.ordertemplateid") = False Then AdditionalJoins.Add(" left join ordertemplates on ordertemplates.ordertemplateid=orders.ordertemplateid")
                End If
                ' Get joins from filter
                For i As Integer = 0 To mStatisticsFilters.Count - 1
                    ' A filter without a join string needs only its where text, and a join already
                    ' present with exactly the same text is skipped.
                    If mStatisticsFilters(i).SqlJoinString IsNot Nothing Then
                        If AdditionalJoins.Contains(mStatisticsFilters(i).SqlJoinString) = False Then
                            AdditionalJoins.Add(mStatisticsFilters(i).SqlJoinString)
                        End If
                    End If
                Next

                ' Set DateFirst 1 runs in the same batch before the select, so datepart(dw) is
                ' Monday-based for this query.
                SqlCommand1.CommandText = "Set DateFirst 1;" & "Select "
                ' Group expressions lead the select list, so reader columns 0 and 1 hold the two
                ' group values and column 2 holds the value.
                If GroupBy.Count > 0 Then SqlCommand1.CommandText &= Join(GroupBy.ToArray, ",") & ","
                SqlCommand1.CommandText &= Join(SumColumns.ToArray, ",")
                ' orders is inner-joined, so order lines without a matching order are never
                ' counted.
                SqlCommand1.CommandText &= " from orderlines " & "inner join orders on orderlines.orderid=orders.orderid"
                ' Joined with an empty separator; each join supplies its own leading space.
                If AdditionalJoins.Count > 0 Then SqlCommand1.CommandText &= Join(AdditionalJoins.ToArray, "")
                SqlCommand1.CommandText &= " where "

                ' CheckBox3's three states choose the order types. Checked takes types 1, 2 and 3.
                ' Indeterminate takes only type 2 without an invoice number (null or 0). Unchecked
                ' takes types 1 and 3, plus type 2 with an invoice number above 0.
                Select Case CheckBox3.CheckState
                    Case CheckState.Checked
                        SqlCommand1.CommandText &= "(Orders.OrderType=1 or Orders.OrderType=3 or Orders.OrderType=2)"
                    Case CheckState.Indeterminate
                        SqlCommand1.CommandText &= "(Orders.OrderType=2 and isnull(Orders.InvoiceNo,0)=0)"
                    Case CheckState.Unchecked
                        SqlCommand1.CommandText &= "(Orders.OrderType=1 or Orders.OrderType=3 or (Orders.OrderType=2 and isnull(Orders.InvoiceNo,0)>0))"
                End Select
                ' Both bounds are inclusive and compared with the picker values as given. With an
                ' offset, the shifted date is compared, so the range follows the same hours as the
                ' grouping.
                If TimeOffset = 0 Then
                    SqlCommand1.CommandText &= " and " & sDateColumn & ">=@FromDate and " & sDateColumn & "<=@ToDate and (orderlines.linetype=0 or orderlines.linetype=@linetype)"
                Else
                    SqlCommand1.CommandText &= " and dateadd(hh," & TimeOffset & "," & sDateColumn & ")>=@FromDate and dateadd(hh," & TimeOffset & "," & sDateColumn & ")<=@ToDate and (orderlines.linetype=0 or orderlines.linetype=@linetype)"
                End If

                If CheckBox5.Checked Then
                    ' Adds the month-and-day window on top of the full range, so the pickers'
                    ' years still bound the data.
                    SqlCommand1.CommandText &= SamePeriodEveryYearFilter(sDateColumn, TimeOffset)
                End If

                If CheckBox1.Checked = False Then 'If the user has not chosen to include articles, customers and ordertemplates with include turnover est to false, insert the join statments and the where statments to exclude them from the select
                    ' A null ExcludeTurnover counts as not excluded. Lines without an article,
                    ' customer or template also pass, because the left joins give nulls there.
                    SqlCommand1.CommandText &= " and isnull(articles.ExcludeTurnover,0)=0 and isnull(customers.ExcludeTurnover,0)=0 and isnull(ordertemplates.ExcludeTurnover,0)=0"
                End If

                ' Get filter text
                For i As Integer = 0 To mStatisticsFilters.Count - 1
                    ' The filter named "Ukedag" carries the placeholder Weekday in its where text.
                    ' It is replaced with the same datepart(dw) expression the grouping uses, so
                    ' the filter honours the hour offset and the Monday-first numbering.
                    If mStatisticsFilters(i).Name = "Ukedag" Then
                        If NumericUpDown1.Value = 0 Then
                            SqlCommand1.CommandText &= mStatisticsFilters(i).SqlWhereString.Replace("Weekday", "datepart(dw, " & sDateColumn & ")")
                        Else
                            SqlCommand1.CommandText &= mStatisticsFilters(i).SqlWhereString.Replace("Weekday", "datepart(dw, dateadd(hh," & TimeOffset & "," & sDateColumn & "))")
                        End If
                    Else
                        ' Other filters' where text is appended with no connector after the
                        ' preceding condition, so each one has to begin with its own operator.
                        SqlCommand1.CommandText &= mStatisticsFilters(i).SqlWhereString
                    End If
                Next

                ' Row-limit filters get their " and " connector here; empty ones are skipped.
                For Each filter As StatisticsNumberFilter In mStatisticsRowLimit
                    If Not String.IsNullOrEmpty(filter.SqlWhereString) Then
                        SqlCommand1.CommandText &= " and " & filter.SqlWhereString
                    End If
                Next

                If GroupBy.Count > 0 Then
                    ' Ordering by the same expressions makes rows arrive sorted by the first group
                    ' value and then the second.
                    SqlCommand1.CommandText &= " Group by " & Join(GroupBy.ToArray, ",") & " order by " & Join(GroupBy.ToArray, ",")
                End If

                Status.DisplayText("Venter på data fra SQL server...")
                ' 600 seconds for running the query itself, separate from the connect timeout in
                ' the connection string.
                SqlCommand1.CommandTimeout = 600
                ' Cleared so that nothing from a previous pivot remains in these form-level lists.
                mSumRows.Clear()
                mPageBreaks.Clear()
                ' The Level header shows the second checked item as rows (down arrow) and the
                ' first as columns (right arrow). CheckedItems follows the list's order, not the
                ' order in which items were ticked.
                DataGridView1.Columns.Add("Level", "↓" & CType(CheckedListBox1.CheckedItems(1), ObjectName(Of StatisticsGroupItems)).Name & " / " & CType(CheckedListBox1.CheckedItems(0), ObjectName(Of StatisticsGroupItems)).Name & " →")
                Dim PivotMaker As New PELLANOR.PivotMaker

                ' The pivot is initialised with the type of the row item's values. Enum items give
                ' the Level column the same enum type, and Date gets the short date format.
                Select Case CType(CheckedListBox1.CheckedItems(1), ObjectName(Of StatisticsGroupItems)).Obj
                    Case StatisticsGroupItems.Weekday
                        PivotMaker.Init(GetType(Weekday))
                        DataGridView1.Columns("Level").ValueType = GetType(Weekday)
                    Case StatisticsGroupItems.OrderType
                        PivotMaker.Init(GetType(PCKBO.OrderType))
                        DataGridView1.Columns("Level").ValueType = GetType(PCKBO.OrderType)
                    Case StatisticsGroupItems.VatBase
                        PivotMaker.Init(GetType(PCKBO.VatBase))
                        DataGridView1.Columns("Level").ValueType = GetType(PCKBO.VatBase)
                    Case StatisticsGroupItems.Gender
                        PivotMaker.Init(GetType(PCKBO.Gender))
                        DataGridView1.Columns("Level").ValueType = GetType(PCKBO.Gender)
                    Case StatisticsGroupItems.Year,
                         StatisticsGroupItems.Quarter,
                         StatisticsGroupItems.Month,
                         StatisticsGroupItems.Week,
                         StatisticsGroupItems.Day,
                         StatisticsGroupItems.Hour,
                         StatisticsGroupItems.OrderId,
                         StatisticsGroupItems.OrderLineHour
                        ' These groupings produce whole numbers from datepart, Year, Month,
                        ' ISOWeek or the order id, so the row values are declared Integer.
                        PivotMaker.Init(GetType(Integer))
                    Case StatisticsGroupItems.AlternativeVat
                        PivotMaker.Init(GetType(Boolean))
                    Case StatisticsGroupItems.VatPercentage
                        PivotMaker.Init(GetType(Decimal))
                    Case StatisticsGroupItems.Date
                        PivotMaker.Init(GetType(DateTime))
                        DataGridView1.Columns("Level").DefaultCellStyle.Format = "d"
                    Case Else
                        ' Every other grouping, including all the name and label groupings, is
                        ' treated as String.
                        PivotMaker.Init(GetType(String))
                End Select

                Try
                    ' Reading happens inside this Try, so a failure closes the connection and the
                    ' status window before the exception is passed on unchanged by Throw.
                    SqlConnection1.Open()
                    Dim SqlDataReader1 As SqlClient.SqlDataReader = SqlCommand1.ExecuteReader
                    ' The first Read is done explicitly so that FieldCount can size the buffer.
                    ' The Do...Loop While then handles that row before reading the next. An empty
                    ' result skips straight to closing and gives a pivot with no rows.
                    If SqlDataReader1.HasRows Then
                        Status.DisplayText("Summerer data fra SQL server...")
                        SqlDataReader1.Read()
                        ' One buffer sized to the column count, three here: two group values and
                        ' one value. GetValues refills it for each row.
                        Dim Values(SqlDataReader1.FieldCount - 1) As Object
                        Do
                            SqlDataReader1.GetValues(Values)
                            PivotMaker.AddRow(Values)
                        Loop While SqlDataReader1.Read
                    End If
                    ' The reader is closed before its connection.
                    SqlDataReader1.Close()
                    SqlConnection1.Close()
                Catch
                    SqlConnection1.Close()
                    Status.Unload()
                    Throw
                End Try

                Dim Index As Integer
                ' Column 0 of the pivot table is the row level, so value columns start at 1; their
                ' names are the first group item's values as text.
                For Level As Integer = 1 To PivotMaker.Table.Columns.Count - 1
                    ' For enum-valued column items, a column name that parses as a whole number is
                    ' turned into the enum's display text through its TypeConverter. Any other
                    ' name is shown as it stands.
                    Select Case CType(CheckedListBox1.CheckedItems(0), ObjectName(Of StatisticsGroupItems)).Obj
                        Case StatisticsGroupItems.Weekday
                            Dim DayOfWeekDbl As Integer
                            If Integer.TryParse(PivotMaker.Table.Columns(Level).ColumnName, DayOfWeekDbl) Then
                                Index = DataGridView1.Columns.Add(PivotMaker.Table.Columns(Level).ColumnName, TypeDescriptor.GetConverter(GetType(Weekday)).ConvertToString(System.Enum.ToObject(GetType(Weekday), DayOfWeekDbl)))
                            Else
                                Index = DataGridView1.Columns.Add(PivotMaker.Table.Columns(Level).ColumnName, PivotMaker.Table.Columns(Level).ColumnName)
                            End If
                        Case StatisticsGroupItems.OrderType
                            Dim OrderTypeDbl As Integer
                            If Integer.TryParse(PivotMaker.Table.Columns(Level).ColumnName, OrderTypeDbl) Then
                                Index = DataGridView1.Columns.Add(PivotMaker.Table.Columns(Level).ColumnName, TypeDescriptor.GetConverter(GetType(PCKBO.OrderType)).ConvertToString(System.Enum.ToObject(GetType(PCKBO.OrderType), OrderTypeDbl)))
                            Else
                                Index = DataGridView1.Columns.Add(PivotMaker.Table.Columns(Level).ColumnName, PivotMaker.Table.Columns(Level).ColumnName)
                            End If
                        Case StatisticsGroupItems.VatBase
                            Dim VatBaseDLB As Integer
                            If Integer.TryParse(PivotMaker.Table.Columns(Level).ColumnName, VatBaseDLB) Then
                                Index = DataGridView1.Columns.Add(PivotMaker.Table.Columns(Level).ColumnName, TypeDescriptor.GetConverter(GetType(PCKBO.VatBase)).ConvertToString(System.Enum.ToObject(GetType(PCKBO.VatBase), VatBaseDLB)))
                            Else
                                Index = DataGridView1.Columns.Add(PivotMaker.Table.Columns(Level).ColumnName, PivotMaker.Table.Columns(Level).ColumnName)
                            End If
                        Case StatisticsGroupItems.Gender
                            Dim GenderValue As Integer
                            If Integer.TryParse(PivotMaker.Table.Columns(Level).ColumnName, GenderValue) Then
                                Index = DataGridView1.Columns.Add(PivotMaker.Table.Columns(Level).ColumnName, TypeDescriptor.GetConverter(GetType(PCKBO.Gender)).ConvertToString(System.Enum.ToObject(GetType(PCKBO.Gender), GenderValue)))
                            Else
                                Index = DataGridView1.Columns.Add(PivotMaker.Table.Columns(Level).ColumnName, PivotMaker.Table.Columns(Level).ColumnName)
                            End If
                        Case StatisticsGroupItems.Date
                            Dim DateDbl As DateTime
                            ' Date column names are parsed back and shown again in the current
                            ' culture's short date format.
                            If DateTime.TryParse(PivotMaker.Table.Columns(Level).ColumnName, DateDbl) Then
                                Index = DataGridView1.Columns.Add(PivotMaker.Table.Columns(Level).ColumnName, DateDbl.ToString("d"))
                            Else
                                Index = DataGridView1.Columns.Add(PivotMaker.Table.Columns(Level).ColumnName, PivotMaker.Table.Columns(Level).ColumnName)
                            End If
                        Case Else
                            Index = DataGridView1.Columns.Add(PivotMaker.Table.Columns(Level).ColumnName, PivotMaker.Table.Columns(Level).ColumnName)
                    End Select

                    ' Every value column takes the format chosen with the value item and is
                    ' right-aligned.
                    DataGridView1.Columns(Index).DefaultCellStyle.Format = sSumDecimals
                    DataGridView1.Columns(Index).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Next

                ' Add rows
                If PivotMaker.Table.Rows.Count > 0 Then
                    ' Rows are sorted on the Level column and copied by ItemArray. This relies on
                    ' the grid columns having been added in the same order as the pivot table's
                    ' columns.
                    For Each Row As DataRow In PivotMaker.Table.Select("", "Level asc")
                        DataGridView1.Rows.Add(Row.ItemArray)
                    Next
                End If

                ' Ratios and averages get no totals, because adding them across cells gives no
                ' meaningful figure. The listed items are the ones whose final step is a division.
                Select Case CType(CheckedListBox2.CheckedItems(0), ObjectName(Of StatisticsValueItems)).Obj
                    Case StatisticsValueItems.NetCoverage, StatisticsValueItems.DiscountPercentage, StatisticsValueItems.CommissionPercentage, StatisticsValueItems.CountPerOrder, StatisticsValueItems.AmountPerOrder, StatisticsValueItems.AmountPerCount, StatisticsValueItems.GrossProfitPercentage, StatisticsValueItems.GrossAmountPerOrder, StatisticsValueItems.GrossAmountPerCount
                        ' Dont add sum total in percentage rows
                    Case Else
                        '' Sum totals
                        Dim ColIndex As Integer = DataGridView1.Columns.Add("Sum", "Sum") 'Create new column
                        ' The Sum column uses the same number format as the value columns, in
                        ' bold.
                        DataGridView1.Columns(ColIndex).DefaultCellStyle.Format = sSumDecimals
                        DataGridView1.Columns(ColIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        DataGridView1.Columns(ColIndex).DefaultCellStyle.Font = New System.Drawing.Font(DataGridView1.DefaultCellStyle.Font.Name, DataGridView1.DefaultCellStyle.Font.Size, FontStyle.Bold)

                        ' Set sum row for each row
                        For Each Row As DataGridViewRow In DataGridView1.Rows
                            ' Adds each row's cells from column 1 on, skipping the Level column,
                            ' and skips DBNull cells. The sum is built by late-bound addition, so
                            ' each cell must hold a number. The new Sum cell is still empty when
                            ' the loop reaches it and adds nothing.
                            Dim RowSum As Decimal = 0
                            For i As Integer = 1 To ColIndex
                                If Row.Cells(i).Value IsNot DBNull.Value Then
                                    RowSum += Row.Cells(i).Value
                                End If
                            Next
                            ' For example, rows holding 10, 20 and 5, 5 get row sums of 30 and 10.
                            Row.Cells(ColIndex).Value = RowSum
                        Next


                        'Add sum collumn to table
                        Dim SumRowTable As New DataGridViewRow
                        ' The totals row is built by hand, with one text cell per grid column
                        ' including the Sum column.
                        SumRowTable.DefaultCellStyle.Font = New System.Drawing.Font(DataGridView1.DefaultCellStyle.Font.Name, DataGridView1.DefaultCellStyle.Font.Size, FontStyle.Bold)
                        For j As Integer = 1 To DataGridView1.Columns.Count
                            SumRowTable.Cells.Add(New DataGridViewTextBoxCell)
                        Next
                        ' The first cell carries the row label in the Level column.
                        SumRowTable.Cells(0).Value = "Sum"

                        'Add sum value to collumn
                        For SumColIndex As Integer = 1 To DataGridView1.Columns.Count - 1
                            Dim RowSum As Decimal = 0
                            For Each Row As DataGridViewRow In DataGridView1.Rows
                                If Row.Cells(SumColIndex).Value IsNot DBNull.Value Then
                                    RowSum += Row.Cells(SumColIndex).Value
                                End If
                            Next
                            SumRowTable.Cells(SumColIndex).Value = RowSum
                        Next

                        'Add sum collumn to DataGridView table
                        DataGridView1.Rows.Add(SumRowTable)
                End Select

                ' Freezing the Level column keeps the row labels visible while scrolling across
                ' many value columns.
                DataGridView1.Columns(0).Frozen = True
                ' Sizes every column to fit all its cells, including the totals row.
                DataGridView1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

                ' The status window is closed when the pivot has been built, or earlier if the query fails.
                Status.Unload()
            Else
                ' Shown when the group-item count is not exactly two, whether it is fewer or more.
                MessageBox.Show("Du kan kun velge to nivåer")
            End If
        Else
            ' Shown when the value-item count is not exactly one; this check is made before the
            ' group count is looked at.
            MsgBox("Du kan kun velge ett datafelt")
        End If
    End Sub

    ''' <summary>
    ''' The "same period every year" condition: the month and day of the date column, shifted by
    ''' HourOffset hours, fall within the pickers' month and day. A window whose start month/day
    ''' comes after its end month/day runs over New Year, so either bound is enough.
    ''' </summary>
    Private Function SamePeriodEveryYearFilter(ByVal DateColumn As String, ByVal HourOffset As Integer) As String
        ' The window is tested on the same hour-shifted date as the grouping and the range, while
        ' the picker bounds themselves are used unshifted.
        Dim WindowDate As String = DateColumn
        If HourOffset <> 0 Then WindowDate = "dateadd(hh," & HourOffset & "," & DateColumn & ")"
        Dim WindowJoin As String = " and "
        ' Month*100+day gives a sortable key. A start of 1215 and an end of 115 means the window
        ' crosses New Year, so "or" is used, and a date with month 1 and day 10 fails the start
        ' test but passes the end test. With start 301 and end 531, "and" keeps only dates that
        ' pass both tests.
        If DateTimePicker1.Value.Month * 100 + DateTimePicker1.Value.Day > DateTimePicker2.Value.Month * 100 + DateTimePicker2.Value.Day Then WindowJoin = " or "
        ' Each bound compares the month first and looks at the day only when the months are equal,
        ' so a window from month 3 day 1 to month 5 day 31 keeps every day of month 4.
        Return " and ((month(" & WindowDate & ")>month(@FromDate) or (month(" & WindowDate & ")=month(@FromDate) and day(" & WindowDate & ")>=day(@FromDate)))" & WindowJoin &
            "(month(" & WindowDate & ")<month(@ToDate) or (month(" & WindowDate & ")=month(@ToDate) and day(" & WindowDate & ")<=day(@ToDate))))"
    End Function

End Class
