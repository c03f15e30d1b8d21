Imports System.ComponentModel
Imports PCKBO

Partial Public Class StatisticsForm
    Inherits Form

''' <summary>
''' Builds one SQL query from the chosen grouping fields, measures, dates and filters. It then fills
''' DataGridView1 with one row per result row, subtotal rows per grouping level and a grand total,
''' and fills mDiagramData for the chart. The query runs synchronously on the calling thread.
''' </summary>
Public Sub GenerateData()
    ' Removing before adding keeps exactly one subscription of DataGridView1_SortCompare, however
    ' often GenerateData runs. RemoveHandler on a handler that is not attached does nothing, so
    ' the first run works the same way. Without the pair, every run would add one more
    ' subscription and the handler would fire once per earlier run on each sort.
    RemoveHandler DataGridView1.SortCompare, AddressOf DataGridView1_SortCompare
    AddHandler DataGridView1.SortCompare, AddressOf DataGridView1_SortCompare
    ' The select text puts a comma after the grouping expressions and ends with the joined
    ' HeadValues, so the query needs at least one HeadValues entry. Every measure case below adds
    ' at least one, which is why a checked measure is the condition for building anything at all.
    If CheckedListBox2.CheckedItems.Count > 0 Then
        ' The status window is created before the SQL is built and is closed through Unload in the
        ' Finally block. DisplayText replaces its text when the query starts and again when
        ' summing starts.
        Dim Holder As New GARSATOR.Status("Klargjør...")
        Dim DateField As String
        ' ComboBox1 picks the date column used by the range, the date groupings and the Ukedag
        ' filter. Any other index falls back to the invoice date.
        Select Case ComboBox1.SelectedIndex
            Case 0
                DateField = "Orders.InvoiceDate"
            Case 1
                DateField = "Orders.OrderDate"
            Case 2
                DateField = "Orders.DeliveryDate"
            Case 3
                DateField = "OrderLines.OrderLineDate"
            Case Else
                DateField = "Orders.InvoiceDate"
        End Select
        ' Records which filter and row-limit lists this result was built from.
        mActiveFilters = mStatisticsFilters
        mActiveRowLimit = mStatisticsRowLimit
        ' Indexes 1 to 7 line up with datepart(dw) under Set DateFirst 1. Index 0 holds the
        ' fallback label.
        Dim Weekdays() As String = {"Ukjent", "Mandag", "Tirsdag", "Onsdag", "Torsdag", "Fredag", "Lørdag", "Søndag"}
        ' Columns are rebuilt in a fixed order, grouping fields first and measures after. Every
        ' later index into grid rows depends on that order: grouping field i is column i and
        ' checked measure j is column ValueCount + 1 + j.
        DataGridView1.Columns.Clear()
        ' The connection is opened only inside the Try block below, and the Finally block closes
        ' it. Building the SQL text and adding parameters needs no open connection, so all of that
        ' happens first.
        Dim SqlConnection As New SqlClient.SqlConnection(PELLANOR.Database.CurrentDatabase & ";Connection Timeout=300")
        ' The command exists before its text. Parameters and text are attached step by step, and
        ' the command runs once, after the text is complete.
        Dim SqlCommand As SqlClient.SqlCommand = SqlConnection.CreateCommand
        ' HeadGroups holds one select expression per checked grouping field, in check order.
        ' GroupBy2 holds extra GROUP BY columns that are never shown, such as
        ' orderlines.articleid. HeadValues holds the measure aggregates plus helper columns like
        ' ArtId and l. Because HeadValues follows HeadGroups in the select list, its first entry
        ' is reader column ValueCount + 1.
        Dim HeadGroups, GroupBy2, HeadValues As New ArrayList
        ' SqlJoin keeps join clauses in the order they are first requested and is concatenated
        ' after the base FROM with no separator, so each entry carries its own leading space.
        Dim SqlJoin As New ArrayList
        ' ValueCount counts the checked entries of CheckedListBox1, which holds the grouping
        ' fields, and is the index of the last one. GroupCount is the index of the last measure in
        ' CheckedListBox2. Either is -1 when nothing is checked.
        Dim GroupCount As Integer = CheckedListBox2.CheckedItems.Count - 1
        Dim ValueCount As Integer = CheckedListBox1.CheckedItems.Count - 1
        ' Index k of these arrays is subtotal level k. Level k covers rows sharing the first k
        ' grouping values, level 0 is the grand total, and level ValueCount collects the raw rows.
        Dim Sums(ValueCount) As Dictionary(Of String, Decimal)
        ' SumGroups holds ShareIncome cells and ValuesInSum holds ShareAmount cells, each at the
        ' level whose total will become their base. The cells keep raw values until that level
        ' closes and are then divided in place. With no grouping fields, ValueCount is -1 and all
        ' four arrays are empty.
        Dim SumGroups(ValueCount) As List(Of DataGridViewCell)
        Dim ValuesInSum(ValueCount) As List(Of DataGridViewCell)
        ' Index 0 is never used, because level 0 never breaks.
        Dim CurrentGroups(ValueCount) As String
        ' The NumericUpDown value becomes a whole number of hours, and that number is pasted into
        ' the SQL text as a literal, as in dateadd(hh,-2,Orders.InvoiceDate) for a shift of -2. It
        ' is not a parameter, so every expression that uses it is rebuilt as text on each run.
        Dim TimeZoneDiff As Integer = CInt(NumericUpDown1.Value)

        ' A fresh dictionary is built on each run, so no series from an earlier result survives.
        ' Its outer key means different things in the two layouts: a measure name with one
        ' grouping field, and a label of the first grouping field with two or more.
        mDiagramData = New Dictionary(Of String, Dictionary(Of String, Decimal))
        ' The chart layout depends on the number of grouping fields. With one, there is a series
        ' per measure over the grouping values. With two or more, the values of the first grouping
        ' field are split by the second, for the first measure only.
        If ValueCount <> -1 Then
            If ValueCount = 0 Then
                ' One empty series is created per checked measure, keyed by the measure's display
                ' name. The row loop fills each one by group label.
                For Each SI As ObjectName(Of StatisticsValueItems) In CheckedListBox2.CheckedItems
                    mDiagramData.Add(SI.Name, New Dictionary(Of String, Decimal))
                Next
                mDiagramGroupName = String.Empty
                ' With a single grouping field, its name goes into mDiagramSubGroupName, and the
                ' group and value names are emptied.
                mDiagramSubGroupName = CType(CheckedListBox1.CheckedItems(0), ObjectName(Of StatisticsGroupItems)).Name
                mDiagramValueName = String.Empty
            Else
                ' ValueCount is at least 1 here, so CheckedItems(1) exists. The outer measure
                ' check guarantees that CheckedItems(0) of CheckedListBox2 exists too.
                mDiagramGroupName = CType(CheckedListBox1.CheckedItems(0), ObjectName(Of StatisticsGroupItems)).Name
                mDiagramValueName = CType(CheckedListBox2.CheckedItems(0), ObjectName(Of StatisticsValueItems)).Name
                mDiagramSubGroupName = CType(CheckedListBox1.CheckedItems(1), ObjectName(Of StatisticsGroupItems)).Name
            End If
        End If


        ' Grouping fields become the first grid columns in check order. Their SQL goes into
        ' HeadGroups at the same positions, so reader column i is grouping field i.
        For Each CI As ObjectName(Of StatisticsGroupItems) In CheckedListBox1.CheckedItems
            ' The item's Name serves as both the column name and its header text.
            DataGridView1.Columns.Add(CI.Name, CI.Name)
            ' Each case shown adds exactly one HeadGroups entry, which keeps reader column i
            ' aligned with grouping field i. A new case must do the same, and any table it reads
            ' must be joined through SqlJoin with exactly the text the other cases use.
            Select Case CI.Obj
                Case StatisticsGroupItems.Year
                    ' The hour shift is applied both here and in the date range filter, so a row
                    ' falls into the group and range of its shifted time. Example: 23:30 with a
                    ' shift of 2 becomes 01:30 on the next day.
                    If TimeZoneDiff = 0 Then
                        HeadGroups.Add("Year(" & DateField & ")")
                    Else
                        HeadGroups.Add("Year(dateadd(hh," & TimeZoneDiff & "," & DateField & "))")
                    End If
                Case StatisticsGroupItems.Quarter
                    ' Example: an August date gives quarter 3. With a shift of 1, a row at 23:30
                    ' on 30 June becomes 00:30 on 1 July and also lands in quarter 3.
                    If NumericUpDown1.Value = 0 Then
                        HeadGroups.Add("datepart(quarter, " & DateField & ")")
                    Else
                        HeadGroups.Add("datepart(quarter, dateadd(hh," & TimeZoneDiff & "," & DateField & "))")
                    End If
                Case StatisticsGroupItems.Month
                    If NumericUpDown1.Value = 0 Then
                        HeadGroups.Add("Month(" & DateField & ")")
                    Else
                        HeadGroups.Add("Month(dateadd(hh," & TimeZoneDiff & "," & DateField & "))")
                    End If
                Case StatisticsGroupItems.Week
                    If NumericUpDown1.Value = 0 Then
                        ' dbo.ISOWeek is a database function called by name, so the query fails on
                        ' a database that lacks it. Week numbers repeat every year, so unless Year
                        ' is grouped before Week, week 5 of two different years falls into one
                        ' row.
                        HeadGroups.Add("dbo.ISOWeek(" & DateField & ")")
                    Else
                        HeadGroups.Add("dbo.ISOWeek(dateadd(hh," & TimeZoneDiff & "," & DateField & "))")
                    End If
                Case StatisticsGroupItems.Day
                    If NumericUpDown1.Value = 0 Then
                        ' Day of month only, 1 to 31. The same day in different months merges into
                        ' one row unless Month or Date is grouped as well.
                        HeadGroups.Add("datepart(day, " & DateField & ")")
                    Else
                        HeadGroups.Add("datepart(day, dateadd(hh," & TimeZoneDiff & "," & DateField & "))")
                    End If
                Case StatisticsGroupItems.Weekday
                    If NumericUpDown1.Value = 0 Then
                        ' The raw weekday number is what the query groups and sorts on, so rows
                        ' come out Monday first. Only the rendering step turns the number into a
                        ' name.
                        HeadGroups.Add("datepart(dw, " & DateField & ")")
                    Else
                        HeadGroups.Add("datepart(dw, dateadd(hh," & TimeZoneDiff & "," & DateField & "))")
                    End If
                Case StatisticsGroupItems.Hour
                    If NumericUpDown1.Value = 0 Then
                        ' Hour of day 0 to 23 of the shifted time. For example, 22:15 with a shift
                        ' of 3 gives hour 1 of the next day.
                        HeadGroups.Add("datepart(hour, " & DateField & ")")
                    Else
                        HeadGroups.Add("datepart(hour, dateadd(hh," & TimeZoneDiff & "," & DateField & "))")
                    End If
                Case StatisticsGroupItems.OrderId
                    ' Grouping on orderid gives one row per order, so OrderCount is 1 on every
                    ' data row of that grouping.
                    HeadGroups.Add("orders.orderid")
                Case StatisticsGroupItems.CustomerGroup
                    ' A customer without a group yields NULL here. NULL renders as empty text, and
                    ' such rows form one group of their own.
                    HeadGroups.Add("customergroups.name")
                    ' Joins are de-duplicated by exact string. Every use of a table must therefore
                    ' have identical text, or the table appears twice under one alias and the
                    ' query fails. Joins are appended in the order first requested, so a join that
                    ' refers to another table, such as customergroups or PostalCodes referring to
                    ' customers, must come after it.
                    AddToUniqueArrayList(SqlJoin, " left join customers on customers.customerid=orders.customerid")
                    AddToUniqueArrayList(SqlJoin, " left join customergroups on customergroups.customergroupid=customers.customergroupid")
                Case StatisticsGroupItems.CustomerGroup2
                    HeadGroups.Add("customergroup2s.name")
                    AddToUniqueArrayList(SqlJoin, " left join customers on customers.customerid=orders.customerid")
                    AddToUniqueArrayList(SqlJoin, " left join customergroup2s on customergroup2s.customergroup2id=customers.customergroup2id")
                Case StatisticsGroupItems.CustomerNo
                    ' Customer number and customer name both select Orders.CustomerId. The
                    ' rendering step turns the same id into either CustomerNo or Name, and stores
                    ' a Customer object in the row Tag.
                    HeadGroups.Add("Orders.CustomerId")
                Case StatisticsGroupItems.Customer
                    HeadGroups.Add("Orders.CustomerId")
                Case StatisticsGroupItems.Location
                    ' The location id is turned into a name only when the row is rendered, and a
                    ' NULL location leaves the cell empty.
                    HeadGroups.Add("Orderlines.LocationId")
                Case StatisticsGroupItems.Country
                    HeadGroups.Add("Countries.name")
                    AddToUniqueArrayList(SqlJoin, " left join customers on customers.customerid=orders.customerid")
                    ' Countries is reached through the customer's mailing country, so the customer
                    ' join is requested first and therefore comes before it in the text.
                    AddToUniqueArrayList(SqlJoin, " left join Countries on Countries.CountryId=customers.MailingCountryId")
                Case StatisticsGroupItems.Employee
                    HeadGroups.Add("Employees.Name")
                    ' Employees is joined here without an alias for the line's employee.
                    ' AccountManager and OrderOwner join the same table under their own aliases,
                    ' so all three can appear in one query without a name clash.
                    AddToUniqueArrayList(SqlJoin, " left join Employees on Employees.EmployeeId=orderlines.Employeeid")
                Case StatisticsGroupItems.ArticleGroup1
                    HeadGroups.Add("articles.maingroupid")
                    ' Every article-based case requests this exact string, so articles is joined
                    ' once however many of those cases are checked.
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ArticleGroup2
                    HeadGroups.Add("articles.articlegroup2id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ArticleGroup3
                    HeadGroups.Add("articles.articlegroup3id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.Supplier
                    HeadGroups.Add("articles.SupplierID")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.Article
                    ' The label is selected as text, and the query both groups and orders by it.
                    ' CheckBox2 only decides which number is shown before the name.
                    If CheckBox2.Checked Then
                        ' If either part is NULL, the whole label is NULL. CheckBox2 switches
                        ' between the supplier article number and the article number.
                        HeadGroups.Add("articles.supplierarticleno + ' - ' + articles.name")
                    Else
                        HeadGroups.Add("articles.articleno + ' - ' + articles.name")
                    End If
                    ' ArtId and the GROUP BY on articleid keep exactly one article per row, and
                    ' the id is later stored in the cell Tag. Two articles with the same label
                    ' stay as separate rows.
                    AddToUniqueArrayList(HeadValues, "orderlines.articleid as ArtId")
                    AddToUniqueArrayList(GroupBy2, "orderlines.articleid")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.Barcode
                    HeadGroups.Add("eannos.eanno")
                    ' min(eanno) keeps one barcode per article and size/colour. Each line then
                    ' joins at most one row, so its amounts are not counted once per barcode.
                    AddToUniqueArrayList(SqlJoin, " left join (select articleid, sizecolorid, min(eanno) as eanno from eannos group by articleid, sizecolorid) as eannos on eannos.articleid=orderlines.articleid and isnull(eannos.sizecolorid,0)=isnull(orderlines.sizecolorid,0)")
                Case StatisticsGroupItems.OrderType
                    ' The raw order type number is selected. The rendering step converts it
                    ' through the OrderType enum's type converter.
                    HeadGroups.Add("orders.ordertype")
                Case StatisticsGroupItems.Department
                    HeadGroups.Add("orderlines.DepartmentID")
                Case StatisticsGroupItems.Project
                    HeadGroups.Add("orderlines.ProjectID")
                Case StatisticsGroupItems.AcObject
                    HeadGroups.Add("orderlines.AcObjectID")
                Case StatisticsGroupItems.SizeColor
                    HeadGroups.Add("orderlines.SizeColorID")
                Case StatisticsGroupItems.AlternativeVat
                    ' ReducedTax is grouped raw and shown through ToString when the row is
                    ' rendered.
                    HeadGroups.Add("orders.ReducedTax")
                Case StatisticsGroupItems.VatPercentage
                    HeadGroups.Add("orderlines.VatPercentage")
                Case StatisticsGroupItems.PostingGroup
                    ' The posting group id is grouped, and rendering shows the Name of a
                    ' PostingGroup built from it.
                    HeadGroups.Add("articles.postinggroupid")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.VatBase
                    ' The stored VatBase number is grouped, and rendering converts it through the
                    ' VatBase enum converter.
                    HeadGroups.Add("orderlines.vatbase")
                Case StatisticsGroupItems.DaysTakingGroup
                    HeadGroups.Add("orders.DaysTakingGroupID")
                Case StatisticsGroupItems.OrderLineHour
                    ' Uses the order line's own time, unshifted and independent of the date column
                    ' chosen in ComboBox1.
                    HeadGroups.Add("datepart(hour, orderlines.orderlineDate)")
                Case StatisticsGroupItems.ArticleNo
                    If CheckBox2.Checked Then
                        ' With CheckBox2 checked, rows are labelled and sorted by the supplier
                        ' article number, otherwise by the article's own number. Either way
                        ' articleid goes into GroupBy2, so two articles sharing a number stay as
                        ' separate rows.
                        HeadGroups.Add("articles.supplierarticleno")
                    Else
                        HeadGroups.Add("articles.articleno")
                    End If
                    AddToUniqueArrayList(HeadValues, "orderlines.articleid as ArtId")
                    AddToUniqueArrayList(GroupBy2, "orderlines.articleid")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ArticleName
                    ' Same-named articles sort next to each other, but the articleid in GroupBy2
                    ' still gives each article its own row.
                    HeadGroups.Add("articles.name")
                    AddToUniqueArrayList(HeadValues, "orderlines.articleid as ArtId")
                    AddToUniqueArrayList(GroupBy2, "orderlines.articleid")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.Color
                    ' Color and ColorCode select the same SizeColors.ColorId. They differ only in
                    ' whether the cached colour's Name or Code is shown.
                    HeadGroups.Add("SizeColors.ColorId")
                    ' Performs the same check as AddToUniqueArrayList, written inline. The string
                    ' must stay identical to the one used for SupplierArtNo so that SizeColors is
                    ' joined only once.
                    If Not SqlJoin.Contains(" left join SizeColors on SizeColors.SizeColorId=orderlines.SizeColorId") Then
                        SqlJoin.Add(" left join SizeColors on SizeColors.SizeColorId=orderlines.SizeColorId")
                    End If
                Case StatisticsGroupItems.ColorCode
                    HeadGroups.Add("SizeColors.ColorId")
                    If Not SqlJoin.Contains(" left join SizeColors on SizeColors.SizeColorId=orderlines.SizeColorId") Then
                        SqlJoin.Add(" left join SizeColors on SizeColors.SizeColorId=orderlines.SizeColorId")
                    End If
                Case StatisticsGroupItems.Size
                    ' Size and SizeCode share SizeColors.SizeId in the same way and differ only in
                    ' rendering.
                    HeadGroups.Add("SizeColors.SizeId")
                    If Not SqlJoin.Contains(" left join SizeColors on SizeColors.SizeColorId=orderlines.SizeColorId") Then
                        SqlJoin.Add(" left join SizeColors on SizeColors.SizeColorId=orderlines.SizeColorId")
                    End If
                Case StatisticsGroupItems.SizeCode
                    HeadGroups.Add("SizeColors.SizeId")
                    If Not SqlJoin.Contains(" left join SizeColors on SizeColors.SizeColorId=orderlines.SizeColorId") Then
                        SqlJoin.Add(" left join SizeColors on SizeColors.SizeColorId=orderlines.SizeColorId")
                    End If
                Case StatisticsGroupItems.InvoiceNo
                    ' The invoice number is shown as text, and a NULL renders as an empty cell.
                    HeadGroups.Add("Orders.InvoiceNo")
                Case StatisticsGroupItems.Manufacturer
                    HeadGroups.Add("articles.ManufacturerId")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ProductLine
                    HeadGroups.Add("articles.ProductLineId")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.OrderTemplate
                    ' The template id is grouped raw. Rendering looks up its name and leaves the
                    ' cell empty for NULL.
                    HeadGroups.Add("orders.OrderTemplateId")
                Case StatisticsGroupItems.ArticleCategory1
                    ' The thirteen category cases differ only in the column number. Each reads
                    ' from articles and requests the shared articles join.
                    HeadGroups.Add("articles.ArticleCategory1Id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ArticleCategory2
                    HeadGroups.Add("articles.ArticleCategory2Id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ArticleCategory3
                    HeadGroups.Add("articles.ArticleCategory3Id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ArticleCategory4
                    HeadGroups.Add("articles.ArticleCategory4Id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ArticleCategory5
                    HeadGroups.Add("articles.ArticleCategory5Id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ArticleCategory6
                    HeadGroups.Add("articles.ArticleCategory6Id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ArticleCategory7
                    HeadGroups.Add("articles.ArticleCategory7Id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ArticleCategory8
                    HeadGroups.Add("articles.ArticleCategory8Id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ArticleCategory9
                    HeadGroups.Add("articles.ArticleCategory9Id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ArticleCategory10
                    HeadGroups.Add("articles.ArticleCategory10Id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ArticleCategory11
                    HeadGroups.Add("articles.ArticleCategory11Id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ArticleCategory12
                    HeadGroups.Add("articles.ArticleCategory12Id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.ArticleCategory13
                    HeadGroups.Add("articles.ArticleCategory13Id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.SupplierArtNo
                    ' nullif turns an empty size/colour supplier number into NULL, so the
                    ' article's own supplier number is used instead. The same fallback applies
                    ' when the line has no size/colour.
                    HeadGroups.Add("isnull(nullif(SizeColors.SupplierArtNo,''),articles.supplierarticleno)")
                    ' Both joins use exactly the strings of the other article and size cases.
                    ' Checking SupplierArtNo together with Color or Size therefore still joins
                    ' each table once.
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                    AddToUniqueArrayList(SqlJoin, " left join SizeColors on SizeColors.SizeColorId=orderlines.SizeColorId")
                Case StatisticsGroupItems.InvoicedCustomerNo, StatisticsGroupItems.InvoicedCustomer
                    ' The two invoiced-customer items share one case and one select expression.
                    ' Rendering turns the id into a customer number or a name and puts a Customer
                    ' object in the row Tag.
                    HeadGroups.Add("Orders.InvoicedCustomerId")
                Case StatisticsGroupItems.Gender
                    ' The stored gender value is grouped and rendered through the Gender enum
                    ' converter. An order whose customer is missing gives NULL here.
                    HeadGroups.Add("customers.gender")
                    AddToUniqueArrayList(SqlJoin, " left join customers on customers.customerid=orders.customerid")
                Case StatisticsGroupItems.Municipality
                    ' PostalCodes is matched on the customer's mailing zip. A customer whose zip
                    ' has no PostalCodes row gives a NULL municipality and an empty label.
                    HeadGroups.Add("PostalCodes.MunicipalityName")
                    AddToUniqueArrayList(SqlJoin, " left join customers on customers.customerid=orders.customerid")
                    AddToUniqueArrayList(SqlJoin, " left join PostalCodes on customers.mailingzip=PostalCodes.PostalCode")
                Case StatisticsGroupItems.County
                    HeadGroups.Add("PostalCodes.CountyName")
                    AddToUniqueArrayList(SqlJoin, " left join customers on customers.customerid=orders.customerid")
                    AddToUniqueArrayList(SqlJoin, " left join PostalCodes on customers.mailingzip=PostalCodes.PostalCode")
                Case StatisticsGroupItems.AgeGroup
                    ' Bands birthdates relative to the current server date, tested oldest first.
                    ' Example: someone born 30 years ago fails the 67 and 45 tests and passes the
                    ' 25 test, giving '25-44'. A NULL birthdate gives 'Ikke angitt'.
                    HeadGroups.Add("case when customers.Birthdate is null then 'Ikke angitt' when customers.Birthdate<dateadd(year,-67,getdate()) then '67-' when customers.Birthdate<dateadd(year,-45,getdate()) then '45-66' when customers.Birthdate<dateadd(year,-25,getdate()) then '25-44' when customers.Birthdate<dateadd(year,-19,getdate()) then '19-24' else '0-18' end")
                    AddToUniqueArrayList(SqlJoin, " left join customers on customers.customerid=orders.customerid")
                Case StatisticsGroupItems.DaystakingNo
                    ' The day-takings row is found by matching the order's invoice number against
                    ' daystakingid.
                    HeadGroups.Add("daystakings.CashSpecificationNo")
                    AddToUniqueArrayList(SqlJoin, " left join daystakings on orders.invoiceno=daystakings.daystakingid")
                Case StatisticsGroupItems.AccountManager
                    HeadGroups.Add("AccountManager.name")
                    AddToUniqueArrayList(SqlJoin, " left join customers on customers.customerid=orders.customerid")
                    ' The alias keeps this Employees join apart from the line-employee and
                    ' order-owner joins, so the three can be grouped together.
                    AddToUniqueArrayList(SqlJoin, " left join Employees as AccountManager on AccountManager.EmployeeId=customers.Employeeid")
                Case StatisticsGroupItems.Date
                    If NumericUpDown1.Value = 0 Then
                        ' Casting to date drops the time, so every line of one calendar day falls
                        ' into one group. Rendering shows the value with the short date format.
                        HeadGroups.Add("cast(" & DateField & " as date)")
                    Else
                        HeadGroups.Add("cast(dateadd(hh," & TimeZoneDiff & "," & DateField & ") as date)")
                    End If
                Case StatisticsGroupItems.AgeGroup2
                    ' datediff(year) counts calendar-year boundaries, not birthdays. Integer /5*5
                    ' then rounds down to a multiple of 5, so a difference of 37 gives '35+'. A
                    ' NULL birthdate makes the whole string NULL, and isnull returns 'Ikke
                    ' angitt'.
                    HeadGroups.Add("isnull(CAST(datediff(year,customers.Birthdate,getdate())/5*5 as varchar)+'+','Ikke angitt')")
                    AddToUniqueArrayList(SqlJoin, " left join customers on customers.customerid=orders.customerid")
                Case StatisticsGroupItems.WebGroup1
                    ' The web group cases group the raw id and render it through the matching web
                    ' article group object's Name.
                    HeadGroups.Add("articles.webarticlegroup1id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.WebGroup2
                    HeadGroups.Add("articles.webarticlegroup2id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.WebGroup3
                    HeadGroups.Add("articles.webarticlegroup3id")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsGroupItems.OrderOwner
                    ' OrderOwner comes from Orders.EmployeeId, the order's employee. The Employee
                    ' grouping uses the employee on each order line instead.
                    HeadGroups.Add("OrderOwner.name")
                    AddToUniqueArrayList(SqlJoin, " left join Employees as OrderOwner on OrderOwner.EmployeeId=Orders.EmployeeId")
                Case StatisticsGroupItems.Account
                    ' pg.account is NULL when no posting-group row matches the line's percentage.
                    ' All such lines form one group with an empty label.
                    HeadGroups.Add("pg.account")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                    ' Maps a posting group and VAT percentage to an account. FreeAccount carries
                    ' percentage 0, Account goes with the Vat1 rate and Account2 with the Vat2
                    ' rate. union drops identical rows, and lines whose VatPercentage matches none
                    ' get a NULL account. The table refers to Articles, so the articles join is
                    ' added before it.
                    AddToUniqueArrayList(SqlJoin, " left join (select PostingGroupid, 0 as [Percentage], FreeAccount as [Account] from PostingGroups union select PostingGroupID, Percentage, Account from PostingGroups inner join Vats on PostingGroups.Vat1ID=Vats.VatID union select PostingGroupID, Percentage, Account2 as account from PostingGroups inner join Vats on PostingGroups.Vat2ID=Vats.VatID) as PG on Articles.PostingGroupID=PG.PostingGroupID and OrderLines.VatPercentage=PG.Percentage")
            End Select
        Next
        ' Measures follow as columns. Each appends aggregates under fixed aliases that the row,
        ' subtotal and total code read back by name.
        For Each CI As ObjectName(Of StatisticsValueItems) In CheckedListBox2.CheckedItems
            ' Measure columns are added after all the grouping columns. The diagram code depends
            ' on this when it reads the first measure from cell ValueCount + 1.
            DataGridView1.Columns.Add(CI.Name, CI.Name)
            Select Case CI.Obj
                Case StatisticsValueItems.Count
                    ' The alias letters are the link between the select list and the reading code.
                    ' Each must match the name read back from SqlReader and used as a key in Sums,
                    ' so renaming one here means renaming every read of it.
                    HeadValues.Add("sum(orderlines.count) as a")
                Case StatisticsValueItems.Amount
                    HeadValues.Add("sum(orderlines.NetAmount) as b")
                Case StatisticsValueItems.Cost
                    ' Cost is multiplied by the line count before summing, so 3 units at cost 40
                    ' add 120.
                    HeadValues.Add("sum(orderlines.cost * orderlines.count) as c")
                Case StatisticsValueItems.NetIncome
                    ' Derived measures add only the base aggregates they need, checking the exact
                    ' string so that a shared alias such as b appears once in the select list.
                    If Not HeadValues.Contains("sum(orderlines.NetAmount) as b") Then
                        HeadValues.Add("sum(orderlines.NetAmount) as b")
                    End If
                    If Not HeadValues.Contains("sum(orderlines.cost * orderlines.count) as c") Then
                        HeadValues.Add("sum(orderlines.cost * orderlines.count) as c")
                    End If
                Case StatisticsValueItems.NetCoverage
                    If Not HeadValues.Contains("sum(orderlines.NetAmount) as b") Then
                        HeadValues.Add("sum(orderlines.NetAmount) as b")
                    End If
                    If Not HeadValues.Contains("sum(orderlines.cost * orderlines.count) as c") Then
                        HeadValues.Add("sum(orderlines.cost * orderlines.count) as c")
                    End If
                Case StatisticsValueItems.DiscountAmount
                    ' Per line, count times price minus net amount gives the discount. 2 units at
                    ' price 100 with net 150 add 50.
                    HeadValues.Add("sum(orderlines.Count*orderlines.Price-orderlines.NetAmount) as d")
                Case StatisticsValueItems.DiscountPercentage
                    If Not HeadValues.Contains("sum(orderlines.NetAmount) as b") Then
                        HeadValues.Add("sum(orderlines.NetAmount) as b")
                    End If
                    If Not HeadValues.Contains("sum(orderlines.Count*orderlines.Price-orderlines.NetAmount) as d") Then
                        HeadValues.Add("sum(orderlines.Count*orderlines.Price-orderlines.NetAmount) as d")
                    End If
                Case StatisticsValueItems.OrderLineCount
                    ' Distinct counts are exact per row, but subtotals add the row counts. An
                    ' order spread over two rows is counted twice in their subtotal.
                    HeadValues.Add("count(distinct orderlines.orderlineid) as e")
                Case StatisticsValueItems.OrderCount
                    ' Distinct order ids are counted per result row. An order whose lines fall
                    ' into three rows counts once in each of them.
                    HeadValues.Add("count(distinct orders.orderid) as f")
                Case StatisticsValueItems.VatAmount
                    ' Gross minus net per line gives the VAT part. A gross of 125 and a net of 100
                    ' add 25.
                    HeadValues.Add("sum(orderlines.GrossAmount-orderlines.NetAmount) as g")
                Case StatisticsValueItems.AmountWithVat
                    HeadValues.Add("sum(orderlines.GrossAmount) as i")
                Case StatisticsValueItems.ShareAmount
                    ' ShareAmount needs only b from SQL. The share itself is computed in the grid
                    ' when the enclosing level closes.
                    If Not HeadValues.Contains("sum(orderlines.NetAmount) as b") Then
                        HeadValues.Add("sum(orderlines.NetAmount) as b")
                    End If
                Case StatisticsValueItems.ShareIncome
                    ' ShareIncome needs b and c, because its base is net income, b minus c.
                    If Not HeadValues.Contains("sum(orderlines.NetAmount) as b") Then
                        HeadValues.Add("sum(orderlines.NetAmount) as b")
                    End If
                    If Not HeadValues.Contains("sum(orderlines.cost * orderlines.count) as c") Then
                        HeadValues.Add("sum(orderlines.cost * orderlines.count) as c")
                    End If
                Case StatisticsValueItems.GuestCount
                    ' Spreads an order's NoOfCust evenly over its counted lines, so the shares add
                    ' back to the order's guest count. Example: 4 guests on 8 lines give 0.5 per
                    ' line. A row holding 2 of those lines shows 1, and all 8 lines together show
                    ' 4. The cast to decimal keeps 4/8 from becoming 0 through integer division.
                    HeadValues.Add("sum(Orders.NoOfCust / cast(OLC.OLC as decimal)) as h")
                    ' The line-count subquery uses the same line-type rule as the main WHERE. The
                    ' per-line shares of an order therefore add up to NoOfCust when all of its
                    ' lines are in range.
                    If Not SqlJoin.Contains(" left join (select orderid, count(orderlines.orderlineid) as OLC from orderlines where orderlines.linetype=0 or orderlines.linetype=@linetype group by orderid) as OLC on OLC.OrderId=Orders.OrderId") Then
                        SqlJoin.Add(" left join (select orderid, count(orderlines.orderlineid) as OLC from orderlines where orderlines.linetype=0 or orderlines.linetype=@linetype group by orderid) as OLC on OLC.OrderId=Orders.OrderId")
                    End If
                Case StatisticsValueItems.Commission
                    ' j multiplies each line's net amount by the commission percentage for the
                    ' line's article main group and employee.
                    If Not HeadValues.Contains("sum(orderlines.NetAmount * Commissions.Percentage) as j") Then
                        HeadValues.Add("sum(orderlines.NetAmount * Commissions.Percentage) as j")
                    End If
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                    ' Lines with no matching commission row give a NULL product, which sum skips.
                    AddToUniqueArrayList(SqlJoin, " left join commissions on articles.maingroupid=commissions.maingroupid and orderlines.employeeid=commissions.employeeid")
                Case StatisticsValueItems.CommissionPercentage
                    If Not HeadValues.Contains("sum(orderlines.NetAmount) as b") Then
                        HeadValues.Add("sum(orderlines.NetAmount) as b")
                    End If
                    If Not HeadValues.Contains("sum(orderlines.NetAmount * Commissions.Percentage) as j") Then
                        HeadValues.Add("sum(orderlines.NetAmount * Commissions.Percentage) as j")
                    End If
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                    AddToUniqueArrayList(SqlJoin, " left join commissions on articles.maingroupid=commissions.maingroupid and orderlines.employeeid=commissions.employeeid")
                Case StatisticsValueItems.Stock
                    ' Each of these stock-type measures scans the grouping fields again for
                    ' itself. The three flags decide how finely the derived tables are keyed and
                    ' which key columns go into GroupBy2.
                    Dim ArticleSelected As Boolean = False
                    Dim SizeColorSelected As Boolean = False
                    Dim LocationSelected As Boolean = False
                    ' Only article, size/colour and location items set a flag. The other listed
                    ' items match but do nothing, the same as any item that is not listed.
                    For Each GI As Object In CheckedListBox1.CheckedItems
                        Select Case CType(GI, ObjectName(Of StatisticsGroupItems)).Obj
                            Case StatisticsGroupItems.Article, StatisticsGroupItems.ArticleNo, StatisticsGroupItems.ArticleName
                                ArticleSelected = True
                            Case StatisticsGroupItems.SizeColor, StatisticsGroupItems.Color, StatisticsGroupItems.ColorCode, StatisticsGroupItems.Size, StatisticsGroupItems.SizeCode
                                SizeColorSelected = True
                            Case StatisticsGroupItems.Location
                                LocationSelected = True
                            Case StatisticsGroupItems.OrderType
                            Case StatisticsGroupItems.AlternativeVat
                            Case StatisticsGroupItems.VatPercentage
                            Case StatisticsGroupItems.VatBase
                            Case StatisticsGroupItems.PostingGroup
                            Case StatisticsGroupItems.DaysTakingGroup
                            Case StatisticsGroupItems.OrderLineHour
                        End Select
                    Next
                    ' The join key columns go into GroupBy2 so each result row covers exactly one
                    ' article, size/colour and location combination. Without this, avg would mix
                    ' the totals of different articles.
                    If ArticleSelected Then
                        AddToUniqueArrayList(GroupBy2, "orderlines.articleid")
                        If SizeColorSelected Then
                            AddToUniqueArrayList(GroupBy2, "orderlines.sizecolorid")
                            If LocationSelected Then
                                AddToUniqueArrayList(GroupBy2, "orderlines.locationid")
                                ' isnull(...,0) on both sides lets lines without a size/colour or
                                ' location match derived rows that also have none. A plain
                                ' equality never matches NULL.
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, purchaseorderlines.locationid as lid, sum([count]) as C from purchaseorderlines where linetype=2 group by articleid, sizecolorid, purchaseorderlines.locationid) as m on orderlines.articleid=m.aid and isnull(orderlines.sizecolorid,0)=isnull(m.sid,0) and isnull(orderlines.locationid,0)=isnull(m.lid,0)")
                                ' s sums order lines using the same order-type rule as the
                                ' Unchecked state of CheckBox3, with line types 0 or 3. k is
                                ' therefore the purchase-order line type 2 total minus this total.
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, orderlines.locationid as lid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid, sizecolorid, orderlines.locationid) as S on orderlines.articleid=s.aid and isnull(orderlines.sizecolorid,0)=isnull(s.sid,0) and isnull(orderlines.locationid,0)=isnull(s.lid,0)")
                            Else
                                ' Without a location grouping, totals are summed over all
                                ' locations for each article and size/colour. The stock shown is
                                ' then the total across every location.
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, sum([count]) as C from purchaseorderlines where linetype=2 group by articleid, sizecolorid) as m on orderlines.articleid=m.aid and isnull(orderlines.sizecolorid,0)=isnull(m.sid,0)")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid, sizecolorid) as S on orderlines.articleid=s.aid and isnull(orderlines.sizecolorid,0)=isnull(s.sid,0)")
                            End If
                        Else
                            If LocationSelected Then
                                AddToUniqueArrayList(GroupBy2, "orderlines.locationid")
                                ' With a location grouping but no size/colour grouping, totals are
                                ' per article and location, summed over all sizes and colours.
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, purchaseorderlines.locationid as lid, sum([count]) as C from purchaseorderlines where linetype=2 group by articleid, purchaseorderlines.locationid) as m on orderlines.articleid=m.aid and isnull(orderlines.locationid,0)=isnull(m.lid,0)")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, orderlines.locationid as lid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid, orderlines.locationid) as S on orderlines.articleid=s.aid and isnull(orderlines.locationid,0)=isnull(s.lid,0)")
                            Else
                                ' With neither, there is one total per article. An article without
                                ' any line type 2 purchase line gets no m row, and isnull turns
                                ' the missing total into 0.
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sum([count]) as C from purchaseorderlines where linetype=2 group by articleid) as m on orderlines.articleid=m.aid")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid) as S on orderlines.articleid=s.aid")
                            End If
                        End If
                        ' StockControl is selected bare as l, so it must appear in GROUP BY. It is
                        ' constant per article, so adding it does not split rows.
                        AddToUniqueArrayList(GroupBy2, "articles.StockControl")
                        ' StockControl in the select list needs the articles join. If an article
                        ' grouping already requested it, the existing entry keeps its place.
                        AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                        ' Each derived table holds one total per article, and per size/colour and
                        ' location when those are grouped. That total repeats on every order line
                        ' joined to it. avg returns it unchanged while still counting as an
                        ' aggregate. sum would multiply it by the line count, so a stock of 12
                        ' spread over 5 lines would show 60.
                        AddToUniqueArrayList(HeadValues, "avg(isnull(m.c,0)-isnull(s.c,0)) as k")
                        AddToUniqueArrayList(HeadValues, "articles.stockcontrol as l")
                    Else
                        ' Without an article grouping there is no stock figure. l is 0, which
                        ' leaves the Stock and Available cells empty. k is never read because the
                        ' test on l short-circuits.
                        AddToUniqueArrayList(HeadValues, "avg(0) as l")
                    End If
                Case StatisticsValueItems.Available
                    Dim ArticleSelected As Boolean = False
                    Dim SizeColorSelected As Boolean = False
                    Dim LocationSelected As Boolean = False
                    For Each GI As Object In CheckedListBox1.CheckedItems
                        Select Case CType(GI, ObjectName(Of StatisticsGroupItems)).Obj
                            Case StatisticsGroupItems.Article, StatisticsGroupItems.ArticleNo, StatisticsGroupItems.ArticleName
                                ArticleSelected = True
                            Case StatisticsGroupItems.SizeColor, StatisticsGroupItems.Color, StatisticsGroupItems.ColorCode, StatisticsGroupItems.Size, StatisticsGroupItems.SizeCode
                                SizeColorSelected = True
                            Case StatisticsGroupItems.Location
                                LocationSelected = True
                            Case StatisticsGroupItems.OrderType
                            Case StatisticsGroupItems.AlternativeVat
                            Case StatisticsGroupItems.VatPercentage
                            Case StatisticsGroupItems.VatBase
                            Case StatisticsGroupItems.PostingGroup
                            Case StatisticsGroupItems.DaysTakingGroup
                            Case StatisticsGroupItems.OrderLineHour
                        End Select
                    Next
                    ' Available reuses the m and S joins of Stock with identical strings, so
                    ' checking both measures joins each of those tables once. It adds o for
                    ' reserved quantities, and me and oe for the exempt locations.
                    If ArticleSelected Then
                        AddToUniqueArrayList(GroupBy2, "orderlines.articleid")
                        If SizeColorSelected Then
                            AddToUniqueArrayList(GroupBy2, "orderlines.sizecolorid")
                            If LocationSelected Then
                                AddToUniqueArrayList(GroupBy2, "orderlines.locationid")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, purchaseorderlines.locationid as lid, sum([count]) as C from purchaseorderlines where linetype=2 group by articleid, sizecolorid, purchaseorderlines.locationid) as m on orderlines.articleid=m.aid and isnull(orderlines.sizecolorid,0)=isnull(m.sid,0) and isnull(orderlines.locationid,0)=isnull(m.lid,0)")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, orderlines.locationid as lid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid, sizecolorid, orderlines.locationid) as S on orderlines.articleid=s.aid and isnull(orderlines.sizecolorid,0)=isnull(s.sid,0) and isnull(orderlines.locationid,0)=isnull(s.lid,0)")
                                ' Reserved counts order type 0 lines, plus type 2 lines without an
                                ' invoice number whose template has AffectsAvailability 1 or no
                                ' template at all. Only line types 0 or 3 count, at locations not
                                ' marked ExemptAvailability. A line with no location passes,
                                ' because the left join leaves ExemptAvailability NULL.
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, orderlines.locationid as lid, sum([count]) as c from orderlines inner join orders on orderlines.orderid=orders.orderid left join OrderTemplates on Orders.OrderTemplateID=OrderTemplates.OrderTemplateID left join locations on orderlines.locationid=locations.locationid where (OrderType=0 or (OrderType=2 and isnull(invoiceno,0)=0 and (AffectsAvailability=1 or AffectsAvailability is null))) and (LineType=0 or Linetype=3) and (locations.ExemptAvailability is null or locations.ExemptAvailability=0) group by articleid, sizecolorid, orderlines.locationid) as o on orderlines.articleid=o.aid and isnull(orderlines.sizecolorid,0)=isnull(o.sid,0) and isnull(orderlines.locationid,0)=isnull(o.lid,0)")
                                ' me is the line type 2 purchase quantity at locations with
                                ' ExemptAvailability 1. The test sits in the subquery's WHERE, so
                                ' purchase lines without a location are left out despite the left
                                ' join.
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, purchaseorderlines.locationid as lid, sum([count]) as C from purchaseorderlines left join locations on purchaseorderlines.locationid=locations.locationid where locations.ExemptAvailability=1 and linetype=2 group by articleid, sizecolorid, purchaseorderlines.locationid) as me on orderlines.articleid=me.aid and isnull(orderlines.sizecolorid,0)=isnull(me.sid,0) and isnull(orderlines.locationid,0)=isnull(me.lid,0)")
                                ' oe sums quantities at exempt locations using the same order-type
                                ' and line-type rule as S, so oe minus me mirrors k for those
                                ' locations alone.
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, orderlines.locationid as lid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid left join locations on orderlines.locationid=locations.locationid where locations.ExemptAvailability=1 and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid, sizecolorid, orderlines.locationid) as oe on orderlines.articleid=oe.aid and isnull(orderlines.sizecolorid,0)=isnull(oe.sid,0) and isnull(orderlines.locationid,0)=isnull(oe.lid,0)")
                            Else
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, sum([count]) as C from purchaseorderlines where linetype=2 group by articleid, sizecolorid) as m on orderlines.articleid=m.aid and isnull(orderlines.sizecolorid,0)=isnull(m.sid,0)")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid, sizecolorid) as S on orderlines.articleid=s.aid and isnull(orderlines.sizecolorid,0)=isnull(s.sid,0)")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, sum([count]) as c from orderlines inner join orders on orderlines.orderid=orders.orderid left join OrderTemplates on Orders.OrderTemplateID=OrderTemplates.OrderTemplateID left join locations on orderlines.locationid=locations.locationid where (OrderType=0 or (OrderType=2 and isnull(invoiceno,0)=0 and (AffectsAvailability=1 or AffectsAvailability is null))) and (LineType=0 or Linetype=3) and (locations.ExemptAvailability is null or locations.ExemptAvailability=0) group by articleid, sizecolorid) as o on orderlines.articleid=o.aid and isnull(orderlines.sizecolorid,0)=isnull(o.sid,0)")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, sum([count]) as C from purchaseorderlines left join locations on purchaseorderlines.locationid=locations.locationid where locations.ExemptAvailability=1 and linetype=2 group by articleid, sizecolorid) as me on orderlines.articleid=me.aid and isnull(orderlines.sizecolorid,0)=isnull(me.sid,0)")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid left join locations on orderlines.locationid=locations.locationid where locations.ExemptAvailability=1 and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid, sizecolorid) as oe on orderlines.articleid=oe.aid and isnull(orderlines.sizecolorid,0)=isnull(oe.sid,0)")
                            End If
                        Else
                            If LocationSelected Then
                                AddToUniqueArrayList(GroupBy2, "orderlines.locationid")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, purchaseorderlines.locationid as lid, sum([count]) as C from purchaseorderlines where linetype=2 group by articleid, purchaseorderlines.locationid) as m on orderlines.articleid=m.aid and isnull(orderlines.locationid,0)=isnull(m.lid,0)")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, orderlines.locationid as lid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid, orderlines.locationid) as S on orderlines.articleid=s.aid and isnull(orderlines.locationid,0)=isnull(s.lid,0)")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, orderlines.locationid as lid, sum([count]) as c from orderlines inner join orders on orderlines.orderid=orders.orderid left join OrderTemplates on Orders.OrderTemplateID=OrderTemplates.OrderTemplateID left join locations on orderlines.locationid=locations.locationid where (OrderType=0 or (OrderType=2 and isnull(invoiceno,0)=0 and (AffectsAvailability=1 or AffectsAvailability is null))) and (LineType=0 or Linetype=3) and (locations.ExemptAvailability is null or locations.ExemptAvailability=0) group by articleid, orderlines.locationid) as o on orderlines.articleid=o.aid and isnull(orderlines.locationid,0)=isnull(o.lid,0)")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, purchaseorderlines.locationid as lid, sum([count]) as C from purchaseorderlines left join locations on purchaseorderlines.locationid=locations.locationid where locations.ExemptAvailability=1 and linetype=2 group by articleid, purchaseorderlines.locationid) as me on orderlines.articleid=me.aid and isnull(orderlines.locationid,0)=isnull(me.lid,0)")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, orderlines.locationid as lid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid left join locations on orderlines.locationid=locations.locationid where locations.ExemptAvailability=1 and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid, orderlines.locationid) as oe on orderlines.articleid=oe.aid and isnull(orderlines.locationid,0)=isnull(oe.lid,0)")
                            Else
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sum([count]) as C from purchaseorderlines where linetype=2 group by articleid) as m on orderlines.articleid=m.aid")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid where (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid) as S on orderlines.articleid=s.aid")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sum([count]) as c from orderlines inner join orders on orderlines.orderid=orders.orderid left join OrderTemplates on Orders.OrderTemplateID=OrderTemplates.OrderTemplateID left join locations on orderlines.locationid=locations.locationid where (OrderType=0 or (OrderType=2 and isnull(invoiceno,0)=0 and (AffectsAvailability=1 or AffectsAvailability is null))) and (LineType=0 or Linetype=3) and (locations.ExemptAvailability is null or locations.ExemptAvailability=0) group by articleid) as o on orderlines.articleid=o.aid")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sum([count]) as C from purchaseorderlines left join locations on purchaseorderlines.locationid=locations.locationid where locations.ExemptAvailability=1 and linetype=2 group by articleid) as me on orderlines.articleid=me.aid")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sum([count]) as C from orderlines inner join orders on orderlines.orderid=orders.orderid left join locations on orderlines.locationid=locations.locationid where locations.ExemptAvailability=1 and (OrderType=1 or OrderType=3 or (OrderType=2 and InvoiceNo>0)) and (LineType=0 or LineType=3) group by articleid) as oe on orderlines.articleid=oe.aid")
                            End If
                        End If
                        AddToUniqueArrayList(GroupBy2, "articles.StockControl")
                        AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                        ' k is selected once even when Stock is also checked, because the text is
                        ' identical.
                        AddToUniqueArrayList(HeadValues, "avg(isnull(m.c,0)-isnull(s.c,0)) as k")
                        AddToUniqueArrayList(HeadValues, "articles.stockcontrol as l")
                        ' Column alias m is the reserved quantity from the derived table o. It
                        ' shares its letter with the derived table m, but not its meaning.
                        AddToUniqueArrayList(HeadValues, "avg(isnull(o.c,0)) as m")
                        ' Column o is the exempt locations' order-line total (oe) minus their line
                        ' type 2 purchase total (me). It has nothing to do with the derived table
                        ' also named o, which feeds column m.
                        AddToUniqueArrayList(HeadValues, "avg(isnull(oe.c,0)-isnull(me.c,0)) as o")
                    Else
                        AddToUniqueArrayList(HeadValues, "avg(0) as l")
                    End If
                ' Reserved builds only the o join and selects only an aggregate, so unlike Stock
                ' it adds no StockControl to GROUP BY.
                Case StatisticsValueItems.Reserved
                    Dim ArticleSelected As Boolean = False
                    Dim SizeColorSelected As Boolean = False
                    Dim LocationSelected As Boolean = False
                    For Each GI As Object In CheckedListBox1.CheckedItems
                        Select Case CType(GI, ObjectName(Of StatisticsGroupItems)).Obj
                            Case StatisticsGroupItems.Article, StatisticsGroupItems.ArticleNo, StatisticsGroupItems.ArticleName
                                ArticleSelected = True
                            Case StatisticsGroupItems.SizeColor, StatisticsGroupItems.Color, StatisticsGroupItems.ColorCode, StatisticsGroupItems.Size, StatisticsGroupItems.SizeCode
                                SizeColorSelected = True
                            Case StatisticsGroupItems.Location
                                LocationSelected = True
                            Case StatisticsGroupItems.OrderType
                            Case StatisticsGroupItems.AlternativeVat
                            Case StatisticsGroupItems.VatPercentage
                            Case StatisticsGroupItems.VatBase
                            Case StatisticsGroupItems.PostingGroup
                            Case StatisticsGroupItems.DaysTakingGroup
                            Case StatisticsGroupItems.OrderLineHour
                        End Select
                    Next
                    If ArticleSelected Then
                        AddToUniqueArrayList(GroupBy2, "orderlines.articleid")
                        If SizeColorSelected Then
                            AddToUniqueArrayList(GroupBy2, "orderlines.sizecolorid")
                            If LocationSelected Then
                                AddToUniqueArrayList(GroupBy2, "orderlines.locationid")
                                ' This o string matches the one used by Available, so the two
                                ' measures together join it once and share column m.
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, orderlines.locationid as lid, sum([count]) as c from orderlines inner join orders on orderlines.orderid=orders.orderid left join OrderTemplates on Orders.OrderTemplateID=OrderTemplates.OrderTemplateID left join locations on orderlines.locationid=locations.locationid where (OrderType=0 or (OrderType=2 and isnull(invoiceno,0)=0 and (AffectsAvailability=1 or AffectsAvailability is null))) and (LineType=0 or Linetype=3) and (locations.ExemptAvailability is null or locations.ExemptAvailability=0) group by articleid, sizecolorid, orderlines.locationid) as o on orderlines.articleid=o.aid and isnull(orderlines.sizecolorid,0)=isnull(o.sid,0) and isnull(orderlines.locationid,0)=isnull(o.lid,0)")
                            Else
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, sum([count]) as c from orderlines inner join orders on orderlines.orderid=orders.orderid left join OrderTemplates on Orders.OrderTemplateID=OrderTemplates.OrderTemplateID left join locations on orderlines.locationid=locations.locationid where (OrderType=0 or (OrderType=2 and isnull(invoiceno,0)=0 and (AffectsAvailability=1 or AffectsAvailability is null))) and (LineType=0 or Linetype=3) and (locations.ExemptAvailability is null or locations.ExemptAvailability=0) group by articleid, sizecolorid) as o on orderlines.articleid=o.aid and isnull(orderlines.sizecolorid,0)=isnull(o.sid,0)")
                            End If
                        Else
                            If LocationSelected Then
                                AddToUniqueArrayList(GroupBy2, "orderlines.locationid")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, orderlines.locationid as lid, sum([count]) as c from orderlines inner join orders on orderlines.orderid=orders.orderid left join OrderTemplates on Orders.OrderTemplateID=OrderTemplates.OrderTemplateID left join locations on orderlines.locationid=locations.locationid where (OrderType=0 or (OrderType=2 and isnull(invoiceno,0)=0 and (AffectsAvailability=1 or AffectsAvailability is null))) and (LineType=0 or Linetype=3) and (locations.ExemptAvailability is null or locations.ExemptAvailability=0) group by articleid, orderlines.locationid) as o on orderlines.articleid=o.aid and isnull(orderlines.locationid,0)=isnull(o.lid,0)")
                            Else
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sum([count]) as c from orderlines inner join orders on orderlines.orderid=orders.orderid left join OrderTemplates on Orders.OrderTemplateID=OrderTemplates.OrderTemplateID left join locations on orderlines.locationid=locations.locationid where (OrderType=0 or (OrderType=2 and isnull(invoiceno,0)=0 and (AffectsAvailability=1 or AffectsAvailability is null))) and (LineType=0 or Linetype=3) and (locations.ExemptAvailability is null or locations.ExemptAvailability=0) group by articleid) as o on orderlines.articleid=o.aid")
                            End If
                        End If
                        AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                        ' The same alias m as Available. AddToUniqueArrayList keeps a single copy
                        ' when both measures are checked.
                        AddToUniqueArrayList(HeadValues, "avg(isnull(o.c,0)) as m")
                    Else
                        ' nullif(0,0) is NULL, so without an article grouping the Reserved cell
                        ' shows empty instead of 0.
                        AddToUniqueArrayList(HeadValues, "avg(nullif(0,0)) as m")
                    End If
                ' PurchaseCount uses the same flag scan, with a derived table b of quantities
                ' still to be received.
                Case StatisticsValueItems.PurchaseCount
                    Dim ArticleSelected As Boolean = False
                    Dim SizeColorSelected As Boolean = False
                    Dim LocationSelected As Boolean = False
                    For Each GI As Object In CheckedListBox1.CheckedItems
                        Select Case CType(GI, ObjectName(Of StatisticsGroupItems)).Obj
                            Case StatisticsGroupItems.Article, StatisticsGroupItems.ArticleNo, StatisticsGroupItems.ArticleName
                                ArticleSelected = True
                            Case StatisticsGroupItems.SizeColor, StatisticsGroupItems.Color, StatisticsGroupItems.ColorCode, StatisticsGroupItems.Size, StatisticsGroupItems.SizeCode
                                SizeColorSelected = True
                            Case StatisticsGroupItems.Location
                                LocationSelected = True
                            Case StatisticsGroupItems.OrderType
                            Case StatisticsGroupItems.AlternativeVat
                            Case StatisticsGroupItems.VatPercentage
                            Case StatisticsGroupItems.VatBase
                            Case StatisticsGroupItems.PostingGroup
                            Case StatisticsGroupItems.DaysTakingGroup
                            Case StatisticsGroupItems.OrderLineHour
                        End Select
                    Next
                    If ArticleSelected Then
                        AddToUniqueArrayList(GroupBy2, "orderlines.articleid")
                        If SizeColorSelected Then
                            AddToUniqueArrayList(GroupBy2, "orderlines.sizecolorid")
                            If LocationSelected Then
                                AddToUniqueArrayList(GroupBy2, "orderlines.locationid")
                                ' Sums ToRecieveAverage of line type 1 on purchase orders with
                                ' ordertype 0 that are not AllRecieved. The derived table alias b
                                ' is separate from the column alias b used for amounts.
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, purchaseorderlines.locationid as lid, sum([ToRecieveAverage]) as c from purchaseorderlines inner join purchaseorders on purchaseorders.purchaseorderid=purchaseorderlines.purchaseorderid where ordertype=0 and AllRecieved=0 and linetype=1 group by articleid, sizecolorid, purchaseorderlines.locationid) as b on orderlines.articleid=b.aid and isnull(orderlines.sizecolorid,0)=isnull(b.sid,0) and isnull(orderlines.locationid,0)=isnull(b.lid,0)")
                            Else
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sizecolorid as sid, sum([ToRecieveAverage]) as c from purchaseorderlines inner join purchaseorders on purchaseorders.purchaseorderid=purchaseorderlines.purchaseorderid where ordertype=0 and AllRecieved=0 and linetype=1 group by articleid, sizecolorid) as b on orderlines.articleid=b.aid and isnull(orderlines.sizecolorid,0)=isnull(b.sid,0)")
                            End If
                        Else
                            If LocationSelected Then
                                AddToUniqueArrayList(GroupBy2, "orderlines.locationid")
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, purchaseorderlines.locationid as lid, sum([ToRecieveAverage]) as c from purchaseorderlines inner join purchaseorders on purchaseorders.purchaseorderid=purchaseorderlines.purchaseorderid where ordertype=0 and AllRecieved=0 and linetype=1 group by articleid, purchaseorderlines.locationid) as b on orderlines.articleid=b.aid and isnull(orderlines.locationid,0)=isnull(b.lid,0)")
                            Else
                                AddToUniqueArrayList(SqlJoin, " left join (select articleid as aid, sum([ToRecieveAverage]) as c from purchaseorderlines inner join purchaseorders on purchaseorders.purchaseorderid=purchaseorderlines.purchaseorderid where ordertype=0 and AllRecieved=0 and linetype=1 group by articleid) as b on orderlines.articleid=b.aid")
                            End If
                        End If
                        AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                        ' avg returns the per-article total unchanged even though it repeats on
                        ' every joined line, in the same way as k for Stock.
                        AddToUniqueArrayList(HeadValues, "avg(isnull(b.c,0)) as n")
                    Else
                        ' nullif(0,0) is NULL, so without an article grouping the PurchaseCount
                        ' cell stays empty.
                        AddToUniqueArrayList(HeadValues, "avg(nullif(0,0)) as n")
                    End If
                Case StatisticsValueItems.CountPerOrder
                    ' CountPerOrder selects only a and f. The division happens while rows and
                    ' subtotals are built, so a subtotal divides summed a by summed f and does not
                    ' average the row ratios.
                    If Not HeadValues.Contains("sum(orderlines.count) as a") Then
                        HeadValues.Add("sum(orderlines.count) as a")
                    End If
                    If Not HeadValues.Contains("count(distinct orders.orderid) as f") Then
                        HeadValues.Add("count(distinct orders.orderid) as f")
                    End If
                Case StatisticsValueItems.AmountPerOrder
                    ' Example: b of 900 over 3 orders gives 300 per order.
                    If Not HeadValues.Contains("sum(orderlines.NetAmount) as b") Then
                        HeadValues.Add("sum(orderlines.NetAmount) as b")
                    End If
                    If Not HeadValues.Contains("count(distinct orders.orderid) as f") Then
                        HeadValues.Add("count(distinct orders.orderid) as f")
                    End If
                Case StatisticsValueItems.AmountPerCount
                    ' Example: b of 900 over a count of 30 gives 30 per unit.
                    If Not HeadValues.Contains("sum(orderlines.count) as a") Then
                        HeadValues.Add("sum(orderlines.count) as a")
                    End If
                    If Not HeadValues.Contains("sum(orderlines.NetAmount) as b") Then
                        HeadValues.Add("sum(orderlines.NetAmount) as b")
                    End If
                Case StatisticsValueItems.GrossProfitPercentage
                    ' GrossProfitPercentage selects b and c and divides their difference by c in
                    ' the grid.
                    If Not HeadValues.Contains("sum(orderlines.NetAmount) as b") Then
                        HeadValues.Add("sum(orderlines.NetAmount) as b")
                    End If
                    If Not HeadValues.Contains("sum(orderlines.cost * orderlines.count) as c") Then
                        HeadValues.Add("sum(orderlines.cost * orderlines.count) as c")
                    End If
                Case StatisticsValueItems.UnitCount
                    ' uc multiplies the line count by the article's priceunitamount. 4 units with
                    ' 0.5 add 2, and lines without an article give NULL, which sum skips.
                    HeadValues.Add("sum(orderlines.count*articles.priceunitamount) as uc")
                    AddToUniqueArrayList(SqlJoin, " left join articles on articles.articleid=orderlines.articleid")
                Case StatisticsValueItems.GrossAmountPerOrder
                    If Not HeadValues.Contains("sum(orderlines.GrossAmount) as i") Then
                        ' GrossAmountPerOrder reuses i and f. The ratio is computed client-side,
                        ' as for the other per-order measures.
                        HeadValues.Add("sum(orderlines.GrossAmount) as i")
                    End If
                    If Not HeadValues.Contains("count(distinct orders.orderid) as f") Then
                        HeadValues.Add("count(distinct orders.orderid) as f")
                    End If
                Case StatisticsValueItems.GrossAmountPerCount
                    If Not HeadValues.Contains("sum(orderlines.count) as a") Then
                        HeadValues.Add("sum(orderlines.count) as a")
                    End If
                    If Not HeadValues.Contains("sum(orderlines.GrossAmount) as i") Then
                        HeadValues.Add("sum(orderlines.GrossAmount) as i")
                    End If
                Case StatisticsValueItems.DeliveredCount
                    ' dl sums the Delivered quantity per row, and subtotals add those sums.
                    HeadValues.Add("sum(orderlines.Delivered) as dl")
            End Select
        Next
        ' The dates go in as parameters, not as text. The picker values are compared exactly as
        ' they are, time of day included, and both bounds are inclusive.
        SqlCommand.Parameters.AddWithValue("FromDate", DateTimePicker1.Value)
        SqlCommand.Parameters.AddWithValue("ToDate", DateTimePicker2.Value)
        ' Lines of type 0 always count; RadioButton1 chooses whether type 1 or type 3 lines are
        ' added. @linetype is also used by the guest-count subquery.
        If RadioButton1.Checked Then
            ' With RadioButton1 checked, line types 0 and 1 are counted. Otherwise line types 0
            ' and 3 are counted.
            SqlCommand.Parameters.AddWithValue("LineType", 1)
        Else
            SqlCommand.Parameters.AddWithValue("LineType", 3)
        End If
        ' When CheckBox1 is not checked, ExcludeTurnover flags on article, customer and order
        ' template hide lines. These three tables must be joined even if no grouping needs them.
        If Not CheckBox1.Checked Then
            ' These use exactly the strings of the grouping cases, so each table appears once
            ' whether or not a grouping already joined it. Appending them late is fine, because
            ' they refer only to orderlines and orders.
            If Not SqlJoin.Contains(" left join articles on articles.articleid=orderlines.articleid") Then
                SqlJoin.Add(" left join articles on articles.articleid=orderlines.articleid")
            End If
            If Not SqlJoin.Contains(" left join customers on customers.customerid=orders.customerid") Then
                SqlJoin.Add(" left join customers on customers.customerid=orders.customerid")
            End If
            ' This ordertemplates join feeds only the ExcludeTurnover test. The OrderTemplates
            ' joins inside the availability subqueries have their own scope and do not clash with
            ' it.
            If Not SqlJoin.Contains(" left join ordertemplates on ordertemplates.ordertemplateid=orders.ordertemplateid") Then
                SqlJoin.Add(" left join ordertemplates on ordertemplates.ordertemplateid=orders.ordertemplateid")
            End If
        End If
        ' Filter joins come after every grouping and measure join, so a filter join may refer to
        ' any table those joins brought in. Contains compares whole strings with exact letter
        ' case, so only a character-for-character match counts as already present.
        For i As Integer = 0 To mStatisticsFilters.Count - 1
            ' A filter's join is added only if the identical text is not already present.
            If mStatisticsFilters(i).SqlJoinString IsNot Nothing AndAlso Not SqlJoin.Contains(mStatisticsFilters(i).SqlJoinString) Then
                SqlJoin.Add(mStatisticsFilters(i).SqlJoinString)
            End If
        Next
        ' Set DateFirst 1 makes datepart(dw) return 1 for Monday through 7 for Sunday. This
        ' applies to both the Weekday grouping and the Ukedag filter.
        SqlCommand.CommandText = "Set DateFirst 1;Select "
        ' Grouping expressions come first and measures after. The reading code depends on grouping
        ' field i being reader column i.
        If HeadGroups.Count > 0 Then SqlCommand.CommandText &= Join(HeadGroups.ToArray, ",") & ","
        SqlCommand.CommandText &= Join(HeadValues.ToArray, ",")
        ' The inner join keeps only lines that belong to an order. Every join added after it hangs
        ' off orderlines, orders or an earlier join.
        SqlCommand.CommandText &= " from orderlines inner join orders on orderlines.orderid=orders.orderid"
        ' Joining with an empty separator relies on the leading space in every join string.
        If SqlJoin.Count > 0 Then SqlCommand.CommandText &= Join(SqlJoin.ToArray, "")
        ' The WHERE always opens with the order-type test below, which covers all three check
        ' states. Every later condition can therefore begin with and.
        SqlCommand.CommandText &= " where "
        ' Checked takes order types 1, 2 and 3. Indeterminate takes only type 2 without an invoice
        ' number. Unchecked takes types 1 and 3, plus type 2 only with an invoice number above 0.
        Select Case CheckBox3.CheckState
            Case CheckState.Checked
                SqlCommand.CommandText &= "(Orders.OrderType=1 or Orders.OrderType=3 or Orders.OrderType=2)"
            Case CheckState.Indeterminate
                SqlCommand.CommandText &= "(Orders.OrderType=2 and isnull(Orders.InvoiceNo,0)=0)"
            Case CheckState.Unchecked
                SqlCommand.CommandText &= "(Orders.OrderType=1 or Orders.OrderType=3 or (Orders.OrderType=2 and isnull(Orders.InvoiceNo,0)>0))"
        End Select
        ' With a shift, both bounds compare the shifted time, matching the grouping expressions.
        ' Both bounds are inclusive.
        If TimeZoneDiff = 0 Then
            ' Example: FromDate 1 March 00:00 and ToDate 31 March 23:59 keep a line at 31 March
            ' 22:00. With a shift of 3, that line becomes 1 April 01:00 and drops out.
            SqlCommand.CommandText &= " and " & DateField & ">=@FromDate and " & DateField & "<=@ToDate and (orderlines.linetype=0 or orderlines.linetype=@linetype)"
        Else
            SqlCommand.CommandText &= " and dateadd(hh," & TimeZoneDiff & "," & DateField & ")>=@FromDate and dateadd(hh," & TimeZoneDiff & "," & DateField & ")<=@ToDate and (orderlines.linetype=0 or orderlines.linetype=@linetype)"
        End If
        ' Keeps only rows whose month and day fall within the pickers' month and day, in any year
        ' of the range.
        If CheckBox5.Checked Then
            ' SamePeriodEveryYearFilter gets the same date field and hour shift, so it tests the
            ' same moment as the range and the groupings. Its text is appended directly.
            SqlCommand.CommandText &= SamePeriodEveryYearFilter(DateField, TimeZoneDiff)
        End If
        If Not CheckBox1.Checked Then
            ' isnull keeps lines whose article, customer or template is absent, so only a non-zero
            ' flag removes a line.
            SqlCommand.CommandText &= " and isnull(articles.ExcludeTurnover,0)=0 and isnull(customers.ExcludeTurnover,0)=0 and isnull(ordertemplates.ExcludeTurnover,0)=0"
        End If
        For i As Integer = 0 To mStatisticsFilters.Count - 1
            ' The Ukedag filter's text uses Weekday as a placeholder. It is replaced with the same
            ' datepart expression and hour shift that the Weekday grouping uses.
            If mStatisticsFilters(i).Name = "Ukedag" Then
                If NumericUpDown1.Value = 0 Then
                    ' Replace swaps every occurrence of the text Weekday in the filter string,
                    ' including any that sits inside a longer word.
                    SqlCommand.CommandText &= mStatisticsFilters(i).SqlWhereString.Replace("Weekday", "datepart(dw, " & DateField & ")")
                Else
                    SqlCommand.CommandText &= mStatisticsFilters(i).SqlWhereString.Replace("Weekday", "datepart(dw, dateadd(hh," & TimeZoneDiff & "," & DateField & "))")
                End If
            Else
                ' Filter text is appended as is, so each SqlWhereString must begin with its own
                ' connector. Row limits below get " and " added for them.
                SqlCommand.CommandText &= mStatisticsFilters(i).SqlWhereString
            End If
        Next
        ' Row limits come from mStatisticsRowLimit, the list recorded as active at the start. A
        ' limit whose SqlWhereString is Nothing or empty adds nothing.
        For Each RowLimit As StatisticsNumberFilter In mStatisticsRowLimit
            If Not String.IsNullOrEmpty(RowLimit.SqlWhereString) Then
                SqlCommand.CommandText &= " and " & RowLimit.SqlWhereString
            End If
        Next
        If HeadGroups.Count > 0 Then
            ' The select list keeps its duplicates so that reader column i still matches checked
            ' grouping field i. Only GROUP BY and ORDER BY use the de-duplicated list.
            Dim ng As New ArrayList
            ' ng keeps first occurrences in check order, so GROUP BY and ORDER BY follow the
            ' grouping order without repeated expressions.
            For Each el As String In HeadGroups
                AddToUniqueArrayList(ng, el)
            Next
            ' Rows must arrive sorted by the grouping columns, because subtotals break whenever a
            ' leading column changes value. ng drops repeated expressions, since Customer and
            ' CustomerNo both use Orders.CustomerId and SQL Server rejects a column listed twice
            ' in ORDER BY. GroupBy2 goes into GROUP BY only, so two articles with the same label
            ' come out as two adjacent rows.
            SqlCommand.CommandText &= " Group by " & Join(ng.ToArray, ",") & If(GroupBy2.Count > 0, "," & Join(GroupBy2.ToArray, ","), String.Empty) & " order by " & Join(ng.ToArray, ",")
        ElseIf GroupBy2.Count > 0 Then
            SqlCommand.CommandText &= " Group by " & Join(GroupBy2.ToArray, ",")
        End If
        ' It starts as Nothing so the Finally block can tell whether ExecuteReader returned a
        ' reader.
        Dim SqlReader As SqlClient.SqlDataReader = Nothing
        Try
        ' Opening inside Try means a failed open still runs the Finally block. There is no Catch,
        ' so a database error reaches the caller after cleanup.
        SqlConnection.Open()
        Holder.DisplayText("Venter på data fra SQL server...")
        ' The connection string allows 300 s to connect, and the command gets 600 s to run.
        SqlCommand.CommandTimeout = 600
        ' ExecuteReader runs the whole batch, Set DateFirst included. The reader is forward-only,
        ' so rows are handled one at a time in query order.
        SqlReader = SqlCommand.ExecuteReader
        ' With no rows, the grid keeps only its columns and no total row is added.
        If SqlReader.HasRows Then
            Holder.DisplayText("Summerer data fra SQL server...")
            ' The first row is read before the loop so it can seed CurrentGroups. Do ... Loop
            ' While then processes that row as well.
            SqlReader.Read()
            ' The level arrays are filled only when rows exist. Without rows they stay unset, and
            ' the closing loop that reads them also sits inside this branch.
            For n As Integer = 0 To ValueCount
                Sums(n) = New Dictionary(Of String, Decimal)
                SumGroups(n) = New List(Of DataGridViewCell)
                ValuesInSum(n) = New List(Of DataGridViewCell)
            Next
            ' Seeding from the first row means no break fires before any row has been counted.
            For n As Integer = 1 To ValueCount
                ' Groups are compared by raw reader values turned into text, not by rendered
                ' labels. Two ids whose objects share a name therefore still form separate groups
                ' with their own subtotals.
                CurrentGroups(n) = SqlReader(n - 1).ToString
            Next
            ' mSumRows and mPageBreaks are emptied for the new result. mSumRows is refilled with
            ' subtotal row indices as those rows are added.
            mSumRows.Clear()
            mPageBreaks.Clear()

            ' Each row is handled in three steps: close finished groups, add the row's values to
            ' the innermost level, then build its grid row. Adding first would put the row's
            ' values into the subtotal of the group that just ended.
            Do
                ' Levels are checked outermost first. Once a change at n closes n and every deeper
                ' level, those levels take the new values, so later passes of this loop find them
                ' current and do not close them a second time.
                For n As Integer = 1 To ValueCount
                    ' Level n covers rows that share the first n grouping columns, and it closes
                    ' when column n-1 changes. Values are compared as strings, so NULL and an
                    ' empty string count as the same group.
                    If CurrentGroups(n) <> SqlReader(n - 1).ToString Then
                        ' Levels close innermost first, so each subtotal is folded into its parent
                        ' before the parent's row is written. Example: with three grouping fields
                        ' and a change in column 0, levels 2 and 1 are written in that order.
                        For nm As Integer = ValueCount To n Step -1
                            ' One subtotal row is built per closed level: empty grouping cells,
                            ' the Sum label, and one computed cell per measure.
                            Dim GDVR As New DataGridViewRow
                            ' A new bold font on the row's default style marks subtotal rows. Data
                            ' rows keep the grid's normal style.
                            GDVR.DefaultCellStyle.Font = New Font("Arial", 10, FontStyle.Bold)
                            For i As Integer = 0 To ValueCount
                                Dim GDVTC As New DataGridViewTextBoxCell
                                GDVR.Cells.Add(GDVTC)
                            Next
                            ' The Sum label goes in the last grouping column that the subtotal's
                            ' rows share.
                            GDVR.Cells(nm - 1).Value = "Sum"
                            ' Measure cells are added in check order so they line up with the
                            ' measure columns.
                            For i2 As Integer = 0 To GroupCount
                                Dim GDVTC As New DataGridViewTextBoxCell
                                GDVTC.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                                GDVTC.Style.Format = "n"
                                ' Stock, Available, Reserved and PurchaseCount have no case here,
                                ' so their subtotal cells stay empty. Their columns are still
                                ' added into Sums.
                                Select Case CType(CheckedListBox2.CheckedItems(i2), ObjectName(Of StatisticsValueItems)).Obj
                                    Case StatisticsValueItems.Count
                                        ' The key exists here, because the summing step creates
                                        ' every alias on the first row that a level receives.
                                        GDVTC.Value = Sums(nm)("a")
                                        'Count = sum do snitt
                                    Case StatisticsValueItems.Amount
                                        GDVTC.Value = Sums(nm)("b")
                                    Case StatisticsValueItems.Cost
                                        GDVTC.Value = Sums(nm)("c")
                                    Case StatisticsValueItems.NetIncome
                                        ' The net income subtotal uses summed b and c: b of 150
                                        ' and c of 100 give 50.
                                        GDVTC.Value = Sums(nm)("b") - Sums(nm)("c")
                                    Case StatisticsValueItems.NetCoverage
                                        If Sums(nm)("b") <> 0 Then
                                            ' Margin on sales: b = 150 and c = 100 give 33.3 %.
                                            ' GrossProfitPercentage divides by cost instead and
                                            ' gives 50 % for the same figures.
                                            GDVTC.Value = (Sums(nm)("b") - Sums(nm)("c")) / Sums(nm)("b")
                                        End If
                                        ' Format p is set even when b is 0 and the cell is left
                                        ' empty.
                                        GDVTC.Style.Format = "p"
                                    Case StatisticsValueItems.DiscountAmount
                                        GDVTC.Value = Sums(nm)("d")
                                    Case StatisticsValueItems.DiscountPercentage
                                        If Sums(nm)("b") + Sums(nm)("d") = 0 Then
                                            GDVTC.Value = Nothing
                                        Else
                                            ' b + d equals count*price, so this is the discount
                                            ' over the list value. Example: list 200 and net 150
                                            ' give d = 50, and 50/200 = 25 %.
                                            GDVTC.Value = Sums(nm)("d") / (Sums(nm)("b") + Sums(nm)("d"))
                                            GDVTC.Style.Format = "p"
                                        End If
                                    Case StatisticsValueItems.OrderLineCount
                                        GDVTC.Value = Sums(nm)("e")
                                        'Count = sum do snitt
                                    Case StatisticsValueItems.OrderCount
                                        GDVTC.Value = Sums(nm)("f")
                                        'Count = sum do snitt
                                    Case StatisticsValueItems.VatAmount
                                        GDVTC.Value = Sums(nm)("g")
                                    Case StatisticsValueItems.AmountWithVat
                                        GDVTC.Value = Sums(nm)("i")
                                    Case StatisticsValueItems.ShareAmount
                                        ' Each registered cell holds a raw amount until its
                                        ' enclosing level closes, then becomes a share of that
                                        ' level's amount. Example: rows of 30 and 70 show 30 % and
                                        ' 70 %. Their subtotal of 100 is registered one level out,
                                        ' and with a parent total of 400 it later shows 25 %.
                                        For Each gc As DataGridViewCell In ValuesInSum(nm)
                                            If Sums(nm)("b") = 0 Then
                                                gc.Value = Nothing
                                            Else
                                                gc.Value /= Sums(nm)("b")
                                                gc.Style.Format = "p"
                                            End If
                                        Next
                                        ' Clearing makes sure each cell is divided only once. A
                                        ' cell left in the list would be divided again by the next
                                        ' group's total.
                                        ValuesInSum(nm).Clear()
                                        GDVTC.Value = Sums(nm)("b")
                                        ' The new subtotal cell waits in the parent's list until
                                        ' the parent level closes.
                                        ValuesInSum(nm - 1).Add(GDVTC)
                                    Case StatisticsValueItems.ShareIncome
                                        ' Works the same way as ShareAmount, with net income (b
                                        ' minus c) as the base. A base of 0 leaves the cells
                                        ' empty.
                                        For Each gc As DataGridViewCell In SumGroups(nm)
                                            If Sums(nm)("b") - Sums(nm)("c") = 0 Then
                                                gc.Value = Nothing
                                            Else
                                                gc.Value /= Sums(nm)("b") - Sums(nm)("c")
                                                gc.Style.Format = "p"
                                            End If
                                        Next
                                        ' The same one-time division rule applies to the income
                                        ' share cells.
                                        SumGroups(nm).Clear()
                                        GDVTC.Value = Sums(nm)("b") - Sums(nm)("c")
                                        SumGroups(nm - 1).Add(GDVTC)
                                    Case StatisticsValueItems.GuestCount
                                        ' Guest shares are decimals. A subtotal over rows holding
                                        ' 1.5 and 2.5 guests gives 4.
                                        GDVTC.Value = Sums(nm)("h")
                                        'Count = sum do snitt
                                    Case StatisticsValueItems.Commission
                                        GDVTC.Value = Sums(nm)("j")
                                    Case StatisticsValueItems.CommissionPercentage
                                        If Sums(nm)("b") = 0 Then
                                            GDVTC.Value = Nothing
                                        Else
                                            ' Example: j of 15 and b of 300 give 0.05, which
                                            ' format p shows as 5 %.
                                            GDVTC.Value = Sums(nm)("j") / Sums(nm)("b")
                                            GDVTC.Style.Format = "p"
                                        End If
                                    Case StatisticsValueItems.CountPerOrder
                                        If Sums(nm)("f") = 0 Then
                                            GDVTC.Value = Nothing
                                        Else
                                            ' The subtotal ratio comes from summed values: a of 12
                                            ' over f of 4 gives 3.
                                            GDVTC.Value = Sums(nm)("a") / Sums(nm)("f")
                                        End If
                                    Case StatisticsValueItems.AmountPerOrder
                                        If Sums(nm)("f") = 0 Then
                                            GDVTC.Value = Nothing
                                        Else
                                            ' Example: b of 900 over f of 3 gives 300.
                                            GDVTC.Value = Sums(nm)("b") / Sums(nm)("f")
                                        End If
                                    Case StatisticsValueItems.AmountPerCount
                                        If Sums(nm)("a") = 0 Then
                                            GDVTC.Value = Nothing
                                        Else
                                            ' Example: b of 900 over a of 30 gives 30.
                                            GDVTC.Value = Sums(nm)("b") / Sums(nm)("a")
                                        End If
                                    Case StatisticsValueItems.GrossProfitPercentage
                                        If Sums(nm)("c") = 0 Then
                                            GDVTC.Value = Nothing
                                        Else
                                            GDVTC.Value = (Sums(nm)("b") - Sums(nm)("c")) / Sums(nm)("c")
                                            GDVTC.Style.Format = "p"
                                        End If
                                    Case StatisticsValueItems.UnitCount
                                        GDVTC.Value = Sums(nm)("uc")
                                    Case StatisticsValueItems.GrossAmountPerOrder
                                        If Sums(nm)("f") = 0 Then
                                            GDVTC.Value = Nothing
                                        Else
                                            ' Example: i of 1125 over f of 3 gives 375.
                                            GDVTC.Value = Sums(nm)("i") / Sums(nm)("f")
                                        End If
                                    Case StatisticsValueItems.GrossAmountPerCount
                                        If Sums(nm)("a") = 0 Then
                                            GDVTC.Value = Nothing
                                        Else
                                            ' Example: i of 1125 over a of 45 gives 25.
                                            GDVTC.Value = Sums(nm)("i") / Sums(nm)("a")
                                        End If
                                    Case StatisticsValueItems.DeliveredCount
                                        GDVTC.Value = Sums(nm)("dl")
                                End Select
                                ' The cell is added after its Select Case, so measures without a
                                ' case still get an empty cell and the columns stay aligned.
                                GDVR.Cells.Add(GDVTC)
                            Next
                            ' Folds this level into its parent and then clears it for the next
                            ' group. The parent's keys are created on first use.
                            For Each sum As KeyValuePair(Of String, Decimal) In Sums(nm)
                                ' The parent may not yet hold a key when its first child level
                                ' closes, so the key is created on first use.
                                If Sums(nm - 1).ContainsKey(sum.Key) Then
                                    Sums(nm - 1)(sum.Key) += sum.Value
                                Else
                                    Sums(nm - 1).Add(sum.Key, sum.Value)
                                End If
                            Next
                            ' Clearing empties the level for the next group. Its keys come back
                            ' when the next row is summed or the next inner level folds in.
                            Sums(nm).Clear()
                            ' CheckedItems and CheckedIndices include Indeterminate entries. An
                            ' Indeterminate grouping field is therefore still grouped on, but only
                            ' a fully Checked field gets visible subtotal rows. Its sums still
                            ' roll up into the outer level.
                            If CheckedListBox1.GetItemCheckState(CheckedListBox1.CheckedIndices(nm - 1)) = CheckState.Checked Then
                                ' Rows are appended at the end, so a subtotal appears right after
                                ' the last data row of its group and before the row that broke it.
                                DataGridView1.Rows.Add(GDVR)
                                If Not mSumRows.ContainsKey(nm) Then
                                    mSumRows.Add(nm, New List(Of Integer))
                                End If
                                ' mSumRows maps each level to the grid row indices of its subtotal
                                ' rows. Level 0 is the grand total.
                                mSumRows(nm).Add(DataGridView1.Rows.Count - 1)
                            End If
                            ' Only the levels that were closed take the new value; outer levels
                            ' keep theirs.
                            CurrentGroups(nm) = SqlReader(nm - 1).ToString
                        Next
                    End If
                Next
                ' With no grouping fields, Sums has no elements. The query returns one aggregate
                ' row, shown without any subtotal or total row.
                If ValueCount >= 0 Then
                    ' Every column after the grouping columns is summed under its alias, whether
                    ' or not a measure shows it. A NULL on first sight creates the key with 0, so
                    ' alias lookups in subtotals find every key: each level that writes a subtotal
                    ' has received at least one row.
                    For i2 As Integer = ValueCount + 1 To SqlReader.FieldCount - 1
                        ' Columns are keyed by their reader name, so helper columns such as ArtId
                        ' are accumulated too. No subtotal reads their key.
                        If Sums(ValueCount).ContainsKey(SqlReader.GetName(i2)) Then
                            If Not SqlReader.IsDBNull(i2) Then
                                ' += adds the reader's boxed number to the Decimal through late
                                ' binding. A NULL on a later row is skipped and leaves the running
                                ' sum as it was.
                                Sums(ValueCount)(SqlReader.GetName(i2)) += SqlReader.Item(i2)
                            End If
                        Else
                            If Not SqlReader.IsDBNull(i2) Then
                                Sums(ValueCount).Add(SqlReader.GetName(i2), CDec(SqlReader.Item(i2)))
                            Else
                                Sums(ValueCount).Add(SqlReader.GetName(i2), 0)
                            End If
                        End If
                    Next
                End If
                ' The data row starts without a Tag. The customer cases below may set one.
                Dim GDVR2 As New DataGridViewRow
                For i As Integer = 0 To ValueCount
                    Dim GDVTC As New DataGridViewTextBoxCell
                    ' Grouping item i decides how reader column i is rendered into cell i.
                    Dim gi As StatisticsGroupItems = CType(CheckedListBox1.CheckedItems(i), ObjectName(Of StatisticsGroupItems)).Obj
                    Select Case gi
                        Case StatisticsGroupItems.Weekday
                            GDVTC.Value = Weekdays(IsNull(SqlReader(i), 0))
                        Case StatisticsGroupItems.CustomerNo
                            ' When several customer fields are grouped, the row Tag holds the
                            ' customer of the last one.
                            GDVR2.Tag = New Customer(CInt(IsNull(SqlReader(i), 0)))
                            ' Tag is late-bound here, so CustomerNo is read from the Customer
                            ' object that was just stored.
                            GDVTC.Value = GDVR2.Tag.CustomerNo
                        Case StatisticsGroupItems.Customer
                            GDVR2.Tag = New Customer(CInt(IsNull(SqlReader(i), 0)))
                            GDVTC.Value = GDVR2.Tag.Name
                        Case StatisticsGroupItems.ArticleGroup1
                            ' A MainGroup is built for every row to get its name. Nothing in this
                            ' method caches names between rows.
                            GDVTC.Value = New MainGroup(CInt(IsNull(SqlReader(i), 0))).Name
                        Case StatisticsGroupItems.ArticleGroup2
                            GDVTC.Value = New ArticleGroup2(CInt(IsNull(SqlReader(i), 0))).Name
                        Case StatisticsGroupItems.ArticleGroup3
                            GDVTC.Value = New ArticleGroup3(CInt(IsNull(SqlReader(i), 0))).Name
                        Case StatisticsGroupItems.Supplier
                            ' The supplier label joins number and name with " - ".
                            Dim Su As New Supplier(CInt(IsNull(SqlReader(i), 0)))
                            GDVTC.Value = Su.SupplierNo & " - " & Su.Name
                        Case StatisticsGroupItems.Department
                            ' GetInt32 throws on a NULL column, so the NULL test must come first.
                            ' A NULL department leaves the cell empty.
                            If Not SqlReader.IsDBNull(i) Then
                                Dim De As New Department(SqlReader.GetInt32(i))
                                GDVTC.Value = De.DepartmentNo & " - " & De.Name
                            End If
                        Case StatisticsGroupItems.Location
                            If Not SqlReader.IsDBNull(i) Then
                                ' The location cell follows the same rule: NULL gives an empty
                                ' cell, otherwise the location's name.
                                Dim lo As New Location(SqlReader.GetInt32(i))
                                GDVTC.Value = lo.Name
                            End If
                        Case StatisticsGroupItems.Project
                            If Not SqlReader.IsDBNull(i) Then
                                Dim Pr As New Project(SqlReader.GetInt32(i))
                                GDVTC.Value = Pr.ProjectNo & " - " & Pr.Name
                            End If
                        Case StatisticsGroupItems.AcObject
                            If Not SqlReader.IsDBNull(i) Then
                                ' An AcObject is built from the id only when the column is not
                                ' NULL.
                                GDVTC.Value = New AcObject(SqlReader.GetInt32(i)).Name
                            End If
                        Case StatisticsGroupItems.SizeColor
                            If Not SqlReader.IsDBNull(i) Then
                                Dim s As New SizeColor(SqlReader.GetInt32(i))
                                ' Size/colour cells show the colour name first, then the size
                                ' name.
                                GDVTC.Value = s.Color.Name & " - " & s.Size.Name
                            End If
                        Case StatisticsGroupItems.PostingGroup
                            GDVTC.Value = New PostingGroup(IsNull(SqlReader(i), 0)).Name
                        Case StatisticsGroupItems.VatBase
                            ' The stored number is turned into the enum and shown through its type
                            ' converter, so any display text defined for the enum appears.
                            GDVTC.Value = TypeDescriptor.GetConverter(GetType(VatBase)).ConvertToString([Enum].ToObject(GetType(VatBase), IsNull(SqlReader(i), 0)))
                        Case StatisticsGroupItems.DaysTakingGroup
                            GDVTC.Value = New DaysTakingGroup(CInt(IsNull(SqlReader(i), 0))).Name
                        Case StatisticsGroupItems.OrderType
                            GDVTC.Value = TypeDescriptor.GetConverter(GetType(OrderType)).ConvertToString([Enum].ToObject(GetType(OrderType), IsNull(SqlReader(i), 0)))
                        Case StatisticsGroupItems.Color
                            ' The colour id is looked up through PELLANOR.Cache. ColorCode reads
                            ' Code from the same lookup instead of Name.
                            GDVTC.Value = PELLANOR.Cache(Of PCKColor).GetID(IsNull(SqlReader(i), 0)).Name
                        Case StatisticsGroupItems.ColorCode
                            GDVTC.Value = PELLANOR.Cache(Of PCKColor).GetID(IsNull(SqlReader(i), 0)).Code
                        Case StatisticsGroupItems.Size
                            GDVTC.Value = PELLANOR.Cache(Of Size).GetID(IsNull(SqlReader(i), 0)).Name
                        Case StatisticsGroupItems.SizeCode
                            GDVTC.Value = PELLANOR.Cache(Of Size).GetID(IsNull(SqlReader(i), 0)).Code
                        Case StatisticsGroupItems.Manufacturer
                            If Not SqlReader.IsDBNull(i) Then
                                Dim m As New Manufacturer(SqlReader.GetInt32(i))
                                GDVTC.Value = m.Name
                            End If
                        Case StatisticsGroupItems.ProductLine
                            If Not SqlReader.IsDBNull(i) Then
                                Dim pl As New ProductLine(SqlReader.GetInt32(i))
                                GDVTC.Value = pl.Name
                            End If
                        Case StatisticsGroupItems.OrderTemplate
                            If Not SqlReader.IsDBNull(i) Then
                                Dim ot As New OrderTemplate(SqlReader.GetInt32(i))
                                GDVTC.Value = ot.Name
                            End If

                        Case StatisticsGroupItems.ArticleCategory1
                            If Not SqlReader.IsDBNull(i) Then
                                ' The category cases repeat one pattern: NULL leaves the cell
                                ' empty, otherwise the cell shows the category object's Name.
                                Dim i1 As New ArticleCategory1(SqlReader.GetInt32(i))
                                GDVTC.Value = i1.Name
                            End If
                        Case StatisticsGroupItems.ArticleCategory2
                            If Not SqlReader.IsDBNull(i) Then
                                Dim i2 As New ArticleCategory2(SqlReader.GetInt32(i))
                                GDVTC.Value = i2.Name
                            End If
                        Case StatisticsGroupItems.ArticleCategory3
                            If Not SqlReader.IsDBNull(i) Then
                                Dim i3 As New ArticleCategory3(SqlReader.GetInt32(i))
                                GDVTC.Value = i3.Name
                            End If
                        Case StatisticsGroupItems.ArticleCategory4
                            If Not SqlReader.IsDBNull(i) Then
                                Dim i4 As New ArticleCategory4(SqlReader.GetInt32(i))
                                GDVTC.Value = i4.Name
                            End If
                        Case StatisticsGroupItems.ArticleCategory5
                            If Not SqlReader.IsDBNull(i) Then
                                Dim i5 As New ArticleCategory5(SqlReader.GetInt32(i))
                                GDVTC.Value = i5.Name
                            End If
                        Case StatisticsGroupItems.ArticleCategory6
                            If Not SqlReader.IsDBNull(i) Then
                                Dim i6 As New ArticleCategory6(SqlReader.GetInt32(i))
                                GDVTC.Value = i6.Name
                            End If
                        Case StatisticsGroupItems.ArticleCategory7
                            If Not SqlReader.IsDBNull(i) Then
                                Dim i7 As New ArticleCategory7(SqlReader.GetInt32(i))
                                GDVTC.Value = i7.Name
                            End If
                        Case StatisticsGroupItems.ArticleCategory8
                            If Not SqlReader.IsDBNull(i) Then
                                Dim i8 As New ArticleCategory8(SqlReader.GetInt32(i))
                                GDVTC.Value = i8.Name
                            End If
                        Case StatisticsGroupItems.ArticleCategory9
                            If Not SqlReader.IsDBNull(i) Then
                                Dim i9 As New ArticleCategory9(SqlReader.GetInt32(i))
                                GDVTC.Value = i9.Name
                            End If
                        Case StatisticsGroupItems.ArticleCategory10
                            If Not SqlReader.IsDBNull(i) Then
                                Dim i10 As New ArticleCategory10(SqlReader.GetInt32(i))
                                GDVTC.Value = i10.Name
                            End If
                        Case StatisticsGroupItems.ArticleCategory11
                            If Not SqlReader.IsDBNull(i) Then
                                Dim i11 As New ArticleCategory11(SqlReader.GetInt32(i))
                                GDVTC.Value = i11.Name
                            End If
                        Case StatisticsGroupItems.ArticleCategory12
                            If Not SqlReader.IsDBNull(i) Then
                                Dim i12 As New ArticleCategory12(SqlReader.GetInt32(i))
                                GDVTC.Value = i12.Name
                            End If
                        Case StatisticsGroupItems.ArticleCategory13
                            If Not SqlReader.IsDBNull(i) Then
                                Dim i13 As New ArticleCategory13(SqlReader.GetInt32(i))
                                GDVTC.Value = i13.Name
                            End If

                        Case StatisticsGroupItems.Article, StatisticsGroupItems.ArticleNo, StatisticsGroupItems.ArticleName
                            ' ToString on DBNull gives empty text, so a NULL label shows as an
                            ' empty cell.
                            GDVTC.Value = SqlReader(i).ToString
                            ' ArtId is always present here, because it is added together with any
                            ' article grouping.
                            GDVTC.Tag = SqlReader.Item("ArtId")
                        Case StatisticsGroupItems.InvoicedCustomer
                            GDVR2.Tag = New Customer(CInt(IsNull(SqlReader(i), 0)))
                            GDVTC.Value = GDVR2.Tag.Name
                        Case StatisticsGroupItems.InvoicedCustomerNo
                            GDVR2.Tag = New Customer(CInt(IsNull(SqlReader(i), 0)))
                            GDVTC.Value = GDVR2.Tag.CustomerNo
                        Case StatisticsGroupItems.Gender
                            GDVTC.Value = TypeDescriptor.GetConverter(GetType(Gender)).ConvertToString([Enum].ToObject(GetType(Gender), IsNull(SqlReader(i), 0)))
                        Case StatisticsGroupItems.Date
                            ' A NULL date shows as Date.MinValue rather than as an empty cell.
                            GDVTC.Value = If(SqlReader.IsDBNull(i), Date.MinValue, SqlReader.GetDateTime(i))
                            GDVTC.Style.Format = "d"
                        Case StatisticsGroupItems.WebGroup1
                            GDVTC.Value = New WebArticleGroup1(IsNull(SqlReader(i), 0)).Name
                        Case StatisticsGroupItems.WebGroup2
                            GDVTC.Value = New WebArticleGroup2(IsNull(SqlReader(i), 0)).Name
                        Case StatisticsGroupItems.WebGroup3
                            GDVTC.Value = New WebArticleGroup3(IsNull(SqlReader(i), 0)).Name
                        Case Else
                            ' Year, Month, Hour and other plain columns show as text, and NULL
                            ' becomes empty text.
                            GDVTC.Value = SqlReader(i).ToString
                    End Select
                    GDVR2.Cells.Add(GDVTC)
                Next
                ' Each measure reads its aliases from the current row. A NULL aggregate leaves the
                ' cell empty rather than 0.
                For i As Integer = 0 To GroupCount
                    Dim GDVTC As New DataGridViewTextBoxCell
                    GDVTC.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    GDVTC.Style.Format = "n"
                    Select Case CType(CheckedListBox2.CheckedItems(i), ObjectName(Of StatisticsValueItems)).Obj
                        Case StatisticsValueItems.Count
                            If TypeOf SqlReader("a") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = SqlReader("a") 'Count = sum do snitt
                            End If
                        Case StatisticsValueItems.Amount
                            If TypeOf SqlReader("b") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = SqlReader("b")
                            End If
                        Case StatisticsValueItems.Cost
                            If TypeOf SqlReader("c") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = SqlReader("c")
                            End If
                        Case StatisticsValueItems.NetIncome
                            If TypeOf SqlReader("b") Is DBNull OrElse TypeOf SqlReader("c") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                ' The subtraction works on the reader values through late binding.
                                ' Both values are tested for NULL first.
                                GDVTC.Value = SqlReader("b") - SqlReader("c")
                            End If
                        Case StatisticsValueItems.NetCoverage
                            If TypeOf SqlReader("b") Is DBNull OrElse TypeOf SqlReader("c") Is DBNull Then
                                GDVTC.Value = Nothing
                            ElseIf SqlReader("b") <> 0 Then
                                ' Example row: b of 200 and c of 150 give 0.25, which shows as 25
                                ' %.
                                GDVTC.Value = (SqlReader("b") - SqlReader("c")) / SqlReader("b")
                                GDVTC.Style.Format = "p"
                            Else
                                GDVTC.Value = Nothing
                            End If
                        Case StatisticsValueItems.DiscountAmount
                            If TypeOf SqlReader("d") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = SqlReader("d")
                            End If
                        Case StatisticsValueItems.DiscountPercentage
                            If TypeOf SqlReader("b") Is DBNull OrElse TypeOf SqlReader("d") Is DBNull Then
                                GDVTC.Value = Nothing
                            ElseIf SqlReader("b") + SqlReader("d") <> 0 Then
                                GDVTC.Value = SqlReader("d") / (SqlReader("b") + SqlReader("d"))
                                GDVTC.Style.Format = "p"
                            Else
                                GDVTC.Value = Nothing
                            End If
                        Case StatisticsValueItems.OrderLineCount
                            If TypeOf SqlReader("e") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                ' CDec turns the integer count into a Decimal, like the other
                                ' numeric cells.
                                GDVTC.Value = CDec(SqlReader("e")) 'Count = sum do snitt
                            End If
                        Case StatisticsValueItems.OrderCount
                            If TypeOf SqlReader("f") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = CDec(SqlReader("f")) 'Count = sum do snitt
                            End If
                        Case StatisticsValueItems.VatAmount
                            If TypeOf SqlReader("g") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = SqlReader("g")
                            End If
                        Case StatisticsValueItems.AmountWithVat
                            If TypeOf SqlReader("i") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = SqlReader("i")
                            End If
                        Case StatisticsValueItems.ShareAmount
                            ' Share cells are registered at the innermost level. Without grouping
                            ' fields there is no level, and the cell stays empty.
                            If ValueCount >= 0 Then
                                ' The cell is registered before its value is set. The list holds
                                ' the cell itself, so the later division sees the value it ends up
                                ' with.
                                ValuesInSum(ValueCount).Add(GDVTC)
                                If TypeOf SqlReader("b") Is DBNull Then
                                    GDVTC.Value = Nothing
                                Else
                                    GDVTC.Value = SqlReader("b")
                                End If
                            End If
                        Case StatisticsValueItems.ShareIncome
                            If ValueCount >= 0 Then
                                ' Income share cells wait in SumGroups at the innermost level, in
                                ' the same way as amount share cells.
                                SumGroups(ValueCount).Add(GDVTC)
                                If TypeOf SqlReader("b") Is DBNull OrElse TypeOf SqlReader("c") Is DBNull Then
                                    GDVTC.Value = Nothing
                                Else
                                    GDVTC.Value = SqlReader("b") - SqlReader("c")
                                End If
                            End If
                        Case StatisticsValueItems.GuestCount
                            If TypeOf SqlReader("h") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = SqlReader("h")
                            End If
                        Case StatisticsValueItems.Commission
                            If TypeOf SqlReader("j") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = SqlReader("j")
                            End If
                        Case StatisticsValueItems.CommissionPercentage
                            ' OrElse tests run left to right, so the zero test only sees a
                            ' non-NULL b and the division never gets 0.
                            If TypeOf SqlReader("b") Is DBNull OrElse SqlReader("b") = 0 OrElse TypeOf SqlReader("j") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                ' Example: j of 15 and b of 300 give 0.05, shown as 5 %.
                                GDVTC.Value = SqlReader("j") / SqlReader("b")
                                GDVTC.Style.Format = "p"
                            End If
                        Case StatisticsValueItems.Stock
                            ' l is articles.StockControl, or 0 without an article grouping. Either
                            ' false value leaves the cell empty.
                            If SqlReader("l") = False OrElse TypeOf SqlReader("k") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = SqlReader("k")
                            End If
                        Case StatisticsValueItems.Available
                            ' Available needs l true plus k, m and o. A NULL in any of them leaves
                            ' the cell empty.
                            If SqlReader("l") = False OrElse TypeOf SqlReader("m") Is DBNull OrElse TypeOf SqlReader("k") Is DBNull OrElse TypeOf SqlReader("o") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                ' Adding o removes the stock at ExemptAvailability locations from
                                ' k. Example: purchases 100 and sales 30 give k = 70. Exempt me =
                                ' 20 and oe = 5 give o = -15. With m = 10, the result is 70 - 10 -
                                ' 15 = 45. That equals (80 - 25) at the other locations, less 10.
                                GDVTC.Value = SqlReader("k") - SqlReader("m") + SqlReader("o")
                            End If
                        Case StatisticsValueItems.Reserved
                            If TypeOf SqlReader("m") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                ' m is NULL through nullif when there is no article grouping, so
                                ' the cell stays empty.
                                GDVTC.Value = SqlReader("m")
                            End If
                        Case StatisticsValueItems.PurchaseCount
                            If TypeOf SqlReader("n") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = SqlReader("n")
                            End If
                        Case StatisticsValueItems.CountPerOrder
                            If TypeOf SqlReader("f") Is DBNull OrElse SqlReader("f") = 0 OrElse TypeOf SqlReader("a") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                ' Example row: a of 12 over f of 4 gives 3 per order.
                                GDVTC.Value = SqlReader("a") / SqlReader("f")
                            End If
                        Case StatisticsValueItems.AmountPerOrder
                            If TypeOf SqlReader("f") Is DBNull OrElse SqlReader("f") = 0 OrElse TypeOf SqlReader("b") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = SqlReader("b") / SqlReader("f")
                            End If
                        Case StatisticsValueItems.AmountPerCount
                            If TypeOf SqlReader("a") Is DBNull OrElse SqlReader("a") = 0 OrElse TypeOf SqlReader("b") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = SqlReader("b") / SqlReader("a")
                            End If
                        Case StatisticsValueItems.GrossProfitPercentage
                            If TypeOf SqlReader("b") Is DBNull OrElse TypeOf SqlReader("c") Is DBNull Then
                                GDVTC.Value = Nothing
                            ElseIf SqlReader("c") <> 0 Then
                                GDVTC.Value = (SqlReader("b") - SqlReader("c")) / SqlReader("c")
                                GDVTC.Style.Format = "p"
                            Else
                                GDVTC.Value = Nothing
                            End If
                        Case StatisticsValueItems.UnitCount
                            If TypeOf SqlReader("uc") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                ' uc is shown as the row's summed unit count.
                                GDVTC.Value = SqlReader("uc")
                            End If
                        Case StatisticsValueItems.GrossAmountPerOrder
                            If TypeOf SqlReader("f") Is DBNull OrElse SqlReader("f") = 0 OrElse TypeOf SqlReader("i") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = SqlReader("i") / SqlReader("f")
                            End If
                        Case StatisticsValueItems.GrossAmountPerCount
                            If TypeOf SqlReader("a") Is DBNull OrElse SqlReader("a") = 0 OrElse TypeOf SqlReader("i") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = SqlReader("i") / SqlReader("a")
                            End If
                        Case StatisticsValueItems.DeliveredCount
                            If TypeOf SqlReader("dl") Is DBNull Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = SqlReader("dl")
                            End If
                    End Select
                    GDVR2.Cells.Add(GDVTC)
                Next

                ' Without a grouping field, no chart data is collected.
                If ValueCount <> -1 Then
                    ' With one grouping field, each measure's series maps the shown group label to
                    ' its value. Equal labels coming from different ids are added together.
                    If ValueCount = 0 Then
                        For i As Integer = 0 To GroupCount
                            ' The first grouping cell's shown value is the chart key, so fields
                            ' such as Customer appear in the chart as names, not as ids.
                            Dim DiagramGroup As String = IsNothing(GDVR2.Cells(0).Value, String.Empty)
                            If mDiagramData(CType(CheckedListBox2.CheckedItems(i), ObjectName(Of StatisticsValueItems)).Name).ContainsKey(DiagramGroup) Then
                                ' With one grouping field, cell i + 1 holds measure i.
                                mDiagramData(CType(CheckedListBox2.CheckedItems(i), ObjectName(Of StatisticsValueItems)).Name)(DiagramGroup) += IsNothing(GDVR2.Cells(i + 1).Value, 0)
                            Else
                                mDiagramData(CType(CheckedListBox2.CheckedItems(i), ObjectName(Of StatisticsValueItems)).Name).Add(DiagramGroup, IsNothing(GDVR2.Cells(i + 1).Value, 0))
                            End If
                        Next
                    Else
                        'Populating mDiagramData with data
                        Dim DiagramGroup As String = IsNothing(GDVR2.Cells(0).Value, String.Empty)
                        ' Keyed by the shown labels of the first two grouping fields. Deeper
                        ' grouping fields make these pairs repeat, so values accumulate. Only the
                        ' first measure, in cell ValueCount + 1, is charted.
                        If Not mDiagramData.ContainsKey(DiagramGroup) Then
                            mDiagramData.Add(DiagramGroup, New Dictionary(Of String, Decimal))
                        End If
                        Dim DiagramSubGroup As String = IsNothing(GDVR2.Cells(1).Value, String.Empty)
                        If mDiagramData(DiagramGroup).ContainsKey(DiagramSubGroup) Then
                            mDiagramData(DiagramGroup)(DiagramSubGroup) += IsNothing(GDVR2.Cells(ValueCount + 1).Value, 0)
                        Else
                            mDiagramData(DiagramGroup).Add(DiagramSubGroup, IsNothing(GDVR2.Cells(ValueCount + 1).Value, 0))
                        End If
                    End If
                End If
                ' The data row goes in after any subtotal rows it caused. The grid therefore reads
                ' group rows, their Sum row, then the next group.
                DataGridView1.Rows.Add(GDVR2)
            Loop While SqlReader.Read
            ' After the last row, every open level is closed, innermost first, down to level 0,
            ' which is the grand total labelled Totalt.
            For nm As Integer = ValueCount To 0 Step -1
                ' Closing rows are built like the subtotal rows in the loop, plus a level-0 row
                ' for the grand total.
                Dim GDVR As New DataGridViewRow
                GDVR.DefaultCellStyle.Font = New Font("Arial", 10, FontStyle.Bold)
                For n As Integer = 0 To ValueCount
                    Dim GDVTC As New DataGridViewTextBoxCell
                    GDVR.Cells.Add(GDVTC)
                Next
                ' The grand total label goes in the first column, because no grouping value is
                ' shared at that level.
                If nm = 0 Then
                    GDVR.Cells(0).Value = "Totalt"
                Else
                    GDVR.Cells(nm - 1).Value = "Sum"
                End If
                For i As Integer = 0 To GroupCount
                    Dim GDVTC As New DataGridViewTextBoxCell
                    GDVTC.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    GDVTC.Style.Format = "n"
                    Select Case CType(CheckedListBox2.CheckedItems(i), ObjectName(Of StatisticsValueItems)).Obj
                        Case StatisticsValueItems.Count
                            ' At level 0 every key exists, because each closed level has been
                            ' folded into it.
                            GDVTC.Value = Sums(nm)("a")
                        Case StatisticsValueItems.Amount
                            GDVTC.Value = Sums(nm)("b")
                        Case StatisticsValueItems.Cost
                            GDVTC.Value = Sums(nm)("c")
                        Case StatisticsValueItems.NetIncome
                            GDVTC.Value = Sums(nm)("b") - Sums(nm)("c")
                        Case StatisticsValueItems.NetCoverage
                            If Sums(nm)("b") <> 0 Then
                                GDVTC.Value = (Sums(nm)("b") - Sums(nm)("c")) / Sums(nm)("b")
                            End If
                            GDVTC.Style.Format = "p"
                        Case StatisticsValueItems.DiscountAmount
                            GDVTC.Value = Sums(nm)("d")
                        Case StatisticsValueItems.DiscountPercentage
                            If Sums(nm)("b") + Sums(nm)("d") = 0 Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = Sums(nm)("d") / (Sums(nm)("b") + Sums(nm)("d"))
                                GDVTC.Style.Format = "p"
                            End If
                        Case StatisticsValueItems.OrderLineCount
                            GDVTC.Value = Sums(nm)("e")
                        Case StatisticsValueItems.OrderCount
                            GDVTC.Value = Sums(nm)("f")
                        Case StatisticsValueItems.VatAmount
                            GDVTC.Value = Sums(nm)("g")
                        Case StatisticsValueItems.AmountWithVat
                            GDVTC.Value = Sums(nm)("i")
                        Case StatisticsValueItems.ShareAmount
                            For Each gc As DataGridViewCell In ValuesInSum(nm)
                                If Sums(nm)("b") = 0 Then
                                    gc.Value = Nothing
                                Else
                                    gc.Value /= Sums(nm)("b")
                                    gc.Style.Format = "p"
                                End If
                            Next
                            ValuesInSum(nm).Clear()
                            ' Only levels above the grand total register their subtotal cell with
                            ' a parent.
                            If nm > 0 Then
                                GDVTC.Value = Sums(nm)("b")
                                ValuesInSum(nm - 1).Add(GDVTC)
                            Else
                                ' The grand total is the base of every share, so it always shows
                                ' 100 %.
                                GDVTC.Value = 1D
                                GDVTC.Style.Format = "p"
                            End If
                        Case StatisticsValueItems.ShareIncome
                            For Each gc As DataGridViewCell In SumGroups(nm)
                                If Sums(nm)("b") - Sums(nm)("c") = 0 Then
                                    gc.Value = Nothing
                                Else
                                    gc.Value /= Sums(nm)("b") - Sums(nm)("c")
                                    gc.Style.Format = "p"
                                End If
                            Next
                            SumGroups(nm).Clear()
                            If nm > 0 Then
                                GDVTC.Value = Sums(nm)("b") - Sums(nm)("c")
                                SumGroups(nm - 1).Add(GDVTC)
                            Else
                                ' The income share grand total is the base of every income share,
                                ' so it shows 100 % as well.
                                GDVTC.Value = 1D
                                GDVTC.Style.Format = "p"
                            End If
                        Case StatisticsValueItems.GuestCount
                            GDVTC.Value = Sums(nm)("h")
                        Case StatisticsValueItems.Commission
                            GDVTC.Value = Sums(nm)("j")
                        Case StatisticsValueItems.CommissionPercentage
                            If Sums(nm)("b") = 0 Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = Sums(nm)("j") / Sums(nm)("b")
                                GDVTC.Style.Format = "p"
                            End If
                        Case StatisticsValueItems.CountPerOrder
                            If Sums(nm)("f") = 0 Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = Sums(nm)("a") / Sums(nm)("f")
                            End If
                        Case StatisticsValueItems.AmountPerOrder
                            If Sums(nm)("f") = 0 Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = Sums(nm)("b") / Sums(nm)("f")
                            End If
                        Case StatisticsValueItems.AmountPerCount
                            If Sums(nm)("a") = 0 Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = Sums(nm)("b") / Sums(nm)("a")
                            End If
                        Case StatisticsValueItems.GrossProfitPercentage
                            If Sums(nm)("c") = 0 Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = (Sums(nm)("b") - Sums(nm)("c")) / Sums(nm)("c")
                                GDVTC.Style.Format = "p"
                            End If
                        Case StatisticsValueItems.UnitCount
                            GDVTC.Value = Sums(nm)("uc")
                        Case StatisticsValueItems.GrossAmountPerOrder
                            If Sums(nm)("f") = 0 Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = Sums(nm)("i") / Sums(nm)("f")
                            End If
                        Case StatisticsValueItems.GrossAmountPerCount
                            If Sums(nm)("a") = 0 Then
                                GDVTC.Value = Nothing
                            Else
                                GDVTC.Value = Sums(nm)("i") / Sums(nm)("a")
                            End If
                        Case StatisticsValueItems.DeliveredCount
                            GDVTC.Value = Sums(nm)("dl")
                    End Select
                    GDVR.Cells.Add(GDVTC)
                Next
                ' Level 0 has no parent, so the folding stops there.
                If nm > 0 Then
                    For Each sum As KeyValuePair(Of String, Decimal) In Sums(nm)
                        If Sums(nm - 1).ContainsKey(sum.Key) Then
                            Sums(nm - 1)(sum.Key) += sum.Value
                        Else
                            Sums(nm - 1).Add(sum.Key, sum.Value)
                        End If
                    Next
                    Sums(nm).Clear()
                End If
                ' OrElse skips CheckedIndices(nm - 1) for the grand total, where the index would
                ' be -1. The grand total row is always added.
                If nm = 0 OrElse CheckedListBox1.GetItemCheckState(CheckedListBox1.CheckedIndices(nm - 1)) = CheckState.Checked Then
                    DataGridView1.Rows.Add(GDVR)
                    If Not mSumRows.ContainsKey(nm) Then
                        mSumRows.Add(nm, New List(Of Integer))
                    End If
                    ' mSumRows(0) ends up holding the single grand total row index.
                    mSumRows(nm).Add(DataGridView1.Rows.Count - 1)
                End If
            Next

        End If
        ' Columns are sized once, after all rows including subtotal rows have been added.
        DataGridView1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        Finally
            ' The reader is closed before the connection. The status window is then removed, on
            ' success and on failure alike.
            If SqlReader IsNot Nothing Then SqlReader.Close()
            SqlConnection.Close()
            Holder.Unload()
        End Try
    Else
        ' At least one measure must be chosen; grouping fields are optional.
        MsgBox("Du må velge noen datafelter")
    End If
End Sub

End Class
