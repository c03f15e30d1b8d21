Imports PELLANOR
Imports PCKBO

''' <summary>
''' Varekortet (ArticleForm2, bak lisensen, åpnet direkte) i en ny database på SQL Server-stand-in.
''' </summary>
Public Class ArticleFormTests

    Private Shared Function Ean13(ByVal First12 As String) As String
        ' Appends the check digit from Ean.CheckDigit to twelve digits, giving a 13-digit code.
        Return First12 & Ean.CheckDigit(First12)
    End Function

    ''' <summary>Lukker neste meldingsboks og gir teksten dens.</summary>
    Private Shared Function CloseNextMessage() As Func(Of String)
        ' A WinForms Timer ticks every 50 ms on the UI thread, including while a modal dialog runs
        ' its own loop. That lets it find the message box that blocks the click.
        Dim shown As String = Nothing
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In OpenForms()
                                   If f.Visible AndAlso f.Modal Then
                                       ' The title and the text of every direct child control are
                                       ' joined, so the message body ends up in the returned
                                       ' string.
                                       shown = f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text))
                                       ' The timer stops before the form is closed, so a later
                                       ' tick cannot close some other modal form.
                                       t.Stop()
                                       f.Close()
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        ' The returned function reads the captured variable. Call it only after the action that
        ' shows the message, because before that it returns Nothing.
        Return Function() shown
    End Function

    ''' <summary>
    ''' Saves an article with stock control, purchase price 10 and net price 20. A non-zero Stock is
    ''' then posted as a one-line StockOrder, so NewArticle("501", 5) starts with 5 in stock.
    ''' </summary>
    Private Shared Function NewArticle(ByVal ArticleNo As String, Optional ByVal Stock As Decimal = 0) As Article
        Dim a As New Article With {.ArticleNo = ArticleNo, .Name = "Vare " & ArticleNo, .StockControl = True, .PurchasePrice = 10D, .NetPrice = 20D}
        a.Save()
        If Stock <> 0 Then
            Dim so As New StockOrder
            so.AddOrderLine(ArticleNo, Stock)
            so.Post()
        End If
        Return a
    End Function

    Private Shared Function NewEmployee() As Employee
        Dim e As New Employee With {.Name = "Kari"}
        e.Save()
        Return e
    End Function

    Private Shared Sub Type(f As Form, box As String, value As String)
        Dim tb = Find(Of TextBox)(f, box)
        tb.Text = value
        ' Setting Text alone does not reach the bound object until validation. WriteValue pushes
        ' the value now, so a save that follows sees it.
        tb.DataBindings("Text").WriteValue()
    End Sub

    <Fact>
    Public Sub An_article_is_made_with_two_EANs_and_a_price_and_saved()
        NewDatabase()
        Using f As New GaldeRel.ArticleForm2
            f.Show()
            Type(f, "TextBox1", "1001")
            Type(f, "TextBox2", "Genser")
            Type(f, "TextBox11", "199")
            ' The EANs are added straight into the list bound to DataGridView2 instead of being
            ' typed into cells.
            Dim eans = CType(Find(Of DataGridView)(f, "DataGridView2").DataSource, SmartList(Of EanNo))
            eans.AddNew().EanNo = Ean13("703801000001")
            eans.AddNew().EanNo = Ean13("703801000002")
            Find(Of Button)(f, "Button15").PerformClick()
            f.Close()
        End Using

        ' Loading by article number and checking ID > 0 shows the article reached the database.
        ' The EAN assert also checks that their order was kept.
        Dim a As New Article("1001")
        Assert.True(a.ID > 0)
        Assert.Equal("Genser", a.Name)
        Assert.Equal(199D, a.NetPrice)
        Assert.Equal({Ean13("703801000001"), Ean13("703801000002")}, a.EanNos.Select(Function(e) e.EanNo).ToArray)
    End Sub

    <Fact>
    Public Sub An_EAN_in_use_on_another_article_is_refused_and_nothing_is_saved()
        NewDatabase()
        Dim first As New Article With {.ArticleNo = "1", .Name = "Første"}
        ' AcceptChanges stores the first article together with this EAN before the form opens.
        first.EanNos.AddNew().EanNo = Ean13("703801000009")
        first.AcceptChanges()

        Using f As New GaldeRel.ArticleForm2
            f.Show()
            Type(f, "TextBox1", "2")
            Type(f, "TextBox2", "Andre")
            f.EditArticle.EanNos.AddNew().EanNo = Ean13("703801000009")
            ' The closer is armed before the click, because the message box would block
            ' PerformClick until it is closed.
            Dim message = CloseNextMessage()
            Find(Of Button)(f, "Button15").PerformClick()
            Assert.StartsWith("Feil i strekkode", message())
            f.Close()
        End Using
        ' ID 0 means no article "2" was found, so the refused save left nothing behind.
        Assert.Equal(0, New Article("2").ID)
    End Sub

    <Fact>
    Public Sub A_stock_count_made_in_StockForm_sets_the_stock_when_posted()
        NewDatabase()
        Dim a = NewArticle("501", 5)
        NewEmployee()
        Dim shown As New List(Of String)
        Using f As New GaldeRel.StockForm
            f.Show()
            Pump()
            Dim g = Find(Of DataGridView)(f, "DataGridView1")
            Assert.Equal(1, g.Rows.Count)
            g.Rows(0).Selected = True
            ' Handles the SelectEmployee dialog when it appears by pressing its button whose Tag
            ' is 0.
            WhenShown(Of GaldeRel.SelectEmployee)(Sub(s) s.Controls.OfType(Of Button).First(Function(b) CInt(b.Tag) = 0).PerformClick())
            ' Saldoen som forslag (Ja), så meldingen om tellingen.
            AnswerMessageBoxes(shown, DialogResult.Yes, DialogResult.OK)
            Find(Of Button)(f, "Button3").PerformClick()
        End Using
        Assert.Equal({"Saldo som antall?", "Telling lagret"}, shown)
        ' The count is stored as a StockOrder not yet received (AllRecieved=0), and its single
        ' line proposes the current stock of 5.
        Dim count = New SmartList(Of StockOrder)("AllRecieved=0").Single
        Assert.Equal(5D, count.OrderLines.Single.Count)
        ' Posting 3 makes the stock 3, not 5 + 3, so a posted count sets the stock instead of
        ' adding to it.
        count.OrderLines.Single.Count = 3
        count.Post()
        Assert.Equal(3D, New Article(a.ID).Stock)
    End Sub

    Private Shared Sub PressKey(ByVal box As Control, ByVal key As Keys)
        ' Calls the protected OnKeyDown through reflection, so the box's KeyDown handlers run as
        ' if the key were pressed, without needing focus.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(key)})
    End Sub

    <Fact>
    Public Sub A_transfer_in_StockTransferForm_moves_stock_between_two_locations()
        NewDatabase()
        Dim a = NewArticle("601")
        Dim fromLoc As New Location With {.Name = "Butikk"}
        fromLoc.Save()
        Dim toLoc As New Location With {.Name = "Lager"}
        toLoc.Save()
        Dim so As New StockOrder With {.LocationID = fromLoc.ID}
        so.AddOrderLine("601", 10)
        ' Puts 10 of the article at the source location before the transfer.
        so.Post()
        NewEmployee()
        Dim shown As New List(Of String)
        Using f As New GaldeRel.StockTransferForm
            f.Show()
            Pump()
            Dim c1 = Find(Of ComboBox)(f, "ComboBox1")
            c1.SelectedValue = fromLoc.ID
            ' WriteValue pushes the chosen location into the bound object at once, as Type does
            ' for text boxes.
            c1.DataBindings("SelectedValue").WriteValue()
            Dim c2 = Find(Of ComboBox)(f, "ComboBox2")
            c2.SelectedValue = toLoc.ID
            c2.DataBindings("SelectedValue").WriteValue()
            Find(Of TextBox)(f, "TextBox9").Text = "601"
            ' Enter in TextBox9 takes the article number, and Enter in TextBox8 takes the quantity
            ' 4.
            PressKey(Find(Of TextBox)(f, "TextBox9"), Keys.Enter)
            Find(Of TextBox)(f, "TextBox8").Text = "4"
            PressKey(Find(Of TextBox)(f, "TextBox8"), Keys.Enter)
            ' The employee search is confirmed with OK, and answering No to the print question
            ' skips printing.
            WhenShown(Of GARSATOR.SmartSearch(Of Employee))(Sub(s) CType(s.Controls.Find("OK_Button", True).Single, Button).PerformClick())
            AnswerMessageBoxes(shown, DialogResult.No)
            Find(Of Button)(f, "Button2").PerformClick()
        End Using
        Assert.Equal({"Utskrift?"}, shown)
        a = New Article(a.ID)
        ' 10 − 4 leaves 6 at the source and 4 at the target. The total stays 10 because a transfer
        ' only moves stock.
        Assert.Equal(6D, a.GetStock(fromLoc.ID, 0))
        Assert.Equal(4D, a.GetStock(toLoc.ID, 0))
        Assert.Equal(10D, a.Stock)
    End Sub

    <Fact>
    Public Sub ArticleLabelForm_prints_labels_for_three_articles()
        NewDatabase()
        For Each articleNo In {"701", "702", "703"}
            Dim a = NewArticle(articleNo)
            ' "70380100" plus the three-digit number plus "1" makes twelve digits, for example
            ' 703801007011, before Ean13 adds the check digit.
            a.EanNos.AddNew().EanNo = Ean13("70380100" & articleNo & "1")
            a.AcceptChanges()
        Next
        ' PrintJob runs the action and returns the captured print output. With three rows selected
        ' and a quantity of 1, the job should hold three "%%Page: " markers.
        Dim job = PrintJob(Sub()
                               Using f As New GaldeRel.ArticleLabelForm
                                   f.Show()
                                   Pump()
                                   Dim g = Find(Of DataGridView)(f, "DataGridView1")
                                   Assert.Equal(3, g.Rows.Count)
                                   g.SelectAll()
                                   Find(Of TextBox)(f, "TextBox1").Text = "1"
                                   Find(Of Button)(f, "Button1").PerformClick()
                               End Using
                           End Sub)
        Assert.StartsWith("%!PS", job)
        Assert.Equal(3, Text.RegularExpressions.Regex.Matches(job, "%%Page: ").Count)
    End Sub

    <Fact>
    Public Sub ArticleLabelForm_with_the_quantity_left_empty_asks_for_a_number()
        NewDatabase()
        NewArticle("704")
        Dim shown As New List(Of String)
        Using f As New GaldeRel.ArticleLabelForm
            f.Show()
            Pump()
            Find(Of DataGridView)(f, "DataGridView1").SelectAll()
            Find(Of TextBox)(f, "TextBox1").Text = ""
            AnswerMessageBox(shown)
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        ' An empty quantity produces exactly one message box.
        Assert.Equal(1, shown.Count)
    End Sub

    <Fact>
    Public Sub ArticlesForm_lists_the_articles_and_opens_one_in_ArticleForm2()
        NewDatabase()
        NewArticle("801")
        NewArticle("802")
        Dim opened As String = Nothing
        Using f As New GaldeRel.ArticlesForm
            f.Show()
            Pump()
            ' Button1 fills the grid with the saved articles, here 801 and 802 in that order.
            Find(Of Button)(f, "Button1").PerformClick()
            Dim g = Find(Of DataGridView)(f, "DataGridView1")
            Assert.Equal({"801", "802"}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("ArticleNo").FormattedValue)).ToArray)
            WhenShown(Of GaldeRel.ArticleForm2)(Sub(a)
                                                    opened = a.EditArticle.ArticleNo
                                                    a.Close()
                                                End Sub)
            ' Calls the private double-click handler with column 0, row 1, which is the second
            ' row, so ArticleForm2 should open on 802.
            GetType(GaldeRel.ArticlesForm).GetMethod("DataGridView1_CellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {g, New DataGridViewCellEventArgs(0, 1)})
        End Using
        Assert.Equal("802", opened)
    End Sub

    <Fact>
    Public Sub LabelLayoutsForm_saves_a_layout_made_from_a_template()
        NewDatabase()
        ' Monos detaljrutenett kan ikke bindes til en tom liste, så ett oppsett finnes fra før.
        PrintArticleLabel.MakeLabelLayout(ArticleLabelType.Strekkode).Save()
        Using f As New GaldeRel.LabelLayoutsForm
            f.Show()
            Pump()
            ' Picking the Hylleetikett type and pressing Button7 builds a layout from its
            ' template, and Button2 saves it. The asserts expect a width of 70 and a SalesPrice
            ' field.
            Find(Of ComboBox)(f, "ComboBox1").SelectedItem = ArticleLabelType.Hylleetikett
            Find(Of Button)(f, "Button7").PerformClick()
            Find(Of Button)(f, "Button2").PerformClick()
        End Using
        Dim l = New SmartList(Of LabelLayout)("Name='Hylleetikett'").Single
        Assert.Equal(70D, l.Width)
        Assert.Contains("SalesPrice", l.LabelLayoutFields.Select(Function(x) x.Field))
        ' Oppsettet kan lagres som XML og leses inn igjen som et nytt oppsett (Button5/Button6).
        Dim ser As New Xml.Serialization.XmlSerializer(GetType(LabelLayout))
        Dim sw As New IO.StringWriter
        ser.Serialize(sw, l)
        ' After the XML round trip the copy has ID 0, so saving it would add a new layout, and it
        ' keeps the same number of fields.
        Dim copy = CType(ser.Deserialize(New IO.StringReader(sw.ToString)), LabelLayout)
        Assert.Equal(0, copy.ID)
        Assert.Equal(l.LabelLayoutFields.Count, copy.LabelLayoutFields.Count)
    End Sub

    <Fact>
    Public Sub A_serial_number_series_from_SnSeriesForm_fills_the_empty_serial_numbers()
        ' No database is needed, because the form works only on this in-memory list. The first
        ' item already has a serial number and the other two are empty.
        Dim serials As New SmartList(Of SerialNumber) From {New SerialNumber, New SerialNumber, New SerialNumber}
        serials(0).SerialNumber = "X1"
        Using f As New GaldeRel.RegisterSerialNumbers
            f.SerialNumbers = serials
            f.Show()
            Pump()
            WhenShown(Of GaldeRel.SnSeriesForm)(Sub(s)
                                                     Find(Of ComboBox)(s, "ComboBox1").SelectedIndex = 0
                                                     ' Starting at "0098", the series fills the empty
                                                     ' entries in order and keeps the leading zeros,
                                                     ' giving 0098 and 0099, while X1 is left as it was.
                                                     Find(Of TextBox)(s, "TextBox1").Text = "0098"
                                                     Find(Of Button)(s, "OK_Button").PerformClick()
                                                 End Sub)
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        Assert.Equal({"X1", "0098", "0099"}, serials.Select(Function(s) s.SerialNumber).ToArray)
    End Sub

    <Fact>
    Public Sub The_stock_in_a_second_shop_database_is_shown()
        ' Den andre butikken: egen database på samme server, med varen og 7 på lager.
        NewDatabase()
        ' The name of this first database is kept before the next NewDatabase makes another one
        ' current.
        Dim shop2 = Database.DataBaseName(Database.CurrentDatabase)
        NewArticle("1100", 7)
        Dim a2 As New Article("1100")
        a2.EanNos.AddNew().EanNo = Ean13("703801011000")
        a2.AcceptChanges()
        Dim shown As New List(Of String)
        Using f As New GaldeRel.ArticleStockLookupForm
            f.Show()
            Pump()
            AnswerMessageBoxes(shown, DialogResult.OK)
            Find(Of Button)(f, "Button3").PerformClick()
        End Using
        Assert.Equal({"Åpne oppslag"}, shown)

        ' In the new current database the local article has a different number but the same EAN.
        ' The lookup can therefore only match the other shop on the EAN, which the HitType assert
        ' confirms.
        NewDatabase()
        Dim a As New Article With {.ArticleNo = "1100-lokal", .Name = "Vare"}
        a.EanNos.AddNew().EanNo = Ean13("703801011000")
        a.AcceptChanges()
        ' The lookup points at the first database by name, on the same server.
        Dim l As New ArticleStockLookup With {.Name = "Butikk 2", .Phone = "22 00 00 00", .Server = "127.0.0.1", .Database = shop2}
        l.Save()
        Using f As New GaldeRel.ArticleStockLookupDetailsForm With {.Article = a}
            f.Show()
            Pump()
            Dim rows = CType(Find(Of DataGridView)(f, "DataGridView1").DataSource, SmartList(Of ArticleStockLookupDetail))
            Dim row = rows.Single
            Assert.Equal("Butikk 2", row.ShopName)
            Assert.Equal(ArticleStockLookupDetail.HitTypeEnum.Ean, row.HitType)
            Assert.Equal(7D, row.Count.Value)
        End Using
    End Sub

    <Fact>
    Public Sub ImportArticleDefinitionsForm_imports_a_small_file()
        NewDatabase()
        Dim file = IO.Path.GetTempFileName
        ' The file has a header line, semicolons between fields, a decimal comma in 199,50 and an
        ' empty EAN on the second row.
        IO.File.WriteAllText(file, "Varenr;Navn;Pris;Strekkode" & vbCrLf & "1301;Skjorte;199,50;" & Ean13("703801013010") & vbCrLf & "1302;Bukse;399;" & vbCrLf, Text.Encoding.GetEncoding(1252))
        Dim shown As New List(Of String)
        Using f As New GaldeRel.ImportArticleDefinitionsForm
            f.Show()
            Pump()
            Dim g = Find(Of DataGridView)(f, "DataGridView1")
            Dim defs = CType(g.DataSource, SmartList(Of ImportDefinition))
            Dim d = defs.AddNew()
            d.Name = "Leverandørfil"
            ' SkipLines = 1 keeps the header line out of the import.
            d.SkipLines = 1
            ' EndNew commits the new row, and making it the current cell selects it, so
            ' DataGridView2 shows its field list.
            defs.EndNew(0)
            g.CurrentCell = g.Rows(0).Cells(0)
            Dim fields = CType(Find(Of DataGridView)(f, "DataGridView2").DataSource, SmartList(Of ImportField))
            ' Column numbers start at 1 here and map each file column to an article property.
            For Each c In {(1, "ArticleNo"), (2, "Name"), (3, "NetPrice"), (4, "EanNo")}
                Dim fld = fields.AddNew()
                fld.ColumnNo = c.Item1
                fld.Field = c.Item2
            Next
            Find(Of TextBox)(f, "TextBox1").Text = file
            AnswerMessageBoxes(shown, DialogResult.OK)
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        IO.File.Delete(file)
        Assert.Equal({"Import"}, shown)
        Dim a As New Article("1301")
        Assert.Equal("Skjorte", a.Name)
        ' "199,50" is read as 199.5.
        Assert.Equal(199.5D, a.NetPrice)
        Assert.Equal(Ean13("703801013010"), a.FirstEanNo)
        Assert.Equal("Bukse", New Article("1302").Name)
        ' The definition was saved along with all four of its fields.
        Assert.Equal(4, New SmartList(Of ImportDefinition)(True).Single.ImportFields.Count)
    End Sub

    <Fact>
    Public Sub ComponentsForm_shows_the_composite_article_and_its_cost()
        NewDatabase()
        Dim part = NewArticle("1401")
        Dim kit As New Article With {.ArticleNo = "1400", .Name = "Sett", .NetPrice = 100D}
        ' The kit holds 2 of the part, whose purchase price is 10. The form is expected to show 20
        ' in TextBox6.
        kit.Components.AddNew().Article.ID = part.ID
        kit.Components(0).Count = 2
        kit.Components.EndNew(0)
        kit.AcceptChanges()
        Using f As New GaldeRel.ComponentsForm(New Article("1400"))
            f.Show()
            Pump()
            Assert.Equal("1400", Find(Of TextBox)(f, "TextBox1").Text)
            Assert.Equal(20D, Decimal.Parse(Find(Of TextBox)(f, "TextBox6").Text))
            ' The grid's empty new-row placeholder is left out of the count.
            Assert.Equal(1, Find(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        End Using
    End Sub

    <Fact>
    Public Sub ComponentsForm_opened_for_a_component_keeps_its_article_on_Search()
        NewDatabase()
        Dim other = NewArticle("1400")
        Dim part = NewArticle("1401")
        Using f As New GaldeRel.ComponentsForm(New Article("1401"))
            f.Show()
            Pump()
            Dim search = WhenShown(Of GARSATOR.SmartSearch(Of Article))(
                Sub(ss)
                    Dim grid = Find(Of DataGridView)(ss, "DataGridView1")
                    ' Search results load after the dialog shows, so the test pumps messages until
                    ' the other article's row appears.
                    PumpUntil(Function() grid.Rows.Cast(Of DataGridViewRow).Any(Function(r) CType(r.DataBoundItem, Article).ID = other.ID))
                    Dim row = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.DataBoundItem, Article).ID = other.ID)
                    grid.CurrentCell = row.Cells.Cast(Of DataGridViewCell).First(Function(x) x.Visible)
                    row.Selected = True
                    Find(Of Button)(ss, "OK_Button").PerformClick()
                End Sub)
            Find(Of Button)(f, "Button4").PerformClick()
            ' The handler is stopped so it cannot act on a later search window.
            search.Stop()
            ' Choosing another article in the search dialog still leaves MainArticle as the one
            ' the form was opened with.
            Assert.Equal(part.ID, f.MainArticle.ID)
        End Using
    End Sub

    <Fact>
    Public Sub WebArticleGroupsForm_and_OrderLineRulesForm_save_their_registers()
        NewDatabase()
        Dim ws As New WebShop With {.UseWebArticleGroups = True}
        ws.Save()
        Using f As New GaldeRel.WebArticleGroupsForm
            f.Show()
            Pump()
            CType(Find(Of DataGridView)(f, "DataGridViewRemap1").DataSource, SmartList(Of WebArticleGroup1)).AddNew().Name = "Klær"
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        Assert.Equal("Klær", New SmartList(Of WebArticleGroup1)(True).Single.Name)
        Using f As New GaldeRel.OrderLineRulesForm
            f.Show()
            Pump()
            CType(Find(Of DataGridView)(f, "DataGridView1").DataSource, SmartList(Of OrderLineRule)).AddNew().Name = "Redusert mva"
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        Assert.Equal("Redusert mva", New SmartList(Of OrderLineRule)(True).Single.Name)
    End Sub

    <Fact>
    Public Sub PCKLinkForm_adds_the_shops_of_the_access_list_and_saves_them()
        NewDatabase()
        ' The shared access list is cleared before and after, so this entry cannot reach other
        ' tests.
        CustomerSync.GetAccessList.Clear()
        CustomerSync.GetAccessList.Add("1001" & vbTab & "127.0.0.1" & vbTab & "Butikk2" & vbTab & "Butikk 2" & vbTab & "Bergen")
        Dim shown As New List(Of String)
        Using f As New GaldeRel.PCKLinkForm
            f.Show()
            Pump()
            AnswerMessageBoxes(shown, DialogResult.Yes)
            ' Button4 adds the shops from the access list after the "Legge til?" question is
            ' answered Yes, and Button3 saves them.
            Find(Of Button)(f, "Button4").PerformClick()
            Find(Of Button)(f, "Button3").PerformClick()
        End Using
        CustomerSync.GetAccessList.Clear()
        Assert.Equal({"Legge til?"}, shown)
        Dim l = New SmartList(Of PCKBO.PCKLink)(True).Single
        Assert.Equal("1001", l.LicenceNo)
        Assert.Equal("Butikk2", l.Db)
    End Sub

End Class
