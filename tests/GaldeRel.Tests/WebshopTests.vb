Imports PELLANOR
Imports PCKBO

''' <summary>
''' Nettbutikken (issue 23) mot stand-in i stubs/WebShopService: oppretting fra WebshopCreateForm,
''' en nettordre hentes, leveres med transportør og kollinr., returneres, og en kredittsøker godkjennes.
''' Skjemaene bak lisensen åpnes direkte.
''' </summary>
Public Class WebshopTests

    Private Shared Function NewShop() As WebShopService.WebShopServer
        Dim s = Environment.GetEnvironmentVariable("GALDEREL_TEST_SERVER")
        Dim cs = If(String.IsNullOrEmpty(s), "Server=127.0.0.1;User=sa;Password=Galderel1!", s) & ";Database=W" & Guid.NewGuid.ToString("N").Substring(0, 12)
        Database.CurrentDatabase = Database.CreateDataBase(Database.ServerName(cs), Database.DataBaseName(cs), Database.UserName(cs), Database.Password(cs))
        Setup.ResetShared()
        PCKBO.Convert.CheckDatabase()
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim shop As New WebShopService.WebShopServer(port)
        shop.Start()
        PCKBO.Settings.Default("WebShopServiceUrl") = shop.Url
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
    Public Sub The_licence_check_through_the_proxy_warns()
        Using shop = NewShop()
            Assert.True(New PCKBO.no.galderel.WebShop().CheckLicence(Setup.SharedLicenceNo, WebShop.mWsUrl).Warning)
        End Using
    End Sub

    <Fact>
    Public Sub A_web_order_is_fetched_delivered_and_returned()
        Using shop = NewShop()
            Dim a As New Article With {.ArticleNo = "100", .Name = "Vare 100", .NetPrice = 100}
            a.Save()
            Dim no = shop.PlaceOrder(New WebShopService.WebOrder With {.Name = "Ola Nordmann", .City = "Oslo",
                .Lines = New List(Of WebShopService.WebOrderLine) From {New WebShopService.WebOrderLine With {.ArticleNo = "100", .Count = 2, .Price = 100}}})
            Assert.Equal(String.Empty, WebShop.GetOrdersNow)
            Dim open As New SmartList(Of Order)("Ordertype=3 and isnull(AllDelivered,0)=0")
            Assert.Equal(1, open.Count)
            Assert.Equal(CStr(no), open(0).ExternalRef)
            Dim t As New Transporter With {.Name = "Posten", .PackageNoRequired = True}
            t.Save()
            Using f As New GaldeRel.WebshopDeliveryForm
                f.InitialOrderId = open(0).ID
                f.Show()
                CType(f.Controls.Find("ComboBox1", True)(0), ComboBox).SelectedValue = t.ID
                f.Controls.Find("TextBox1", True)(0).Text = "PK123"
                CType(f.Controls.Find("Button1", True)(0), Button).PerformClick()
            End Using
            Assert.Equal("PK123", shop.Orders(0).PackageNo)
            Assert.Equal("Posten", shop.Orders(0).Transporter)
            Assert.Equal(1, New SmartList(Of Order)("Ordertype=3 and AllDelivered=1").Count)
            Assert.Equal(String.Empty, WebShop.ReturnOrder(open(0), New Dictionary(Of String, Decimal) From {{"100", 1D}}))
            Assert.Equal(1D, shop.Orders(0).Lines(0).Returned)
            Assert.NotEqual(String.Empty, WebShop.ReturnOrder(open(0), New Dictionary(Of String, Decimal) From {{"100", 2D}}))
        End Using
    End Sub

    <Fact>
    Public Sub A_credit_applicant_is_approved()
        Using shop = NewShop()
            shop.AddCreditApplicant(New Dictionary(Of String, String) From {{"name", "Firma AS"}, {"orgNo", "912345678"}, {"invoicePostNo", "0150"}})
            Dim list As New SmartList(Of CreditApplicant)()
            Assert.Equal(String.Empty, WebShop.GetCreditApplicants(list))
            Assert.Equal(1, list.Count)
            Assert.Equal(String.Empty, WebShop.SendCustomerInfo(list(0)))
            Assert.True(list(0).CreditApproved)
            list.Clear()
            WebShop.GetCreditApplicants(list)
            Assert.Empty(list)
        End Using
    End Sub
End Class
