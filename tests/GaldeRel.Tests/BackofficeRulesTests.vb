Imports PELLANOR
Imports PCKBO

''' <summary>
''' Bakkontoret brukt som en ny bruker gjør: tomme objekter, innpriser, varemottak og
''' lageroverføring, varekortets begrensninger, bilde og følgevare, og åpne fakturaer fra regnskapet.
''' </summary>
Public Class BackofficeRulesTests

    ''' <summary>Svarer OK på neste meldingsboks og gir teksten i den (Monos MessageBoxForm).</summary>
    Private Shared Function NextMessage() As Func(Of String)
        Dim text As String = Nothing
        ' Only forms whose type is named MessageBoxForm are handled. The text comes from the
        ' private field msgbox_text, and setting DialogResult closes the modal box.
        WhenShown(Of Form)(Sub(f)
                               text = CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                               f.DialogResult = DialogResult.OK
                           End Sub, Function(f) f.GetType.Name = "MessageBoxForm")
        ' Returns Nothing until the message box has actually been shown.
        Return Function() text
    End Function

    Private Shared Function NewArticle(ByVal ArticleNo As String, Optional ByVal PurchasePrice As Decimal = 0) As Article
        ' Unlike the helper in ArticleFormTests, this one takes a purchase price and sets no net
        ' price or starting stock.
        Dim a As New Article With {.ArticleNo = ArticleNo, .Name = "Vare " & ArticleNo, .StockControl = True, .PurchasePrice = PurchasePrice}
        a.Save()
        Return a
    End Function

    Private Shared Sub Type(f As Form, box As String, value As String)
        Dim tb = Find(Of TextBox)(f, box)
        tb.Text = value
        tb.DataBindings("Text").WriteValue()
    End Sub

    Private Shared Sub PressKey(ByVal box As Control, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>Viser fanen knappen ligger på, og trykker den.</summary>
    Private Shared Sub Click(ByVal b As Button)
        ' Walks up from the button and selects every TabPage on the way. This matters because
        ' PerformClick does nothing on a button that cannot be selected, for example one on a
        ' hidden tab.
        Dim p = b.Parent
        Do Until p Is Nothing
            If TypeOf p Is TabPage Then CType(p.Parent, TabControl).SelectedTab = CType(p, TabPage)
            p = p.Parent
        Loop
        ' Pump lets the tab change take effect before the click.
        Pump()
        b.PerformClick()
    End Sub

    <Fact>
    Public Sub An_untouched_new_article_is_refused_with_its_message()
        NewDatabase()
        Using f As New GaldeRel.ArticleForm2
            f.Show()
            Pump()
            Dim shown = NextMessage()
            Find(Of Button)(f, "Button15").PerformClick()
            Assert.Equal("Varenummer mangler", shown())
        End Using
        ' A count of zero confirms that the refused save wrote nothing.
        Assert.Equal(0, CInt(Scalar("select count(*) from Articles")))
    End Sub

    <Fact>
    Public Sub An_empty_cash_withdrawal_is_refused_with_its_message()
        NewDatabase()
        Using f As New GaldeRel.OrderCashWithdrawal
            f.Show()
            Pump()
            Dim shown = NextMessage()
            Find(Of Button)(f, "Button2").PerformClick()
            Assert.Equal("Beløpet må være større enn 0", shown())
        End Using
        Assert.Equal(0, CInt(Scalar("select count(*) from CashWithdrawals")))
    End Sub

    <Fact>
    Public Sub A_nameless_layout_is_refused_with_its_message()
        NewDatabase()
        Using f As New GaldeRel.PrintDocumentForm
            f.Show()
            Pump()
            Dim shown = NextMessage()
            Find(Of Button)(f, "Button2").PerformClick()
            Assert.Equal("Dokumentmalen må ha et navn", shown())
        End Using
        Assert.Equal(0, CInt(Scalar("select count(*) from PrintDocuments")))
    End Sub

    <Fact>
    Public Sub A_list_row_without_a_field_opens_nothing_and_the_layout_stays_open()
        NewDatabase()
        Using f As New GaldeRel.PrintDocumentForm
            f.Show()
            Pump()
            Dim lists = CType(Find(Of DataGridView)(f, "DataGridView2").DataSource, IList(Of PrintList))
            ' The list row has a position but no field, which is the case this test exercises.
            lists.Add(New PrintList With {.Left = 20, .Top = 40, .Right = 190, .Bottom = 200})
            Pump()
            Dim grid = Find(Of DataGridView)(f, "DataGridView2")
            grid.CurrentCell = grid.Rows(0).Cells(0)
            Find(Of Button)(f, "Button1").PerformClick()
            ' The form must still be open after Button1 is pressed on that row.
            Assert.False(f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub A_purchase_order_keeps_the_purchase_prices_and_receiving_keeps_them()
        NewDatabase()
        Dim a = NewArticle("801", 10D)
        Dim b = NewArticle("802", 25D)
        Dim s As New Supplier With {.Name = "Lev"}
        s.Save()
        Dim e As New Employee With {.Name = "Ola"}
        e.Save()
        Dim po As New PurchaseOrder
        po.Supplier.ID = s.ID
        po.Employee.ID = e.ID
        ' The order is saved empty first, so it has an ID that can be typed into the form.
        po.Save()
        Using f As New GaldeRel.PurchaseOrderForm
            f.Show()
            Pump()
            Dim t = Find(Of TextBox)(f, "TextBox1")
            t.Text = po.ID.ToString
            ' Invokes the private KeyDown handler directly with Enter to load the order by its ID.
            GetType(GaldeRel.PurchaseOrderForm).GetMethod("TextBox1_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {t, New KeyEventArgs(Keys.Enter)})
            Dim lines = CType(Find(Of DataGridView)(f, "DataGridView1").DataSource, SmartList(Of PurchaseOrderLine))
            For Each articleNo In {"801", "802"}
                Dim line = lines.AddNew
                line.ArticleNo = articleNo
                line.Count = 3
            Next
            Find(Of Button)(f, "Button2").PerformClick()
        End Using
        ' The ordered lines (LineType 1) take the articles' purchase prices, 10 and 25.
        Assert.Equal({10D, 25D}, New SmartList(Of PurchaseOrderLine)("PurchaseOrderID=" & po.ID & " and LineType=1").Select(Function(l) l.Price).ToArray)

        Using f As New GaldeRel.RecieveOrderForm
            f.Show()
            Pump()
            Dim t = Find(Of TextBox)(f, "TextBox1")
            t.Text = po.ID.ToString
            PressKey(t, Keys.Enter)
            For Each l As PurchaseOrderLine In CType(Find(Of DataGridView)(f, "DataGridView1").DataSource, SmartList(Of PurchaseOrderLine))
                ' Each line receives everything still outstanding, here 3 of each article.
                l.RecieveCount = l.ToRecieveCount
            Next
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        ' Receiving adds 3 to stock and leaves both purchase prices unchanged.
        Assert.Equal(3D, New Article(a.ID).Stock)
        Assert.Equal(10D, New Article(a.ID).PurchasePrice)
        Assert.Equal(25D, New Article(b.ID).PurchasePrice)
    End Sub

    <Fact>
    Public Sub Received_goods_are_moved_from_the_standard_stock()
        NewDatabase()
        Dim a = NewArticle("811", 10D)
        Dim e As New Employee With {.Name = "Ola"}
        e.Save()
        Dim po As New PurchaseOrder
        po.Employee.ID = e.ID
        po.AddOrderLine(a.ID, 0, 0, 5)
        po.Save()
        po.OrderLines(0).RecieveCount = 5
        ' The 5 are received without any location, which is the standard stock.
        po.Recieve()
        Dim toLoc As New Location With {.Name = "Lager"}
        toLoc.Save()
        Dim shown As New List(Of String)
        Using f As New GaldeRel.StockTransferForm
            f.Show()
            Pump()
            ' The source box starts at 0, the standard stock.
            Assert.Equal(0, CInt(Find(Of ComboBox)(f, "ComboBox1").SelectedValue))
            Dim c2 = Find(Of ComboBox)(f, "ComboBox2")
            c2.SelectedValue = toLoc.ID
            c2.DataBindings("SelectedValue").WriteValue()
            Find(Of TextBox)(f, "TextBox9").Text = "811"
            PressKey(Find(Of TextBox)(f, "TextBox9"), Keys.Enter)
            Find(Of TextBox)(f, "TextBox8").Text = "5"
            PressKey(Find(Of TextBox)(f, "TextBox8"), Keys.Enter)
            WhenShown(Of GARSATOR.SmartSearch(Of Employee))(Sub(s) CType(s.Controls.Find("OK_Button", True).Single, Button).PerformClick())
            AnswerMessageBoxes(shown, DialogResult.No)
            Find(Of Button)(f, "Button2").PerformClick()
        End Using
        Assert.Equal({"Utskrift?"}, shown)
        Assert.Equal(5D, New Article(a.ID).GetStock(toLoc.ID, 0))
        ' Lines with LineType 2 and no location sum to 0, so the 5 received there are offset by
        ' the 5 moved out.
        Assert.Equal(0D, CDec(Scalar("select sum([Count]) from PurchaseOrderLines where LineType=2 and LocationID is null")))
        ' The total stays 5, because moving stock does not change the article's stock.
        Assert.Equal(5D, New Article(a.ID).Stock)
    End Sub

    <Fact>
    Public Sub Begrensninger_shows_the_weekdays_and_saves_the_choice()
        NewDatabase()
        Dim a = NewArticle("821")
        Dim boxes As New List(Of String)
        Using f As New GaldeRel.ArticleForm2
            f.Show()
            Type(f, "TextBox1", "821")
            WhenShown(Of GARSATOR.FlagsEnumForm)(Sub(d)
                                                     Dim checks = Find(Of CheckBox)(d)
                                                     boxes.AddRange(checks.Select(Function(c) c.Text))
                                                     ' Checking Tuesday and Thursday should save the two
                                                     ' flags combined with Or.
                                                     checks.First(Function(c) c.Text = "Tirsdag").Checked = True
                                                     checks.First(Function(c) c.Text = "Torsdag").Checked = True
                                                     Find(Of Button)(d, "Button1").PerformClick()
                                                 End Sub)
            ' Button26 opens the weekday dialog, and Button15 saves afterwards.
            Find(Of Button)(f, "Button26").PerformClick()
            Find(Of Button)(f, "Button15").PerformClick()
        End Using
        Assert.Equal({"Mandag", "Tirsdag", "Onsdag", "Torsdag", "Fredag", "Lørdag", "Søndag"}, boxes)
        Assert.Equal(LimitOfferPriceEnum.Tuesday Or LimitOfferPriceEnum.Thursday, New Article(a.ID).LimitOfferPrice)
    End Sub

    <Fact>
    Public Sub A_picture_from_the_database_is_rotated_and_saved()
        NewDatabase()
        Dim a = NewArticle("831")
        ' A 40×20 JPEG is stored on the article first, so the form loads it from the database.
        Using bmp As New Drawing.Bitmap(40, 20), ms As New IO.MemoryStream
            bmp.Save(ms, Drawing.Imaging.ImageFormat.Jpeg)
            a.Image = Drawing.Image.FromStream(New IO.MemoryStream(ms.ToArray))
            a.Save()
        End Using
        Using f As New GaldeRel.ArticleForm2
            f.Show()
            ' Typing an existing article number loads that article into the form.
            Type(f, "TextBox1", "831")
            Pump()
            ' Button22 sits on a tab page, so Click brings that tab up first. After the save the
            ' picture comes back 20 wide and 40 high, turned a quarter.
            Click(Find(Of Button)(f, "Button22"))
            Pump()
            Find(Of Button)(f, "Button15").PerformClick()
        End Using
        Dim img = New Article(a.ID).Image
        Assert.Equal(20, img.Width)
        Assert.Equal(40, img.Height)
    End Sub

    <Fact>
    Public Sub The_extra_article_chosen_with_the_search_shows_in_its_boxes()
        NewDatabase()
        Dim a = NewArticle("841")
        Dim extra = NewArticle("842")
        Using f As New GaldeRel.ArticleForm2
            f.Show()
            Type(f, "TextBox1", "841")
            WhenShown(Of GARSATOR.SmartSearch(Of Article))(
                Sub(ss)
                    Dim grid = Find(Of DataGridView)(ss, "DataGridView1")
                    PumpUntil(Function() grid.Rows.Cast(Of DataGridViewRow).Any(Function(r) CType(r.DataBoundItem, Article).ID = extra.ID))
                    Dim row = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.DataBoundItem, Article).ID = extra.ID)
                    grid.CurrentCell = row.Cells.Cast(Of DataGridViewCell).First(Function(x) x.Visible)
                    row.Selected = True
                    Find(Of Button)(ss, "OK_Button").PerformClick()
                End Sub)
            ' Button20 opens the article search, and the chosen extra article's number and name
            ' should appear in TextBox32 and TextBox31.
            Click(Find(Of Button)(f, "Button20"))
            Pump()
            Assert.Equal("842", Find(Of TextBox)(f, "TextBox32").Text)
            Assert.Equal("Vare 842", Find(Of TextBox)(f, "TextBox31").Text)
            Find(Of Button)(f, "Button15").PerformClick()
        End Using
        Assert.Equal(extra.ID, New Article(a.ID).ExtraArticle.ID)
    End Sub

    <Fact>
    Public Sub An_opening_invoice_with_a_rest_is_reminded()
        NewDatabase()
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare", .NetPrice = 100}
        a.PostingGroup.ID = pg.ID
        a.Save()
        Dim r As New Reminder With {.Name = "Betalingsvarsel 1", .Days = 14}
        r.Save()
        Dim c As New Customer With {.Name = "Kari Kunde", .AutoNewNo = True}
        c.Save()
        Dim o As New Order
        o.Customer.ID = c.ID
        o.SetOrderType(OrderType.OrderTemplate)
        o.AddOrderLine("100", 2)
        ' The due date lies 30 days back, beyond the reminder's 14 days, and the last assert
        ' expects this invoice among those to remind.
        o.InvoiceDate = Now.Date.AddDays(-44)
        o.DueDate = Now.Date.AddDays(-30)
        o.SetInvoiceNo(1001)
        o.Save()
        Using f As New GaldeRel.ImportOpenInvoicesForm
            ' The handler is set before Show so that any message box the form raises does not
            ' block the test.
            AnswerMessageBox(New List(Of String))
            f.Show()
            Pump()
            Dim rows = CType(Find(Of DataGridView)(f, "DataGridViewRemap1").DataSource, PELLANOR.PCK.BindingList(Of GaldeRel.OpenInvoice))
            Dim row = rows.AddNew
            row.InvoiceNo = 1001
            ' An open amount of 150 is entered for invoice 1001, which is less than the order's
            ' two lines at 100.
            row.Amount = 150
            Find(Of Button)(f, "OK").PerformClick()
        End Using
        Dim i As New Invoice
        Assert.True(i.Fetch("InvoiceNo=1001"))
        Assert.Equal(150D, i.UnpaidAmount)
        ' Because some but not all of the invoice is unpaid, its state is expected to be
        ' PartlyPaid.
        Assert.Equal(InvoiceState.PartlyPaid, i.State)
        Assert.Equal({1001}, New PrintReminders().GetInvoices.Select(Function(x) x.InvoiceNo).ToArray)
    End Sub
End Class
