Imports PELLANOR
Imports PCKBO

''' <summary>
''' Nettbutikken mot stand-in i stubs/WebShopService: oppretting fra WebshopCreateForm,
''' en nettordre hentes i WebshopOrdersForm, leveres med transportør og kollinr., vises som levert og
''' returneres, en kredittsøker godkjennes, og køen sender en endret saldo. Skjemaene bak lisensen
''' åpnes direkte.
''' </summary>
Public Class WebshopTests

    Private Shared Function NewShop(Optional ByVal activate As Boolean = True) As WebShopService.WebShopServer
        TestDatabase.NewDatabase()
        Dim shop As New WebShopService.WebShopServer(TestDatabase.FreePort)
        shop.Start()
        PCKBO.Settings.Default("WebShopServiceUrl") = shop.Url
        If Not activate Then Return shop
        Dim wsUrl = String.Empty, err = String.Empty
        Assert.True(WebShop.CreateWebShop("butikk@example.no", err, wsUrl), err)
        Dim w As New WebShop
        w.WsUrl = wsUrl
        w.Customer.SetDenyCreate(False)
        w.Customer.AutoNewNo = True
        w.Customer.Name = "Nettbutikk"
        w.Customer.Save()
        w.Save()
        WebShop.Activate()
        Return shop
    End Function

    <Fact>
    Public Sub A_shop_is_created_and_activated_from_WebshopCreateForm()
        Using shop = NewShop(False)
            Dim shown As New List(Of String)
            ' Som programmets start gjør der WebView2-motoren mangler (her: under Mono).
            Dim missing = CType(Activator.CreateInstance(GetType(GaldeRel.Navigation).Assembly.GetType("GaldeRel.My.MyApplication+WebView2Missing", True), True), IMessageFilter)
            Application.AddMessageFilter(missing)
            Using f As New GaldeRel.WebshopCreateForm
                f.Show()
                ' Nettleseren skjules ved første maling, som når siden ikke kan vises.
                PumpUntil(Function() Not Find(Of Control)(f, "WebView21").Visible)
                Assert.False(Find(Of Control)(f, "WebView21").Visible)
                AnswerMessageBoxes(shown, DialogResult.Yes, DialogResult.OK)
                WhenShown(Of PCKBO.InputBox)(Sub(i)
                                                 i.Controls.OfType(Of TextBox).First.Text = "butikk@example.no"
                                                 i.DialogResult = DialogResult.OK
                                             End Sub)
                Find(Of Button)(f, "Button2").PerformClick()
            End Using
            Application.RemoveMessageFilter(missing)
            Assert.Equal({"Opprette nettbutikk", "Nettbutikk opprettet"}, shown)
            Assert.Equal("butikk@example.no", shop.Shops(Setup.SharedLicenceNo))
            Dim w As New WebShop
            Assert.True(w.Activated)
            Assert.Equal(shop.Url, w.WsUrl)
            ' To varer ("+" gir neste ledige varenummer), ikke én vare med gebyrnavnet.
            Assert.Equal("Nettbutikk frakt", w.FreightArticle.Name)
            Assert.Equal("Nettbutikk gebyr", w.ExtraCostArticle.Name)
        End Using
    End Sub

    <Fact>
    Public Sub A_web_order_is_shown_delivered_and_returned()
        Using shop = NewShop()
            Dim a As New Article With {.ArticleNo = "100", .Name = "Vare 100", .NetPrice = 100}
            a.Save()
            Dim no = 0
            For Each name In {"Ola Nordmann", "Kari Nordmann"}
                no = shop.PlaceOrder(New WebShopService.WebOrder With {.Name = name, .City = "Oslo",
                    .Lines = New List(Of WebShopService.WebOrderLine) From {New WebShopService.WebOrderLine With {.ArticleNo = "100", .Count = 2, .Price = 100}}})
            Next
            Dim t As New Transporter With {.Name = "Posten", .PackageNoRequired = True}
            t.Save()
            Dim shown As New List(Of String)
            Using f As New GaldeRel.WebshopOrdersForm
                f.Show()
                ' Lisenssjekken står ved lag: stand-in advarer alltid.
                AnswerMessageBoxes(shown, DialogResult.OK)
                Find(Of Button)(f, "Button1").PerformClick()
                Dim grid = Find(Of DataGridView)(f, "DataGridViewRemap1")
                Assert.Equal(2, Rows(grid))
                Assert.Equal({"Leveringsnavn", "Leveringssted"}, {grid.Columns("DeliveryName").HeaderText, grid.Columns("DeliveryCity").HeaderText})
                ' Den andre av to ordrer leveres: Monos CurrencyManager kaster når en liste med underliste (OrderLines) fylles tom.
                grid.CurrentCell = grid.Rows(1).Cells(0)
                WhenShown(Of GaldeRel.WebshopDeliveryForm)(Sub(d)
                                                              Find(Of ComboBox)(d, "ComboBox1").SelectedValue = t.ID
                                                              Find(Of TextBox)(d, "TextBox1").Text = "PK123"
                                                              Find(Of Button)(d, "Button1").PerformClick()
                                                          End Sub)
                AnswerMessageBoxes(shown, DialogResult.OK)
                Find(Of Button)(f, "Button4").PerformClick()
                Assert.Equal(1, Rows(grid))
            End Using
            Assert.Equal({"Advarsel fra webshop", "Advarsel fra webshop"}, shown)
            Assert.Equal("PK123", shop.Orders(1).PackageNo)
            Assert.Equal("Posten", shop.Orders(1).Transporter)
            Using f As New GaldeRel.WebshopDeliveredOrdersForm
                f.Show()
                Assert.Equal(1, Rows(Find(Of DataGridView)(f, "DataGridViewRemap1")))
                WhenShown(Of GaldeRel.WebshopReturnOrdersForm)(Sub(r)
                                                                  Find(Of DataGridView)(r, "DataGridView1").Rows(0).Cells("Retur").Value = 1D
                                                                  Find(Of Button)(r, "Button1").PerformClick()
                                                              End Sub)
                Find(Of Button)(f, "Button4").PerformClick()
            End Using
            Assert.Equal(1D, shop.Orders(1).Lines(0).Returned)
            ' Returen er ført som en ordre med negativt antall på samme nettbutikkordrenummer.
            Assert.Contains(New SmartList(Of Order)("Ordertype=3 and ExternalRef='" & no & "'"), Function(o) o.OrderLines(0).Count = -1D)
        End Using
    End Sub

    <Fact>
    Public Sub A_credit_applicant_is_approved()
        Using shop = NewShop()
            shop.AddCreditApplicant(New Dictionary(Of String, String) From {{"name", "Firma AS"}, {"orgNo", "912345678"}, {"invoicePostNo", "0150"}})
            Dim shown As New List(Of String)
            Using f As New GaldeRel.WebShopCreditApplicantsForm
                f.Show()
                Find(Of Button)(f, "Button1").PerformClick()
                Assert.Equal(1, Rows(Find(Of DataGridView)(f, "DataGridViewRemap1")))
                AnswerMessageBoxes(shown, DialogResult.Yes)
                Find(Of Button)(f, "Button2").PerformClick()
            End Using
            Assert.Equal({"Bekreft oppretting"}, shown)
            Assert.Equal("true", shop.Contacts(0)("creditApproved"))
            Assert.True(New Customer().Fetch("WebshopCustomerID=1 and Name='Firma AS'"))
        End Using
    End Sub

    <Fact>
    Public Sub A_credit_applicant_without_an_organisation_number_gets_a_customer_of_its_own()
        Using shop = NewShop()
            ' Nettbutikkens egen kunde (fra NewShop) har tomt org.nr.
            shop.AddCreditApplicant(New Dictionary(Of String, String) From {{"name", "Ola Nordmann"}, {"invoicePostNo", "0150"}})
            Dim shown As New List(Of String)
            Using f As New GaldeRel.WebShopCreditApplicantsForm
                f.Show()
                Find(Of Button)(f, "Button1").PerformClick()
                AnswerMessageBoxes(shown, DialogResult.Yes)
                Find(Of Button)(f, "Button2").PerformClick()
            End Using
            Assert.Equal({"Bekreft oppretting"}, shown)
            Assert.Equal("Ola Nordmann", shop.Contacts(0)("name"))
            Assert.True(New Customer().Fetch("WebshopCustomerID=1 and Name='Ola Nordmann'"))
        End Using
    End Sub

    <Fact>
    Public Sub The_queue_shows_and_sends_a_changed_articles_stock()
        Using shop = NewShop()
            For Each a In {New Article With {.ArticleNo = "200", .Name = "På nett", .VisibleOnWeb = True},
                           New Article With {.ArticleNo = "201", .Name = "Ikke på nett"},
                           New Article With {.ArticleNo = "202", .Name = "Sendt før", .VisibleOnWeb = True}}
                a.Save()
            Next
            ' Nettbutikken fikk 5 av vare 200 sist (saldoen er 0 nå), og 0 av vare 202.
            shop.Stock("200") = 5
            shop.Stock("202") = 0
            Using f As New GaldeRel.WebshopQueueForm
                f.Show()
                Dim grid = Find(Of DataGridView)(f, "DataGridView1")
                Assert.Equal({"200"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                Find(Of Button)(f, "Button1").PerformClick()
                Assert.Equal(0D, shop.Stock("200"))
                Assert.Equal(0, grid.Rows.Count)
            End Using
        End Using
    End Sub

    Private Shared Function Rows(ByVal grid As DataGridView) As Integer
        Return grid.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow)
    End Function
End Class
