Imports System.Data.SqlClient
Imports System.Reflection
Imports PELLANOR
Imports PCKBO

''' <summary>
''' Skjemaene kassen åpner for én linje eller vare: linjeinfo (med neste innkjøp, fordeling og
''' lagerdetaljer), underlinjene i en pakke, prosjektkortet og pakkesammensetningen, åpnet direkte
''' på en ny database.
''' </summary>
Public Class TillPartsTests

    ''' <summary>
    ''' Gathers the control's own text and, recursively, the text of every child at any depth,
    ''' joined by spaces. A message box's body can then be searched with Contains even though it
    ''' sits in a child control rather than in the form's Text.
    ''' </summary>
    Private Shared Function Texts(ByVal c As Control) As String
        Return c.Text & " " & String.Join(" ", c.Controls.Cast(Of Control).Select(Function(x) Texts(x)))
    End Function

    ''' <summary>Lukker neste modale melding og gir teksten i den.</summary>
    Private Shared Function CloseNextMessage() As Func(Of String)
        ' Stays Nothing until a modal form has actually appeared and been closed. Call the
        ' returned function only after the action that shows the message has finished.
        Dim shown As String = Nothing
        ' The watcher is armed before the caller clicks. PerformClick blocks inside ShowDialog, so
        ' only a timer running in the modal message loop can read and close the message.
        ' Restricting it to Modal forms keeps the open test form itself from being matched.
        WhenShown(Of Form)(Sub(f)
                               shown = Texts(f)
                               f.Close()
                           End Sub, Function(f) f.Modal)
        Return Function() shown
    End Function

    Private Shared Sub KeyDown(ByVal c As Control, ByVal key As Keys)
        ' OnKeyDown is protected, so it is invoked through reflection. This runs the control's
        ' KeyDown handlers directly without sending a window message, which works the same under
        ' Mono and Windows.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyEventArgs(key)})
    End Sub

    Private Shared Function NewArticle(ByVal ArticleNo As String, ByVal NetPrice As Decimal) As Article
        ' Sales price equals net price, and the seven-day PurchaseLeadTime is what the line-info
        ' tests add to an order date.
        Dim a As New Article With {.ArticleNo = ArticleNo, .Name = "Vare " & ArticleNo, .NetPrice = NetPrice, .SalesPrice = NetPrice, .PurchaseLeadTime = 7}
        a.Save()
        Return a
    End Function

    Private Shared Sub Execute(ByVal Sql As String, ParamArray values As Object())
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            Using cmd As New SqlCommand(Sql, dbc)
                For i = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, values(i))
                Next
                dbc.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>En åpen bestilling (sendt eller ikke) med Count bestilt av varen.</summary>
    Private Shared Sub Ordered(ByVal a As Article, ByVal Count As Decimal, ByVal OrderDate As Date, ByVal Sent As Boolean, Optional ByVal AllReceived As Boolean = False)
        ' The line's PurchaseOrderID is taken as max(PurchaseOrderID), which is right only because
        ' the order is inserted in the same batch just before it. @p4 feeds both Count and
        ' ToRecieveAverage, so the whole count counts as still to receive.
        Execute("insert into PurchaseOrders (OrderType, OrderDate, SentToSupplier, AllRecieved) values (0, @p0, @p1, @p2); " &
                "insert into PurchaseOrderLines (PurchaseOrderID, ArticleID, LineType, [Count], ToRecieveAverage) values ((select max(PurchaseOrderID) from PurchaseOrders), @p3, 1, @p4, @p4)",
                OrderDate, Sent, AllReceived, a.ID, Count)
    End Sub

    Private Shared Function LineOf(ByVal order As Order, ByVal ArticleNo As String) As OrderLine
        ' Count 1 is set explicitly, and the line is added to the order so that forms reading the
        ' order see it.
        Dim line As New OrderLine(order)
        line.ArticleNo = ArticleNo
        line.Count = 1
        order.OrderLines.Add(line)
        Return line
    End Function

    <Fact>
    Public Sub Line_info_shows_the_line_and_the_next_confirmed_purchase_and_takes_a_comment()
        NewDatabase()
        Dim a = NewArticle("A1", 100D)
        Dim orderDate = New Date(2026, 11, 2)
        Ordered(a, 5D, orderDate, True)
        Dim line = LineOf(New Order, "A1")

        Using frm As New GaldeRel.OrderlineInfo
            frm.OrderLine = line
            frm.Show()
            ' Pump lets Load and the data binding run before the controls are read.
            Pump()
            Assert.Equal("Linjeinfo", frm.Text)
            Assert.Equal("A1", Find(Of TextBox)(frm, "TextBox1").Text)
            Assert.Equal("5", Find(Of TextBox)(frm, "TextBox12").Text)
            ' Bestillingsdato pluss varens leveringstid (7 dager).
            Assert.Equal("Bekreftet inn på lager " & orderDate.AddDays(7).ToString("d"), Find(Of Label)(frm, "Label5").Text)

            Dim comment = Find(Of TextBox)(frm, "TextBox11")
            comment.Text = "Hentes fredag"
            ' WriteValue pushes the text into the bound OrderLine at once, without waiting for a
            ' focus change that a test never produces.
            comment.DataBindings("Text").WriteValue()
            Assert.Equal("Hentes fredag", line.Info)
        End Using
    End Sub

    <Fact>
    Public Sub Next_purchase_is_the_oldest_open_order_and_unsent_orders_are_only_expected()
        NewDatabase()
        Dim a = NewArticle("A1", 100D)
        ' The fully received order is excluded. The unsent order is older than the sent open one,
        ' so it is chosen: count 3, not confirmed, and its date plus the seven-day lead time gives
        ' the expected date.
        Ordered(a, 9D, New Date(2026, 10, 1), True, AllReceived:=True)
        Ordered(a, 5D, New Date(2026, 11, 20), True)
        Ordered(a, 3D, New Date(2026, 11, 2), False)
        Dim info = a.GetNextPurchaseInfo(0)
        Assert.Equal(3D, info.Count)
        Assert.False(info.Confirmed)
        Assert.Equal(New Date(2026, 11, 9), info.DateTime.Value)

        ' Uten åpen bestilling skjules linjen for neste innkjøp.
        NewArticle("B1", 10D)
        Using frm As New GaldeRel.OrderlineInfo
            frm.OrderLine = LineOf(New Order, "B1")
            frm.Show()
            Pump()
            Assert.False(Find(Of Label)(frm, "Label5").Visible)
            Assert.False(Find(Of TextBox)(frm, "TextBox12").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub A_department_is_chosen_for_the_line_from_the_buttons()
        NewDatabase()
        NewArticle("A1", 100D)
        For Each n In {"Butikk", "Verksted"}
            Dim d As New Department With {.Name = n}
            d.Save()
        Next
        Dim line = LineOf(New Order, "A1")
        Using frm As New GaldeRel.OrderlineInfo
            frm.OrderLine = line
            frm.Show()
            Pump()
            ' The department chooser is modal, so the answer is armed before Button5 is clicked.
            ' It presses the "Verksted" button among the buttons generated in FlowLayoutPanel1.
            WhenShown(Of Form)(Sub(f) f.Controls.Find("FlowLayoutPanel1", True).Single.Controls.Cast(Of Button).Single(Function(b) b.Text = "Verksted").PerformClick(), Function(f) f.Modal)
            Find(Of Button)(frm, "Button5").PerformClick()
            Pump()
            Assert.Equal("Verksted", line.Department.Name)
            Assert.Equal("Verksted", Find(Of TextBox)(frm, "TextBox5").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Stock_details_list_what_is_available_per_location()
        NewDatabase()
        Dim a = NewArticle("A1", 100D)
        Dim loc As New Location With {.Name = "Lager B"}
        loc.Save()
        ' Two stock lines of LineType 2, with 4 at location 0 and 3 at "Lager B", so the total
        ' available is 4 + 3 = 7. @p2 is used for both purchase dates.
        Execute("insert into PurchaseOrderLines (ArticleID, LocationID, LineType, [Count], PurchaseDate) values (@p0, 0, 2, 4, @p2), (@p0, @p1, 2, 3, @p2)", a.ID, loc.ID, Now)
        Dim line = LineOf(New Order, "A1")

        Using frm As New GaldeRel.OrderlineInfo
            frm.OrderLine = line
            frm.Show()
            Pump()
            Dim rows As New List(Of String)
            Dim total As String = Nothing
            WhenShown(Of GaldeRel.StockDetailsForm)(Sub(f)
                                                        ' One DoEvents lets the grid fill from its data
                                                        ' source before the rows are read.
                                                        Application.DoEvents()
                                                        Dim grid = Find(Of DataGridView)(f, "DataGridView1")
                                                        For Each r As DataGridViewRow In grid.Rows
                                                            rows.Add(CStr(r.Cells("Location").FormattedValue) & "=" & CInt(r.Cells("AvailableStock").Value))
                                                        Next
                                                        total = f.Text & ": " & Find(Of Label)(f, "Label2").Text
                                                        f.Close()
                                                    End Sub, Function(f) f.Modal)
            Find(Of Button)(frm, "Button4").PerformClick()
            ' The label's fixed prefix is cut off so that only the number is parsed, which keeps
            ' the check independent of decimal formatting.
            Assert.Equal(7D, Decimal.Parse(total.Substring("Lagerdetaljer: Totalt disponibelt: ".Length)))
            Assert.Equal(2, rows.Count)
            Assert.EndsWith("=4", rows(0))
            Assert.False(rows(0).StartsWith("="), "lagersted 0 får standardnavnet")
            Assert.Equal("Lager B=3", rows(1))
        End Using
    End Sub

    <Fact>
    Public Sub The_lines_of_a_package_open_from_line_info_and_nested_lines_open_further()
        NewDatabase()
        NewArticle("PK", 0D)
        NewArticle("A1", 100D)
        NewArticle("B1", 50D)
        Dim order As New Order
        Dim package = LineOf(order, "PK")
        Dim first As New OrderLine(order) With {.ArticleNo = "A1"}
        Dim second As New OrderLine(order) With {.ArticleNo = "B1"}
        ' Only the second sub-line has its own sub-line. The button for opening nested lines
        ' should therefore be hidden on the first row and shown on the second, as the False, True
        ' assertion expects.
        second.SubOrderLines.Add(New OrderLine(order) With {.ArticleNo = "A1"})
        package.SubOrderLines.Add(first)
        package.SubOrderLines.Add(second)

        Using frm As New GaldeRel.OrderlineInfo
            frm.OrderLine = package
            frm.Show()
            Pump()
            Assert.True(Find(Of Button)(frm, "Button8").Visible)
            Dim articles As New List(Of String)
            Dim nestedButton As New List(Of Boolean)
            WhenShown(Of GaldeRel.SubOrderLinesForm)(Sub(f)
                                                         Application.DoEvents()
                                                         Dim grid = Find(Of DataGridView)(f, "DataGridView1")
                                                         For Each r As DataGridViewRow In grid.Rows
                                                             articles.Add(CStr(r.Cells("ArticleNo").Value))
                                                             ' Moving the current cell and pumping lets the form
                                                             ' update Button3's visibility for that row before it
                                                             ' is read.
                                                             grid.CurrentCell = r.Cells("ArticleNo")
                                                             Application.DoEvents()
                                                             nestedButton.Add(Find(Of Button)(f, "Button3").Visible)
                                                         Next
                                                         f.Close()
                                                     End Sub, Function(f) f.Modal)
            Find(Of Button)(frm, "Button8").PerformClick()
            Assert.Equal({"A1", "B1"}, articles)
            Assert.Equal({False, True}, nestedButton)
        End Using
    End Sub

    <Fact>
    Public Sub A_new_project_is_saved_from_the_touch_project_card()
        NewDatabase()
        Using frm As New GaldeRel.ProjectFormTouch
            frm.Show()
            Pump()
            Dim name = Find(Of TextBox)(frm, "TextBox2")
            name.Text = "Tak på låven"
            name.DataBindings("Text").WriteValue()
            Find(Of Button)(frm, "Button2").PerformClick()
            ' A positive ID shows that the project was written to the database. Reloading it by ID
            ' confirms that the name and a generated project number were stored.
            Assert.True(frm.Project.ID > 0)
            Dim saved As New Project(frm.Project.ID)
            Assert.Equal("Tak på låven", saved.Name)
            Assert.False(String.IsNullOrEmpty(saved.ProjectNo))
        End Using
    End Sub

    <Fact>
    Public Sub Close_on_the_project_card_first_drops_unsaved_edits()
        NewDatabase()
        Using frm As New GaldeRel.ProjectFormTouch
            frm.Show()
            Pump()
            Dim name = Find(Of TextBox)(frm, "TextBox2")
            name.Text = "Utkast"
            name.DataBindings("Text").WriteValue()
            Dim close = Find(Of Button)(frm, "Button1")
            Assert.Equal("Avbryt", close.Text)
            ' The first press with unsaved edits only reverts them, leaving the form open and
            ' renaming the button to "Lukk". Only the second press closes the form.
            close.PerformClick()
            Assert.True(frm.Visible)
            Assert.Equal(String.Empty, If(frm.Project.Name, String.Empty))
            Assert.Equal("Lukk", close.Text)
            close.PerformClick()
            Assert.False(frm.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub A_package_spreads_its_price_over_the_lines_and_adds_them_to_the_order()
        NewDatabase()
        NewArticle("A1", 100D)
        NewArticle("B1", 50D)
        Dim order As New Order
        Using frm As New GaldeRel.MakePackageForm(order, "Pakke", 120D, 3, New Setup)
            frm.Show()
            Pump()
            Dim scan = Find(Of TextBox)(frm, "TextBox2")
            scan.Text = "A1"
            ' Each Enter adds the scanned text to the package. "2*B1" gives a line with count 2,
            ' so 1 + 2 makes the three items required.
            KeyDown(scan, Keys.Enter)
            scan.Text = "2*B1"
            KeyDown(scan, Keys.Enter)
            ' Lines go into the order only when Button1 confirms, not while items are being
            ' scanned.
            Assert.Equal(0, order.OrderLines.Count)
            Find(Of Button)(frm, "Button1").PerformClick()
        End Using
        Assert.Equal(2, order.OrderLines.Count)
        Assert.Equal(2D, order.OrderLines(1).Count)
        ' A1 at 100 and two B1 at 50 both come to 100 before spreading, so each gets half of the
        ' 120 package price. Rounding to two decimals absorbs any fraction left by the split.
        Assert.Equal(order.OrderLines(0).Amount, order.OrderLines(1).Amount)
        Assert.Equal(120D, Math.Round(order.OrderLines(0).Amount + order.OrderLines(1).Amount, 2))
    End Sub

    <Fact>
    Public Sub A_package_with_the_wrong_number_of_items_is_refused()
        NewDatabase()
        NewArticle("A1", 100D)
        Dim order As New Order
        Using frm As New GaldeRel.MakePackageForm(order, "Pakke", 120D, 3, New Setup)
            frm.Show()
            Pump()
            Dim scan = Find(Of TextBox)(frm, "TextBox2")
            scan.Text = "2*A1"
            KeyDown(scan, Keys.Enter)
            ' Armed before the click that shows the refusal. Two items against the required 3 is
            ' refused, the form stays open and the order remains empty.
            Dim message = CloseNextMessage()
            Find(Of Button)(frm, "Button1").PerformClick()
            Assert.Contains("Pakken må inneholde 3 varelinjer", message())
            Assert.True(frm.Visible)
        End Using
        Assert.Equal(0, order.OrderLines.Count)
    End Sub

    <Fact>
    Public Sub A_package_of_items_without_price_is_refused()
        NewDatabase()
        NewArticle("A1", 0D)
        Dim order As New Order
        ' A required count of 0 does not reject on item count, so the refusal here comes from the
        ' zero price sum alone.
        Using frm As New GaldeRel.MakePackageForm(order, "Pakke", 120D, 0, New Setup)
            frm.Show()
            Pump()
            Dim scan = Find(Of TextBox)(frm, "TextBox2")
            scan.Text = "A1"
            KeyDown(scan, Keys.Enter)
            Dim message = CloseNextMessage()
            Find(Of Button)(frm, "Button1").PerformClick()
            Assert.Contains("Summen av varelinjene kan ikke være 0", message())
            Assert.True(frm.Visible)
        End Using
        Assert.Equal(0, order.OrderLines.Count)
    End Sub

    <Fact>
    Public Sub A_weighed_price_barcode_gives_the_count_from_the_amount()
        NewDatabase()
        NewArticle("123456", 6.17D)
        Dim order As New Order
        Using frm As New GaldeRel.MakePackageForm(order, "Pakke", 12.34D, 0, New Setup)
            frm.Show()
            Pump()
            Dim scan = Find(Of TextBox)(frm, "TextBox2")
            ' Prefiks 20: de fire sifrene før kontrollsifferet er beløpet i øre.
            scan.Text = "201234561234" & Ean.CheckDigit("201234561234")
            KeyDown(scan, Keys.Enter)
            Find(Of Button)(frm, "Button1").PerformClick()
        End Using
        Dim line = order.OrderLines.Single
        Assert.Equal("123456", line.ArticleNo)
        Assert.Equal(2D, line.Count)
        Assert.Equal(12.34D, Math.Round(line.Amount, 2))
    End Sub
End Class
