Imports PELLANOR
Imports PCKBO

''' <summary>
''' Rutenett med kolonner for et annet objekt, fylt slik brukeren gjør: velger i nedtrekkslisten,
''' skriver varenummeret eller søker det fram med F12, og lagrer med skjermbildets knapp.
''' </summary>
Public Class GridObjectTests

    ''' <summary>Skriver i cellen: begynn redigering, skriv, avslutt.</summary>
    Private Shared Sub Type(ByVal dgv As DataGridView, ByVal row As Integer, ByVal column As String, ByVal text As String)
        ' Making the cell current first means BeginEdit opens it. Each Assert.True fails the test
        ' if the grid refuses to start or commit the edit, as with a read-only cell or an
        ' unparsable value.
        dgv.CurrentCell = dgv.Rows(row).Cells(column)
        Assert.True(dgv.BeginEdit(True))
        dgv.EditingControl.Text = text
        ' Marking the cell dirty lets EndEdit push the editing control's text into the cell value.
        dgv.NotifyCurrentCellDirty(True)
        Assert.True(dgv.EndEdit())
    End Sub

    Private Shared Sub Click(ByVal f As Form, ByVal button As String)
        ' Every click made through this helper is followed by Pump, so callers do not call it
        ' themselves.
        Find(Of Button)(f, button).PerformClick()
        Pump()
    End Sub

    <Fact>
    Public Sub A_commission_is_given_an_employee_and_a_main_group()
        NewDatabase()
        ' Call lets the new object be saved without keeping a variable. Only its name is needed
        ' later, picked through the combo cell.
        Call New Employee With {.Name = "Kari"}.Save()
        Call New MainGroup With {.Name = "Kaffe"}.Save()
        Using f As New GaldeRel.CommissionsForm
            f.Show()
            Pump()
            Dim g = Find(Of DataGridView)(f, "DataGridViewRemap1")
            ' Choosing in the new row turns it into row 0, so the main group and percentage are
            ' set on index 0.
            Choose(g, g.NewRowIndex, "Employee", "Kari")
            Choose(g, 0, "MainGroup", "Kaffe")
            Type(g, 0, "Percentage", "5")
            Click(f, "Button2")
            ' After the save, the Employee cell must still display the chosen name.
            Assert.Equal("Kari", g.Rows(0).Cells("Employee").FormattedValue)
        End Using
        ' The query joins back to Employees and MainGroups, so it passes only if the saved IDs
        ' point at the chosen rows. The typed 5 is expected to read back as 5.00.
        Assert.Equal("Kari Kaffe 5.00", CStr(Scalar("select e.Name + ' ' + m.Name + ' ' + cast(c.Percentage as varchar(20)) from Commissions c join Employees e on e.EmployeeID=c.EmployeeID join MainGroups m on m.MainGroupID=c.MainGroupID")))
    End Sub
    <Fact>
    Public Sub A_mix_and_match_discount_is_made_in_the_grids_and_given_on_an_order()
        NewDatabase()
        Dim vat As New Vat With {.Name = "Høy", .Percentage = 25}
        vat.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = vat.ID
        pg.Save()
        For Each articleNo In {"901", "902", "999"}
            ' Article 999 gets price 0 and is the article set on the discount row below. Articles
            ' 901 and 902 cost 40 each.
            Dim a As New Article With {.ArticleNo = articleNo, .Name = "Vare " & articleNo, .NetPrice = If(articleNo = "999", 0D, 40D), .DoNotAskForPrice = True}
            a.PostingGroup.ID = pg.ID
            a.Save()
        Next
        Using f As New GaldeRel.ComboDiscountsForm
            f.Show()
            Pump()
            Dim g = Find(Of DataGridView)(f, "DataGridViewRemap1")
            Type(g, g.NewRowIndex, "Name", "2 for 60")
            Type(g, 0, "Count", "2")
            Type(g, 0, "Amount", "60")
            ' Typing an article number into Article.ArticleNo resolves the article, which the next
            ' line checks through the Name column.
            Type(g, 0, "Article.ArticleNo", "999")
            Assert.Equal("Vare 999", g.Rows(0).Cells("Article.Name").FormattedValue)
            ' Tom dato er ingen grense: den vises tom og kan tømmes igjen.
            Assert.Equal("", g.Rows(0).Cells("ValidFrom").FormattedValue)
            ' The end date lies long after today, so it cannot exclude the order built at the end
            ' of the test.
            Type(g, 0, "ValidTo", New Date(2099, 12, 31).ToShortDateString)
            Type(g, 0, "ValidFrom", Date.Today.ToShortDateString)
            ' ValidFrom is first given today and then emptied, showing that a set date can be
            ' cleared back to no limit. The database must then hold NULL.
            Type(g, 0, "ValidFrom", "")
            Dim lines = Find(Of DataGridView)(f, "DataGridViewRemap2")
            ' Focus moves to the lines grid before typing, as when a user leaves the header row
            ' for its lines.
            lines.Focus()
            Type(lines, lines.NewRowIndex, "Article.ArticleNo", "901")
            ' The second line goes into the new row that appeared after the first line became a
            ' real row.
            Type(lines, lines.NewRowIndex, "Article.ArticleNo", "902")
            Click(f, "Button1")
        End Using
        ' The join checks that both saved lines point at articles 901 and 902.
        Assert.Equal(2, CInt(Scalar("select count(*) from ComboDiscountLines l join Articles a on a.ArticleID=l.ArticleID where a.ArticleNo in ('901','902')")))
        Assert.Equal(New Date(2099, 12, 31), CDate(Scalar("select ValidTo from ComboDiscounts")))
        Assert.True(IsDBNull(Scalar("select ValidFrom from ComboDiscounts")))
        ComboDiscount.SetToRefresh()
        Dim o As New Order
        o.AddOrderLine("901", 1)
        o.AddOrderLine("902", 1)
        ' One each of 901 and 902 fills the discount's Count of 2. The order amount is therefore
        ' the discount's 60, and the last line is described by the discount's name.
        Assert.Equal(60D, o.Amount)
        Assert.Equal("2 for 60", o.OrderLines.Last.Description)
    End Sub
    <Fact>
    Public Sub F12_finds_the_article_of_a_favourite()
        NewDatabase()
        For Each articleNo In {"1001", "1002"}
            Call New Article With {.ArticleNo = articleNo, .Name = "Vare " & articleNo}.Save()
        Next
        Using f As New GaldeRel.FavouriteArticlesForm
            f.Show()
            Pump()
            Dim g = Find(Of DataGridView)(f, "DataGridViewRemap1")
            g.Focus()
            ' The new row's article number cell is made current so the F12 search fills that
            ' column.
            g.CurrentCell = g.Rows(g.NewRowIndex).Cells("Article.ArticleNo")
            Dim searched = False
            ' The handler for the search window is set up before F12 is sent. It selects the row
            ' of article 1002, confirms with OK and then sets searched.
            WhenShown(Of GARSATOR.SmartSearch(Of Article))(Sub(s)
                                                                Dim sg = Find(Of DataGridView)(s, "DataGridView1")
                                                                sg.CurrentCell = sg.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.DataBoundItem, Article).ArticleNo = "1002").Cells(0)
                                                                Find(Of Button)(s, "OK_Button").PerformClick()
                                                                searched = True
                                                            End Sub)
            ' F12 i cellen (tastetrykket går til redigeringskontrollen).
            Assert.True(g.BeginEdit(True))
            ' OnKeyDown is protected, so reflection delivers F12 to the editing control, where
            ' keys go while the cell is being edited.
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g.EditingControl, {New KeyEventArgs(Keys.F12)})
            ' The loop runs until the search handler has finished, and the extra Pump comes before
            ' the Name cell is read.
            PumpUntil(Function() searched)
            Pump()
            Assert.Equal("Vare 1002", g.Rows(0).Cells("Article.Name").FormattedValue)
            Click(f, "Button1")
        End Using
        ' The saved favourite must point at 1002, the article picked in the search, not at 1001.
        Assert.Equal("1002", CStr(Scalar("select a.ArticleNo from FavouriteArticles f join Articles a on a.ArticleID=f.ArticleID")))
    End Sub
    <Fact>
    Public Sub Two_customers_typed_in_JoinCustomersForm_are_merged()
        NewDatabase()
        Dim keep As New Customer With {.Name = "Kari Kunde", .AutoNewNo = True}
        keep.Save()
        Dim other As New Customer With {.Name = "Kari K.", .AutoNewNo = True}
        other.Save()
        Dim shown As New List(Of String)
        Using f As New GaldeRel.JoinCustomersForm
            f.Show()
            Pump()
            Dim g = Find(Of DataGridView)(f, "DataGridViewRemap1")
            Type(g, g.NewRowIndex, "Customer.CustomerNo", CStr(other.CustomerNo))
            ' The customer typed second, into row 1, is the one the final assertions expect to
            ' remain after the merge.
            Type(g, g.NewRowIndex, "Customer.CustomerNo", CStr(keep.CustomerNo))
            Assert.Equal("Kari Kunde", g.Rows(1).Cells("Customer.Name").FormattedValue)
            g.CurrentCell = g.Rows(1).Cells("Customer.Name")
            Pump()
            ' The message handler is set up before the click and collects into shown. PumpUntil
            ' then waits for at least one message before the form is disposed.
            AnswerMessageBox(shown)
            Click(f, "Button1")
            PumpUntil(Function() shown.Count > 0)
        End Using
        ' Exactly one Kari customer may remain, and it must be the kept customer's ID, still named
        ' Kari Kunde.
        Assert.Equal(1, CInt(Scalar("select count(*) from Customers where Name like 'Kari%'")))
        Assert.Equal("Kari Kunde", CStr(Scalar("select Name from Customers where CustomerID=" & keep.ID)))
    End Sub

    <Fact>
    Public Sub The_lines_to_split_show_their_article()
        NewDatabase()
        Call New Article With {.ArticleNo = "1001", .Name = "Kaffe", .NetPrice = 20D, .DoNotAskForPrice = True}.Save()
        Dim o As New Order
        o.AddOrderLine("1001", 2)
        ' An unsaved order with one line of quantity two is handed to the form through its Order
        ' property before Show.
        Using f As New GaldeRel.SplitCreditOrderForm With {.Order = o}
            f.Show()
            Pump()
            Dim g = Find(Of DataGridView)(f, "DataGridView1")
            ' The dotted column names read through each row's order line, giving its article
            ' number and description.
            Assert.Equal("1001", g.Rows(0).Cells("OrderLine.ArticleNo").FormattedValue)
            Assert.Equal("Kaffe", g.Rows(0).Cells("OrderLine.Description").FormattedValue)
        End Using
    End Sub
    <Fact>
    Public Sub CustomersForm_shows_the_name_of_the_payment_term()
        NewDatabase()
        Dim pt As New PaymentTerm With {.Name = "30 dager"}
        pt.Save()
        Dim c As New Customer With {.Name = "Kari Kunde", .AutoNewNo = True}
        ' Only the payment term's ID is set on the customer, yet the grid must display the term's
        ' name.
        c.PaymentTerm.ID = pt.ID
        c.Save()
        Using f As New GaldeRel.CustomersForm
            f.Show()
            Pump()
            Dim g = Find(Of DataGridView)(f, "DataGridView1")
            Assert.Equal("30 dager", g.Rows(0).Cells("PaymentTerm").FormattedValue)
        End Using
    End Sub

    <Fact>
    Public Sub A_valid_article_group_is_chosen_for_a_customer()
        NewDatabase()
        Dim c As New Customer With {.Name = "Kari Kunde", .AutoNewNo = True}
        c.Save()
        Dim group As New ArticleGroup2 With {.Name = "Kaffe"}
        group.Save()
        ' CustomerID is set before Show, so the form opens with that customer already given.
        Using f As New GaldeRel.ValidCustomerArticleGroup2sForm With {.CustomerID = c.ID}
            f.Show()
            Pump()
            Dim g = Find(Of DataGridView)(f, "DataGridView1")
            ' The combo column is addressed as the grid's first column and set to the group named
            ' Kaffe in the new row.
            Choose(g, g.NewRowIndex, g.Columns(0).Name, "Kaffe")
            Click(f, "Button2")
        End Using
        ' The saved row must link this customer's ID to the group's ID.
        Assert.Equal(group.ID, CInt(Scalar("select ArticleGroup2ID from ValidCustomerArticleGroup2s where CustomerID=" & c.ID)))
    End Sub
    <Fact>
    Public Sub A_posting_group_takes_the_vat_chosen_in_its_cell()
        NewDatabase()
        Dim vat As New Vat With {.Name = "Høy", .Percentage = 25}
        vat.Save()
        ' The posting group is saved with no VAT, so its row starts empty and takes the VAT from
        ' the cell.
        Call New PostingGroup With {.Name = "Varer"}.Save()
        Using f As New GaldeRel.PostingGroupForm
            f.Show()
            Pump()
            Dim g = Find(Of DataGridView)(f, "DataGridViewRemap1")
            ' Row 0 is the saved posting group rather than a new row, so the choice changes an
            ' existing record.
            Choose(g, 0, "Vat1", "Høy")
            Click(f, "Button2")
            Assert.Equal("Høy", g.Rows(0).Cells("Vat1").FormattedValue)
        End Using
        ' The join through Vat1ID shows the choice reached the database, not only the grid.
        Assert.Equal("Høy", CStr(Scalar("select v.Name from PostingGroups p join Vats v on v.VatID=p.Vat1ID")))
    End Sub
End Class
