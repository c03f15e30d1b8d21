' Builds the setup for a sales statistics screen. The constructor fills the filter catalogue: each
' entry pairs a caption with a SQL column expression, an optional join clause and, for most
' entries, a placeholder entity meaning "no value". It also sets the numeric row limits, the
' default date range, the saved-setup list and the two checklists of grouping and value items. On
' load, the layout shrinks for short screens, the stored setup name is selected, and when
' auto-refresh is on the button handlers run in a fixed order. Button1 clears both custom sort
' comparers and then builds either a pivot or a flat result.
Imports PCKBO

Partial Public Class StatisticsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds StatisticsFilter instances of many different closed generic types, which is why it is
    ''' a non-generic ArrayList; it is filled only in the constructor.
    ''' </summary>
    Private mStatisticsFilters As New ArrayList
    ''' <summary>
    ''' Numeric limits the user can apply to individual order lines; each has a Decimal value type,
    ''' a caption and the SQL expression it compares against.
    ''' </summary>
    Private mStatisticsRowLimit As New List(Of StatisticsNumberFilter)
    ''' <summary>
    ''' Same element type as the row-limit catalogue but nothing is added here; it starts empty.
    ''' </summary>
    Private mActiveRowLimit As New List(Of StatisticsNumberFilter)
    Private mPageBreaks As New List(Of Integer)
    Private mSumRows As New Dictionary(Of Integer, List(Of Integer))

    ''' <summary>
    ''' InitializeComponent must run first because the rest of the constructor sets values on the
    ''' designer-created pickers, combo box and checked lists.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Arguments are caption, filtered column, optional join clause and optional placeholder;
        ' an omitted join leaves the parameter at its default because the column already belongs
        ' to orders or orderlines.
        mStatisticsFilters.Add(
            New StatisticsFilter(Of Department)("Avdeling", "Orderlines.DepartmentID", , New Department("(Ingen)")))
        mStatisticsFilters.Add(
            New StatisticsFilter(Of Employee)("Selger", "Orderlines.EmployeeID", , New Employee("(Ingen)")))
        mStatisticsFilters.Add(
            New StatisticsFilter(Of Project)("Prosjekt", "Orderlines.ProjectID", , New Project("(Ingen)")))
        ' Customer-group columns live on customers, so the filter carries a left join from orders
        ' to customers; the left join keeps orders without a matching customer.
        mStatisticsFilters.Add(
            New StatisticsFilter(Of CustomerGroup)("Kundegruppe", "Customers.CustomerGroupID", " left join customers on customers.customerid=orders.customerid", New CustomerGroup("Ingen")))
        mStatisticsFilters.Add(
            New StatisticsFilter(Of CustomerGroup2)("Kundegruppe2", "Customers.CustomerGroup2ID", " left join customers on customers.customerid=orders.customerid", New CustomerGroup2("Ingen")))
        ' Customer filter has no placeholder object, unlike most entries.
        mStatisticsFilters.Add(
            New StatisticsFilter(Of Customer)("Kunde", "Orders.CustomerID"))
        ' Article-based columns each repeat the same left join to articles on
        ' orderlines.articleid.
        mStatisticsFilters.Add(
            New StatisticsFilter(Of MainGroup)("Varegruppe", "Articles.MainGroupID", " left join articles on articles.articleid=orderlines.articleid", New MainGroup("(Ingen)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of ArticleGroup2)("Varegruppe2", "Articles.ArticleGroup2ID", " left join articles on articles.articleid=orderlines.articleid", New ArticleGroup2("(Ingen)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of ArticleGroup3)("Varegruppe3", "Articles.ArticleGroup3ID", " left join articles on articles.articleid=orderlines.articleid", New ArticleGroup3("(Ingen)")))
        ' Placeholder built separately so AutoNewNo can be set on it before it is handed to the
        ' filter; the invoiced-customer placeholder below is set up the same way.
        Dim noneSupplier As New Supplier("(Ingen)")
        noneSupplier.AutoNewNo = True
        mStatisticsFilters.Add(New StatisticsFilter(Of Supplier)("Leverandør", "Articles.SupplierID", " left join articles on articles.articleid=orderlines.articleid", noneSupplier))
        mStatisticsFilters.Add(New StatisticsFilter(Of Article)("Vare", "Orderlines.ArticleID"))
        ' Enum-valued columns are wrapped in PCKEnum and get no placeholder.
        mStatisticsFilters.Add(New StatisticsFilter(Of PCKEnum(Of ArticleStatusEnum))("Varestatus", "Articles.Status", " left join articles on articles.articleid=orderlines.articleid"))
        ' Ordertype and, below, Weekday are given without a table prefix, unlike the other
        ' columns.
        mStatisticsFilters.Add(New StatisticsFilter(Of PCKEnum(Of OrderType))("Ordretype", "Ordertype"))
        mStatisticsFilters.Add(
            New StatisticsFilter(Of AcObject)("Objekt", "Orderlines.AcObjectID", , New AcObject("(Ingen)")))
        mStatisticsFilters.Add(
            New StatisticsFilter(Of PostingGroup)("Hovedgruppe", "Articles.PostingGroupID", " left join articles on articles.articleid=orderlines.articleid"))
        mStatisticsFilters.Add(
            New StatisticsFilter(Of Manufacturer)("Produsent", "Articles.ManufacturerID", " left join articles on articles.articleid=orderlines.articleid", New Manufacturer("(Ingen)")))
        mStatisticsFilters.Add(
            New StatisticsFilter(Of ProductLine)("Produktserie", "Articles.ProductLineID", " left join articles on articles.articleid=orderlines.articleid", New ProductLine("(Ingen)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of OrderTemplate)("Ordremal", "Orders.OrderTemplateId", , New OrderTemplate("(Ingen)")))
        ' Caption read at runtime from the PCKBOAttribute on Article's matching property
        ' (case-insensitive Find), so it follows that attribute's Name; the property and attribute
        ' must exist or this chain fails during construction.
        mStatisticsFilters.Add(New StatisticsFilter(Of ArticleCategory1)(CType(ComponentModel.TypeDescriptor.GetProperties(GetType(Article)).Find("ArticleCategory1", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name, "Articles.ArticleCategory1ID", " left join articles on articles.articleid=orderlines.articleid", New ArticleCategory1("(Ingen)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of ArticleCategory2)(CType(ComponentModel.TypeDescriptor.GetProperties(GetType(Article)).Find("ArticleCategory2", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name, "Articles.ArticleCategory2ID", " left join articles on articles.articleid=orderlines.articleid", New ArticleCategory2("(Ingen)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of ArticleCategory3)(CType(ComponentModel.TypeDescriptor.GetProperties(GetType(Article)).Find("ArticleCategory3", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name, "Articles.ArticleCategory3ID", " left join articles on articles.articleid=orderlines.articleid", New ArticleCategory3("(Ingen)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of ArticleCategory4)(CType(ComponentModel.TypeDescriptor.GetProperties(GetType(Article)).Find("ArticleCategory4", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name, "Articles.ArticleCategory4ID", " left join articles on articles.articleid=orderlines.articleid", New ArticleCategory4("(Ingen)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of ArticleCategory5)(CType(ComponentModel.TypeDescriptor.GetProperties(GetType(Article)).Find("ArticleCategory5", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name, "Articles.ArticleCategory5ID", " left join articles on articles.articleid=orderlines.articleid", New ArticleCategory5("(Ingen)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of ArticleCategory6)(CType(ComponentModel.TypeDescriptor.GetProperties(GetType(Article)).Find("ArticleCategory6", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name, "Articles.ArticleCategory6ID", " left join articles on articles.articleid=orderlines.articleid", New ArticleCategory6("(Ingen)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of ArticleCategory7)(CType(ComponentModel.TypeDescriptor.GetProperties(GetType(Article)).Find("ArticleCategory7", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name, "Articles.ArticleCategory7ID", " left join articles on articles.articleid=orderlines.articleid", New ArticleCategory7("(Ingen)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of ArticleCategory8)(CType(ComponentModel.TypeDescriptor.GetProperties(GetType(Article)).Find("ArticleCategory8", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name, "Articles.ArticleCategory8ID", " left join articles on articles.articleid=orderlines.articleid", New ArticleCategory8("(Ingen)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of ArticleCategory9)(CType(ComponentModel.TypeDescriptor.GetProperties(GetType(Article)).Find("ArticleCategory9", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name, "Articles.ArticleCategory9ID", " left join articles on articles.articleid=orderlines.articleid", New ArticleCategory9("(Ingen)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of ArticleCategory10)(CType(ComponentModel.TypeDescriptor.GetProperties(GetType(Article)).Find("ArticleCategory10", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name, "Articles.ArticleCategory10ID", " left join articles on articles.articleid=orderlines.articleid", New ArticleCategory10("(Ingen)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of ArticleCategory11)(CType(ComponentModel.TypeDescriptor.GetProperties(GetType(Article)).Find("ArticleCategory11", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name, "Articles.ArticleCategory11ID", " left join articles on articles.articleid=orderlines.articleid", New ArticleCategory11("(Ingen)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of ArticleCategory12)(CType(ComponentModel.TypeDescriptor.GetProperties(GetType(Article)).Find("ArticleCategory12", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name, "Articles.ArticleCategory12ID", " left join articles on articles.articleid=orderlines.articleid", New ArticleCategory12("(Ingen)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of ArticleCategory13)(CType(ComponentModel.TypeDescriptor.GetProperties(GetType(Article)).Find("ArticleCategory13", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name, "Articles.ArticleCategory13ID", " left join articles on articles.articleid=orderlines.articleid", New ArticleCategory13("(Ingen)")))
        Dim noneCustomer As New Customer("(Ingen)")
        noneCustomer.AutoNewNo = True
        ' Filters on the invoiced customer, separate from the plain Kunde filter on
        ' Orders.CustomerID.
        mStatisticsFilters.Add(New StatisticsFilter(Of Customer)("Fakturert kunde", "Orders.InvoicedCustomerID", , noneCustomer))
        mStatisticsFilters.Add(New StatisticsFilter(Of PCKEnum(Of Weekday))("Ukedag", "Weekday"))
        ' Placeholder here is labelled "(Standard)" rather than "(Ingen)".
        mStatisticsFilters.Add(New StatisticsFilter(Of Location)("Lager", "Orderlines.LocationId", , New Location("(Standard)")))
        mStatisticsFilters.Add(New StatisticsFilter(Of DaysTakingGroup)("Dagsoppgj.gr.", "Orders.DaysTakingGroupId", , New DaysTakingGroup("(Ingen)")))

        mStatisticsRowLimit.Add(New StatisticsNumberFilter(GetType(Decimal), "Antall", "orderlines.count"))
        mStatisticsRowLimit.Add(New StatisticsNumberFilter(GetType(Decimal), "Rabatt%", "orderlines.discount"))
        ' Margin percent per line, (netamount - count*cost)*100/netamount: netamount 200, count 2,
        ' cost 60 gives 40. nullif turns a zero net amount into NULL so the division yields NULL
        ' instead of an error, and isnull then maps that to -9999999999.
        mStatisticsRowLimit.Add(New StatisticsNumberFilter(GetType(Decimal), "DG", "isnull((orderlines.netamount-orderlines.count*orderlines.cost)*100/nullif(orderlines.netamount,0),-9999999999)"))

        ' Default period is today: the end is tomorrow's midnight minus one minute, i.e. 23:59
        ' today.
        DateTimePicker1.Value = Now.Date
        DateTimePicker2.Value = Now.Date.AddDays(1).AddMinutes(-1)

        ' Saved setup names must be in ListBox1 before Load tries to select StatisticsSetup among
        ' them.
        GetSetup()

        ' Assumes the designer gives ComboBox1 at least one item; otherwise setting index 0
        ' throws.
        ComboBox1.SelectedIndex = 0

        CheckedListBox1.Items.Clear()
        Dim ac As ComponentModel.TypeConverter = ComponentModel.TypeDescriptor.GetConverter(GetType(StatisticsGroupItems))
        ' Each group item is wrapped in ObjectName so the list shows a caption while keeping the
        ' enum value.
        For Each sgi As StatisticsGroupItems In [Enum].GetValues(GetType(StatisticsGroupItems))
            Select Case sgi
                ' Case X To Y compares underlying values, so every member valued from
                ' ArticleCategory1 through ArticleCategory13 takes its caption from the Article
                ' property of the same name.
                Case StatisticsGroupItems.ArticleCategory1 To StatisticsGroupItems.ArticleCategory13
                    CheckedListBox1.Items.Add(New ObjectName(Of StatisticsGroupItems)(sgi, CType(ComponentModel.TypeDescriptor.GetProperties(GetType(Article)).Find(sgi.ToString, True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name))
                Case Else
                    ' All other group items use the enum's type converter text.
                    CheckedListBox1.Items.Add(New ObjectName(Of StatisticsGroupItems)(sgi, ac.ConvertToString(sgi)))
            End Select
        Next

        CheckedListBox2.Items.Clear()
        ac = ComponentModel.TypeDescriptor.GetConverter(GetType(StatisticsValueItems))
        ' Value items always use converter text; there is no attribute lookup here.
        For Each svi As StatisticsValueItems In [Enum].GetValues(GetType(StatisticsValueItems))
            CheckedListBox2.Items.Add(New ObjectName(Of StatisticsValueItems)(svi, ac.ConvertToString(svi)))
        Next
    End Sub

    Private Sub StatisticsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' On working areas under 700 px the group list loses 125 px and the controls below it move
        ' up by the same amount; ListBox1 then stretches down to Button11's bottom edge.
        If My.Computer.Screen.WorkingArea.Height < 700 Then
            CheckedListBox1.Height -= 125
            CheckBox2.Top -= 125
            Button2.Top -= 125
            Button3.Top -= 125
            Button12.Top -= 125
            Label3.Top -= 125
            ListBox1.Top -= 125
            ListBox1.Height = Button11.Bottom - ListBox1.Top
        End If

        ' Selects the first list entry equal to the stored setup name; if none matches, nothing is
        ' selected.
        If StatisticsSetup <> String.Empty Then
            For i As Integer = 0 To ListBox1.Items.Count - 1
                If StatisticsSetup = ListBox1.Items(i) Then
                    ListBox1.SelectedIndex = i
                    Exit For
                End If
            Next
        End If

        ' PerformClick runs each handler synchronously, so Button9's handler finishes before
        ' Button1 produces the result.
        If mAutoRefresh Then
            Button9.PerformClick()
            Button1.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Each saved setup is a comma-separated string whose first field is its name; only that name
    ''' is listed. For example, "Monthly,x,y" shows as "Monthly", and a string with no comma shows
    ''' whole.
    ''' </summary>
    Private Sub GetSetup()
        ListBox1.Items.Clear()
        If PCKBO.Settings.Default.StatisticsSetup IsNot Nothing Then
            For Each setup As String In PCKBO.Settings.Default.StatisticsSetup
                ListBox1.Items.Add(setup.Split(","c)(0))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Adds the string only if an equal one (ordinal, case-sensitive) is not already present, so
    ''' repeated calls keep the list free of duplicates.
    ''' </summary>
    Private Sub AddToUniqueArrayList(ByRef al As ArrayList, ByRef item As String)
        If al.Contains(item) = False Then
            al.Add(item)
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Both custom comparers are removed so neither stays attached to the grid from a previous
        ' run; removing one that is not attached has no effect.
        RemoveHandler DataGridView1.SortCompare, AddressOf DataGridView1_PivotSortCompare
        RemoveHandler DataGridView1.SortCompare, AddressOf DataGridView1_SortCompare

        ' CheckBox4 chooses the pivot layout instead of the flat row listing.
        If CheckBox4.Checked Then
            GeneratePivot()
        Else
            GenerateData()
        End If
    End Sub
End Class
