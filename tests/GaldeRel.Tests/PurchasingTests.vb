Imports PELLANOR

''' <summary>
''' Innkjøp: leverandørkortet og -listen, bestilling og varetelling. Skjermbildene ligger bak
''' lisensen og åpnes direkte.
''' </summary>
Public Class PurchasingTests

    ''' <summary>Skriver i en celle i første rad slik brukeren gjør.</summary>
    Private Shared Sub Type(ByVal g As DataGridView, ByVal column As String, ByVal text As String)
        ' Row 0 is made current, edited with its text selected, and marked dirty. This lets
        ' EndEdit commit the value to the bound row as a user's edit would. The asserts fail if
        ' the cell refuses editing.
        g.CurrentCell = g.Rows(0).Cells(column)
        Assert.True(g.BeginEdit(True))
        g.EditingControl.Text = text
        g.NotifyCurrentCellDirty(True)
        Assert.True(g.EndEdit())
    End Sub

    Private Shared Function NewArticle(ByVal ArticleNo As String) As PCKBO.Article
        ' Stock control is on for each test article, and the tests read Stock and
        ' PurchaseOrderCount from it.
        Dim a As New PCKBO.Article With {.ArticleNo = ArticleNo, .Name = "Vare " & ArticleNo, .StockControl = True}
        a.Save()
        Return a
    End Function

    <Fact>
    Public Sub A_supplier_is_made_on_its_card_and_listed()
        NewDatabase()
        Using f As New SupplierForm
            f.Show()
            Pump()
            ' TextBox2 takes the name and TextBox5 the city. Button1 saves and closes with OK.
            Find(Of TextBox)(f, "TextBox2").Text = "Trelast AS"
            Find(Of TextBox)(f, "TextBox5").Text = "Bergen"
            Find(Of Button)(f, "Button1").PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Using f As New SuppliersForm
            f.Show()
            Pump()
            ' Button6 loads the list, and the second Pump lets the grid bind. The new supplier is
            ' the only row.
            Find(Of Button)(f, "Button6").PerformClick()
            Pump()
            Dim g = Find(Of DataGridView)(f, "DataGridView1")
            Assert.Equal("Trelast AS", CStr(g.Rows(0).Cells("Name").FormattedValue))
            Assert.Equal("Bergen", CStr(g.Rows(0).Cells("MailingCity").FormattedValue))
        End Using
    End Sub

    <Fact>
    Public Sub A_stock_count_opened_from_the_stock_list_is_posted()
        NewDatabase()
        Dim a = NewArticle("300")
        Dim e As New PCKBO.Employee With {.Name = "Kari"}
        e.Save()
        Dim so As New PCKBO.StockOrder
        ' A stock count of 12 for article 300 is opened on the stock order form.
        so.AddOrderLine("300", 12)
        so.Employee.ID = e.ID
        Using f As New StockOrderForm(so)
            f.Show()
            Pump()
            Assert.Equal("300", CStr(Find(Of DataGridView)(f, "DataGridView1").Rows(0).Cells("ArticleNo").FormattedValue))
            ' Button3 posts the count. CheckBox1 then shows it as posted, and the article's stock
            ' becomes 12.
            Find(Of Button)(f, "Button3").PerformClick()
            Pump()
            Assert.True(Find(Of CheckBox)(f, "CheckBox1").Checked)
        End Using
        Assert.Equal(12D, New PCKBO.Article(a.ID).Stock)
    End Sub

    <Fact>
    Public Sub A_purchase_order_is_fetched_by_number_and_saved_with_its_lines()
        NewDatabase()
        Dim a = NewArticle("400")
        Dim s As New PCKBO.Supplier With {.Name = "Lev"}
        s.Save()
        Dim e As New PCKBO.Employee With {.Name = "Ola"}
        e.Save()
        Dim po As New PCKBO.PurchaseOrder
        po.Supplier.ID = s.ID
        po.Employee.ID = e.ID
        po.Save()
        Using f As New PurchaseOrderForm
            f.Show()
            Pump()
            Dim t = Find(Of TextBox)(f, "TextBox1")
            t.Text = po.ID.ToString
            ' The key handler is called directly with Enter, the key that fetches the order by the
            ' number typed in TextBox1.
            GetType(PurchaseOrderForm).GetMethod("TextBox1_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {t, New KeyEventArgs(Keys.Enter)})
            ' Fetching loads the order's supplier into ComboBox1.
            Assert.Equal(s.ID, CInt(Find(Of ComboBox)(f, "ComboBox1").SelectedValue))
            ' Linjen legges til i listen rutenettet viser, slik en ny rad gjør.
            Dim lines = CType(Find(Of DataGridView)(f, "DataGridView1").DataSource, SmartList(Of PCKBO.PurchaseOrderLine))
            ' The line is added straight to the grid's bound list. Button2 saves it, and the
            ' article then has 8 on order.
            Dim line = lines.AddNew
            line.ArticleNo = "400"
            line.Count = 8
            Find(Of Button)(f, "Button2").PerformClick()
        End Using
        Assert.Equal(8D, New PCKBO.Article(a.ID).PurchaseOrderCount)
    End Sub

    ''' <summary>
    ''' EDI-oppsettet lages i SupplierEDIForm (ftp-mappe eller e-postadresse); bestillingen skrives inn
    ''' og sendes med Send, og linjene kommer fram til FTP- eller e-posttjenestens stand-in.
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub A_purchase_order_is_sent_by_the_suppliers_EDI_setting(ByVal ByFtp As Boolean)
        NewDatabase()
        ' The store name and default email are saved in the setup before the order is sent.
        Dim setup As New PCKBO.Setup With {.Name = "Butikken AS", .DefaultEmail = "butikk@example.no"}
        setup.Save()
        Dim a = NewArticle("500")
        a.SupplierArticleNo = "L-500"
        a.Save()
        Dim s As New PCKBO.Supplier With {.Name = "Lev"}
        s.Save()
        Dim e As New PCKBO.Employee With {.Name = "Ola"}
        e.Save()
        Dim po As New PCKBO.PurchaseOrder With {.Reference = "Uke 12"}
        po.Supplier.ID = s.ID
        po.Employee.ID = e.ID
        po.Save()
        ' A unique temporary folder receives both the FTP upload and the stored mail, so each run
        ' checks only its own files.
        Dim root = IO.Path.Combine(IO.Path.GetTempPath, "po-" & Guid.NewGuid.ToString("N"))
        Dim prefix = "http://127.0.0.1:" & FreePort() & "/webservices/"
        Using ftp As New FtpStandIn.FtpServer(root, "lev", "hemmelig"), mail As New EmailService.EmailTrackingServer(prefix, root, "YOUR_ENCRYPTION_KEY")
            ftp.Start()
            mail.Start()
            ' The email tracking URL is read from the PELLANOR settings through reflection and
            ' pointed at the local server.
            Dim settings = CType(GetType(Email).Assembly.GetType("PELLANOR.Settings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
            settings("PELLANOR_no_galderel_webservices_EmailTracking") = prefix & "emailtracking.asmx"
            Using f As New SupplierEDIForm
                f.Show()
                Pump()
                Dim g = Find(Of DataGridView)(f, "DataGridView1")
                ' Typing the supplier ID fills in the supplier's name in the same row.
                Type(g, "Supplier.ID", s.ID.ToString)
                Assert.Equal("Lev", CStr(g.Rows(0).Cells("Supplier.Name").FormattedValue))
                ' The address chooses the channel: an FTP URL sends by FTP, and an e-mail address
                ' sends by mail. Button3 saves the EDI setting.
                Type(g, "Address", If(ByFtp, "ftp://127.0.0.1:" & ftp.Port & "/", "ordre@lev.example"))
                Type(g, "UserName", "lev")
                Type(g, "Password", "hemmelig")
                Find(Of Button)(f, "Button3").PerformClick()
            End Using
            Using f As New PurchaseOrderForm
                f.Show()
                Pump()
                Dim t = Find(Of TextBox)(f, "TextBox1")
                t.Text = po.ID.ToString
                GetType(PurchaseOrderForm).GetMethod("TextBox1_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {t, New KeyEventArgs(Keys.Enter)})
                ' The article and count are typed into the first grid row as a user would.
                Type(Find(Of DataGridView)(f, "DataGridView1"), "ArticleNo", "500")
                Type(Find(Of DataGridView)(f, "DataGridView1"), "Count", "8")
                Dim title As String = Nothing
                ' A 50 ms timer waits for the visible message box, stores its title, and closes it
                ' with OK so that Send can return.
                Dim answer As New Timer With {.Interval = 50}
                AddHandler answer.Tick, Sub()
                                            Dim m = OpenForms().FirstOrDefault(Function(x) x.Visible AndAlso x.GetType.Name = "MessageBoxForm")
                                            If m Is Nothing Then Return
                                            answer.Stop()
                                            title = m.Text
                                            m.DialogResult = DialogResult.OK
                                        End Sub
                answer.Start()
                Find(Of Button)(f, "Button4").PerformClick()
                Assert.Equal("Sendt", title)
            End Using
        End Using
        ' One CSV line is expected: order ID, reference, article number, supplier article number
        ' and count, separated by semicolons and ended by CRLF.
        Dim expected = po.ID & ";Uke 12;500;L-500;8" & vbCrLf
        If ByFtp Then
            ' By FTP, the file lands as PO followed by the order ID with the .csv extension.
            Assert.Equal(expected, IO.File.ReadAllText(IO.Path.Combine(root, "PO" & po.ID & ".csv")))
        Else
            ' By mail, the single stored message names the supplier address. It carries the CSV
            ' line as UTF-8 in Base64.
            Dim eml = IO.File.ReadAllText(IO.Directory.GetFiles(root, "*.eml").Single)
            Assert.Contains("ordre@lev.example", eml)
            Assert.Contains(System.Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(expected)), eml)
        End If
        ' Either way, the order is marked as sent to the supplier.
        Assert.True(New PCKBO.PurchaseOrder(po.ID).SentToSupplier)
    End Sub
End Class
