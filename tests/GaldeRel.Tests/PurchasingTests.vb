Imports PELLANOR

''' <summary>
''' Innkjøp: leverandørkortet og -listen, bestilling og varetelling. Skjermbildene ligger bak
''' lisensen og åpnes direkte.
''' </summary>
Public Class PurchasingTests

    Private Shared Sub NewDatabase()
        Dim s = Environment.GetEnvironmentVariable("GALDEREL_TEST_SERVER")
        Dim cs = If(String.IsNullOrEmpty(s), "Server=127.0.0.1;User=sa;Password=Galderel1!", s) & ";Database=P" & Guid.NewGuid.ToString("N").Substring(0, 12)
        Database.CurrentDatabase = Database.CreateDataBase(Database.ServerName(cs), Database.DataBaseName(cs), Database.UserName(cs), Database.Password(cs))
        PCKBO.Setup.ResetShared()
        PCKBO.Convert.CheckDatabase()
    End Sub

    Private Shared Sub Pump()
        For i = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    Private Shared Function Control(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).Single, T)
    End Function

    Private Shared Function NewArticle(ByVal ArticleNo As String) As PCKBO.Article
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
            Control(Of TextBox)(f, "TextBox2").Text = "Trelast AS"
            Control(Of TextBox)(f, "TextBox5").Text = "Bergen"
            Control(Of Button)(f, "Button1").PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Using f As New SuppliersForm
            f.Show()
            Pump()
            Control(Of Button)(f, "Button6").PerformClick()
            Pump()
            Dim g = Control(Of DataGridView)(f, "DataGridView1")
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
        so.AddOrderLine("300", 12)
        so.Employee.ID = e.ID
        Using f As New StockOrderForm(so)
            f.Show()
            Pump()
            Control(Of Button)(f, "Button3").PerformClick()
            Pump()
            Assert.True(Control(Of CheckBox)(f, "CheckBox1").Checked)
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
            Dim t = Control(Of TextBox)(f, "TextBox1")
            t.Text = po.ID.ToString
            GetType(PurchaseOrderForm).GetMethod("TextBox1_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {t, New KeyEventArgs(Keys.Enter)})
            Assert.Equal(s.ID, CInt(Control(Of ComboBox)(f, "ComboBox1").SelectedValue))
            ' Linjen legges til i listen rutenettet viser, slik en ny rad gjør.
            Dim lines = CType(Control(Of DataGridView)(f, "DataGridView1").DataSource, SmartList(Of PCKBO.PurchaseOrderLine))
            Dim line = lines.AddNew
            line.ArticleNo = "400"
            line.Count = 8
            Control(Of Button)(f, "Button2").PerformClick()
        End Using
        Assert.Equal(8D, New PCKBO.Article(a.ID).PurchaseOrderCount)
    End Sub
End Class
