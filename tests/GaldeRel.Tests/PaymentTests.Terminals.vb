Imports System.Reflection
Imports PELLANOR
Imports PCKBO

''' <summary>
''' Bankterminalens operasjoner fra stedene programmet ber om dem: kortsalg med tips i kassens
''' betalingsbilde, faktura betalt med kort (DepositPaymentFormNew), webkassen WebRegister2s kortsalg,
''' X/Z-rapport fra kassens Funksjoner-meny, og en driver uten bibliotek.
''' </summary>
Public Class PaymentTerminalTests

    ''' <summary>Varen 100 til 125 kr med mva.</summary>
    Private Shared Sub NewDatabase()
        TestDatabase.NewDatabase()
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare", .NetPrice = 100}
        a.PostingGroup.ID = pg.ID
        a.Save()
    End Sub

    Private Shared Sub UseDriver(ByVal driver As ITUForm.ItuDriverEnun, Optional ByVal port As String = "COM1")
        Dim s As New Setup
        s.ITUInUse = True
        s.ItuDriver = driver
        s.ItuProtocol = ITUForm.ProtocolEnum.Connect2T
        s.ITUComPort = port
        s.ITUBaudRate = 9600
        s.Save()
        GaldeRel.Navigation.SharedItuForm = New ITUForm
    End Sub

    ''' <summary>Connect2T-terminalen (PAX) på stand-in-terminalens port.</summary>
    Private Shared Function Terminal() As Connect2TTerminal.Terminal
        Dim t As New Connect2TTerminal.Terminal()
        UseDriver(ITUForm.ItuDriverEnun.PAX, "127.0.0.1:" & t.Port)
        Return t
    End Function

    <Fact>
    Public Sub A_card_sale_with_a_tip_is_finished_and_the_tip_recorded()
        NewDatabase()
        Using t = Terminal()
            Dim s As New Setup With {.ItuAskExtra = True}
            s.Save()
            Dim o As New Order
            o.AddOrderLine("100", 1)
            Using f As New GaldeRel.CashOrderPaymentForm(o, New Setup, Nothing)
                f.Show()
                Pump()
                WhenShown(Of GaldeRel.ItuPaymentExtraForm)(Sub(x)
                                                              Find(Of TextBox)(x, "TextBox1").Text = "20"
                                                              Find(Of Button)(x, "Button1").PerformClick()
                                                          End Sub)
                Find(Of Button)(f, "Button3").PerformClick()
                ' Tipset regnet som for mye betalt: "Kan ikke gi tilbake mer enn ...".
                Dim refused = WhenShown(Of Touch.MessageBox)(Sub(m) m.Close())
                Find(Of Button)(f, "Button10").PerformClick()
                refused.Stop()
                Assert.Equal(DialogResult.OK, f.DialogResult)
            End Using
            Dim card = o.CashPayments.Single
            Assert.Equal(145D, card.Amount)
            Assert.Equal(20D, card.Tip)
        End Using
    End Sub

    <Fact>
    Public Sub An_invoice_is_paid_by_card_through_the_terminal()
        NewDatabase()
        Dim c As New Customer With {.Name = "Ola Kunde"}
        c.Save()
        Dim inv As New Order
        inv.AddOrderLine("100", 2)
        inv.Customer.ID = c.ID
        inv.SetOrderType(OrderType.OrderTemplate)
        inv.SetInvoiceNo(5001)
        inv.Save()
        Dim s As New Setup With {.CashPrinter = "Fil"}
        s.Save()
        Dim dep As New Deposit With {.InvoiceNo = 5001, .Amount = 250}
        Using t = Terminal()
            PrintJob(Sub()
                         dep.Customer.ID = c.ID
                         Using f As New GaldeRel.DepositPaymentFormNew With {.Deposit = dep}
                             f.Show()
                             Pump()
                             Find(Of Button)(f, "Button3").PerformClick()
                             Find(Of Button)(f, "Button10").PerformClick()
                             Assert.Equal(DialogResult.OK, f.DialogResult)
                         End Using
                     End Sub, "%!PS")
        End Using
        Dim saved As New Deposit(dep.ID)
        Assert.Equal(250D, saved.Payments.Single(Function(p) p.DepositPaymentType >= 0).Amount)
        Dim invoice As New Invoice
        Assert.True(invoice.Fetch("InvoiceNo=5001"))
        Assert.Equal(InvoiceState.Paid, invoice.State)
    End Sub

    <Fact>
    Public Sub WebRegister2_charges_its_card_sale_with_card_number_and_reference()
        NewDatabase()
        Using t = Terminal()
            Dim shown As New List(Of String)
            OnStaThread(Sub()
                            Using f As New GaldeRel.WebRegister2("about:blank")
                                Dim w = CType(CType(f.Controls.Find("WebBrowser1", True)(0), WebBrowser).ObjectForScripting, GaldeRel.WebRegister2.OrderWrapper)
                                Assert.True(w.AddOrderLine("100"), w.LastError)
                                ' Lisensløkken etter salget spør (ingen innlogging); Avbryt avslutter programmet.
                                AnswerMessageBox(shown, DialogResult.Cancel)
                                Assert.True(w.Pay(), w.LastError)
                            End Using
                        End Sub)
            Assert.Equal({"Ugyldig bruker"}, shown)
        End Using
        Dim saved As New Order
        Assert.True(saved.Fetch("ordertype=" & CInt(OrderType.CashSaleWithoutStockRemoval)))
        Dim card = saved.CashPayments.Single
        Assert.Equal(125D, card.Amount)
        Assert.False(String.IsNullOrEmpty(card.IntRef))
        ' Kvitteringsteksten salget fikk fra terminalen, med kortnummeret.
        Assert.Contains("************1234", GaldeRel.Navigation.SharedItuForm.PrintText)
    End Sub

    ''' <summary>Kassen med maskintypen Ordercomputer og selgeren Kari.</summary>
    Private Shared Function OpenTill() As GaldeRel.orderform
        Dim cash As New Customer With {.Name = "Kontant", .AutoNewNo = True}
        cash.Save()
        Dim s As New Setup
        s.CashCustomer = cash.CustomerNo
        s.Save()
        Call New Employee With {.Name = "Kari", .Active = True}.Save()
        WhenShown(Of GaldeRel.DaysTakingGroupForm)(Sub(f)
                                                      Dim cb = CType(f.GetType.GetProperty("ComboBox1", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).GetValue(f), ComboBox)
                                                      cb.SelectedIndex = cb.Items.Cast(Of KeyValuePair(Of MachineType, String)).ToList.FindIndex(Function(p) p.Key = MachineType.Ordercomputer)
                                                      CType(f.GetType.GetProperty("Button1", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).GetValue(f), Button).PerformClick()
                                                  End Sub)
        Dim till As New GaldeRel.orderform
        till.Show()
        Pump()
        Return till
    End Function

    ''' <summary>Velger funksjonen i kassens Funksjoner-meny (Button39) i menyen CheckBox3 viser.</summary>
    Private Shared Sub ChooseFunction(ByVal till As GaldeRel.orderform, ByVal item As String)
        WhenShown(Of GARSATOR.ButtonSelectForm(Of String))(Sub(d) d.Controls.Find("FlowLayoutPanel1", True).Single.Controls.OfType(Of Button).First(Function(b) b.Text = item).PerformClick())
        Find(Of CheckBox)(till, "CheckBox3").Checked = True
        Pump()
        Find(Of Button)(till, "Button39").PerformClick()
    End Sub

    <Fact>
    Public Sub The_till_menu_takes_the_Z_report_on_the_BAXI_terminal()
        Assert.NotNull(GetType(BaxiCtrlStandIn.SimulatedBaxiCtrl))
        NewDatabase()
        UseDriver(ITUForm.ItuDriverEnun.BAXI)
        Using till = OpenTill()
            PrintJob(Sub() ChooseFunction(till, "Skriv z-rapport på bankterminal"))
        End Using
        Dim itu = GaldeRel.Navigation.SharedItuForm
        Assert.Equal(ItuFormResultEnum.Successful, itu.Result)
        Assert.StartsWith("AVSTEMMING", itu.PrintText)
    End Sub

    <Fact>
    Public Sub A_driver_without_a_library_says_so_in_the_dialog_and_it_ends()
        NewDatabase()
        UseDriver(ITUForm.ItuDriverEnun.Nets)
        Dim said As String = Nothing
        Using till = OpenTill()
            WhenShown(Of ITUForm)(Sub(x) said = x.Controls.OfType(Of Label).First.Text)
            ChooseFunction(till, "Skriv x-rapport på bankterminal")
        End Using
        Assert.Equal("Driver for bankterminal mangler: Nets.", said)
        Assert.Equal(ItuFormResultEnum.NoContact, GaldeRel.Navigation.SharedItuForm.Result)
        Assert.False(GaldeRel.Navigation.SharedItuForm.Visible)
    End Sub
End Class
