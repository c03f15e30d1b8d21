Imports System.Reflection
Imports System.Data.SqlClient
Imports PELLANOR
Imports PCKBO

''' <summary>
''' Webkassene (WebRegister, WebRegister2, WebRegister3) åpnet direkte bak lisensen. Siden på
''' Setup.WebRegisterUrl kan ikke kjøre her (verken IEs motor eller WebView2 finnes under Mono), så
''' testene kaller OrderWrapper slik sidens skript gjør: skjemaets egen instans der nettleseren tar
''' imot den (ObjectForScripting), ellers den samme instansen som WebView2-hendelsen lager.
''' Kort betales mot Connect2T-terminalen (stubs/Connect2TTerminal).
''' </summary>
Public Class WebRegisterTests

    ''' <summary>Vare med 25 % mva (Vat1) og 15 % alternativ mva (Vat2).</summary>
    Private Shared Function NewArticle(ByVal ArticleNo As String, ByVal NetPrice As Decimal) As Article
        ' Each call saves its own two VAT rates and posting group, so articles from separate calls
        ' never share them; with Vat1 at 25 % an article of 100 sells at 125.
        Dim v1 As New Vat With {.Name = "Høy", .Percentage = 25}
        v1.Save()
        Dim v2 As New Vat With {.Name = "Middels", .Percentage = 15}
        v2.Save()
        Dim pg As New PostingGroup With {.Name = "Varer", .VatTax = True}
        pg.Vat1.ID = v1.ID
        pg.Vat2.ID = v2.ID
        pg.Save()
        Dim a As New Article With {.ArticleNo = ArticleNo, .Name = "Vare " & ArticleNo, .NetPrice = NetPrice}
        a.PostingGroup.ID = pg.ID
        a.Save()
        Return a
    End Function

    Private Shared Function Terminal() As Connect2TTerminal.Terminal
        Dim t As New Connect2TTerminal.Terminal()
        Dim s As New Setup
        ' Points the card terminal setup at the test terminal's local port and creates the shared
        ' ITUForm after the save; the caller disposes the returned terminal.
        s.ITUInUse = True
        s.ItuDriver = ITUForm.ItuDriverEnun.PAX
        s.ItuProtocol = ITUForm.ProtocolEnum.Connect2T
        s.ITUComPort = "127.0.0.1:" & t.Port
        s.Save()
        GaldeRel.Navigation.SharedItuForm = New ITUForm
        Return t
    End Function

    ''' <summary>Ordren OrderWrapper selger (feltet bak WithEvents mOrder).</summary>
    Private Shared Function OrderOf(ByVal wrapper As Object) As Order
        ' mOrder is read as a non-public instance property of the wrapper.
        Return CType(wrapper.GetType.GetProperty("mOrder", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(wrapper), Order)
    End Function

    <Fact>
    Public Sub The_web_register_opened_as_Navigation_does_sells_by_card_and_saves_a_signed_order_with_its_receipt()
        NewDatabase()
        NewArticle("100", 100)
        Dim emp As New Employee With {.Name = "Kari"}
        emp.Save()
        Using t = Terminal()
            ' The setup names the form through WebRegisterVersion and holds the page address and
            ' employee used below.
            Dim s As New Setup
            s.WebRegisterUrl = "about:blank"
            s.WebRegisterVersion = WebRegisterVersionEnum.WebRegister
            s.EmployeeID = emp.ID
            s.Save()
            Dim shown As New List(Of String)
            Dim pdf As Byte() = Nothing
            OnStaThread(Sub()
                            ' Som Navigation.OpenOrderForm: typen fra WebRegisterVersion, adressen som argument.
                            Dim FormType = GetType(GaldeRel.Navigation).Assembly.GetType("GaldeRel." & s.WebRegisterVersion.ToString, True, True)
                            Using f = CType(Activator.CreateInstance(FormType, New Object() {s.WebRegisterUrl}), Form)
                                ' The wrapper is the instance the form gave its WebBrowser as
                                ' ObjectForScripting, the same one the page script would call.
                                Dim w = CType(CType(f.Controls.Find("WebBrowser1", True)(0), WebBrowser).ObjectForScripting, GaldeRel.WebRegister.OrderWrapper)
                                Assert.True(w.AddOrderLine("100"), w.LastError)
                                ' AddOrderLine2b returns the count it added; with the one from
                                ' AddOrderLine the order holds 3 × 125 = 375, while an unknown
                                ' article returns False and adds nothing.
                                Assert.Equal(2D, CDec(w.AddOrderLine2b("100", 2)))
                                Assert.False(w.AddOrderLine("999"))
                                Dim o = OrderOf(w)
                                Assert.Equal(375D, o.Amount)
                                ' AnswerMessageBox is set up before Pay and gets the list that the
                                ' assertion after the thread reads.
                                AnswerMessageBox(shown, DialogResult.Cancel)
                                Assert.True(w.Pay(), w.LastError)
                                Assert.Empty(o.OrderLines)
                                w.SetEmployeeId(emp.ID)
                                ' The employee is set before the last receipt's PDF is made, and
                                ' the bytes are kept for the check after the thread.
                                Assert.True(w.GenerateLastReceiptPdf(), w.LastError)
                                pdf = w.LastReceiptPdf
                            End Using
                        End Sub)
            ' Lisensløkken etter salget står ved lag: ingen innlogging, så den spør og avslutter.
            Assert.Equal({"Ugyldig bruker"}, shown)
            ' A PDF file begins with the bytes %PDF.
            Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(pdf, 0, 4))
        End Using
        Dim saved As New Order
        ' The sale is found as the order with ordertype 1: 375 in total, 3 items and one card
        ' payment of 375 carrying the terminal reference.
        Assert.True(saved.Fetch("ordertype=1"))
        Assert.Equal(375D, saved.Amount)
        Assert.Equal(3D, saved.OrderLines.Sum(Function(ol) ol.Count))
        Assert.Equal(375D, saved.CashPayments.Single.Amount)
        Assert.False(String.IsNullOrEmpty(saved.CashPayments.Single.IntRef))
        ' The signature log is counted with plain SQL on the current database and must hold
        ' exactly one row for the order.
        Using dbc As New SqlConnection(Database.CurrentDatabase), cmd As New SqlCommand("select count(*) from SignatureLogs where OrderID=@OrderID", dbc)
            cmd.Parameters.AddWithValue("OrderID", saved.ID)
            dbc.Open()
            Assert.Equal(1, CInt(cmd.ExecuteScalar))
        End Using
    End Sub

    <Fact>
    Public Sub A_card_declined_at_the_terminal_leaves_the_web_register_order_open_and_unsaved()
        NewDatabase()
        NewArticle("100", 100)
        ' Article 200 at 40 comes to 50 with 25 % VAT, the amount left once the 100 line at index
        ' 0 is removed.
        NewArticle("200", 40)
        Using t = Terminal()
            ' The terminal gets a question to ask, which the timer below answers by clicking the
            ' button labelled Nei in the visible ITUForm.
            t.Question = "Godkjenne kjøpet?"
            OnStaThread(Sub()
                            Using f As New GaldeRel.WebRegister3("about:blank")
                                ' Den samme instansen som WebView2-hendelsen gir siden.
                                Dim w As New GaldeRel.WebRegister3.OrderWrapper(AddressOf f.Close)
                                Assert.True(w.AddOrderLine("100"), w.LastError)
                                Assert.True(w.AddOrderLine("200"), w.LastError)
                                Assert.True(w.RemoveOrderLine(0))
                                Assert.Equal(50D, OrderOf(w).Amount)
                                ' The timer polls every 50 ms because Pay blocks until the
                                ' terminal answers; it stops before clicking so the button is
                                ' pressed only once.
                                Dim answer As New Timer With {.Interval = 50}
                                AddHandler answer.Tick, Sub()
                                                            Dim itu = OpenForms().OfType(Of ITUForm).FirstOrDefault(Function(x) x.Visible)
                                                            Dim no = itu?.Controls.OfType(Of FlowLayoutPanel).SelectMany(Function(p) p.Controls.OfType(Of Button)).FirstOrDefault(Function(b) b.Text = "Nei")
                                                            If no Is Nothing Then Return
                                                            answer.Stop()
                                                            no.PerformClick()
                                                        End Sub
                                answer.Start()
                                ' A declined card makes Pay return False with the terminal's text
                                ' in LastError, and the order stays open with its line and
                                ' OrderType None.
                                Assert.False(w.Pay())
                                Assert.StartsWith("Bankterminal: Ikke godkjent", w.LastError)
                                Assert.Equal("200", OrderOf(w).OrderLines.Single.ArticleNo)
                                Assert.Equal(OrderType.None, OrderOf(w).OrderType)
                            End Using
                        End Sub)
        End Using
        ' No order with ordertype 1 exists, so nothing was saved.
        Assert.False(New Order().Fetch("ordertype=1"))
    End Sub

    <Fact>
    Public Sub Weight_and_price_labels_from_the_scale_set_the_count_by_their_prefix()
        NewDatabase()
        ' The number 000100 is the one embedded after the two-digit prefix in the label codes
        ' below, and at 80 net it sells at 100 with VAT.
        NewArticle("000100", 80)
        OnStaThread(Sub()
                        Using f As New GaldeRel.WebRegister2("about:blank")
                            Dim w = CType(CType(f.Controls.Find("WebBrowser1", True)(0), WebBrowser).ObjectForScripting, GaldeRel.WebRegister2.OrderWrapper)
                            ' 23: vekt i kg med tre desimaler, 1,250 kg.
                            Assert.True(w.AddOrderLine(WithCheckDigit("230001001250")), w.LastError)
                            ' 20: pris i øre, 50,00 kr av en vare til 100 kr med mva gir 0,5.
                            Assert.True(w.AddOrderLine(WithCheckDigit("200001005000")), w.LastError)
                            ' The weight label gives a count of 1.25; the price label's 50.00 over
                            ' the price of 100 gives 0.5, and that line's amount stays 50.
                            Dim lines = OrderOf(w).OrderLines
                            Assert.Equal(1.25D, lines(0).Count)
                            Assert.Equal(0.5D, lines(1).Count)
                            Assert.Equal(50D, lines(1).Amount)
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' Vekten webkassen åpner selv fra oppsettet (WeightPort m.m.) når en vare telles fra vekta. Monos
    ''' SerialPort kan ikke åpne en pseudoterminal, så vektens stand-in (stubs/Scale) nås på "vert:port".
    ''' </summary>
    <Fact>
    Public Sub An_article_counted_from_the_scale_gets_the_weight_read_from_the_scale_in_the_setup()
        NewDatabase()
        Dim a = NewArticle("100", 100)
        a.CountFromScale = True
        a.Save()
        Using scale As New Global.Scale.ScaleDevice With {.Weight = 1.234D}
            ' The scale device reports 1.234; the setup uses its port with command W, carriage
            ' return as suffix and terminator, a 2000 ms read timeout and 2 retries.
            Dim s As New Setup With {.WeightInUse = True, .WeightPort = scale.Port, .WeightCommand = "W", .WeightSendSuffix = "\r", .WeightReceiveTerminator = "\r", .WeightReadTimeout = 2000, .WeightReadRetries = 2}
            s.Save()
            Try
                OnStaThread(Sub()
                                Using f As New GaldeRel.WebRegister("about:blank")
                                    Dim w = CType(CType(f.Controls.Find("WebBrowser1", True)(0), WebBrowser).ObjectForScripting, GaldeRel.WebRegister.OrderWrapper)
                                    ' Uten svar fra vekta venter ReadWeightForm på inntasting; da lukkes den.
                                    Dim guard As New Timer With {.Interval = 20000}
                                    ' The guard fires after 20 seconds and closes a waiting
                                    ' ReadWeightForm so the test ends on the count check instead
                                    ' of hanging.
                                    AddHandler guard.Tick, Sub() OpenForms().OfType(Of GaldeRel.ReadWeightForm).FirstOrDefault()?.Close()
                                    guard.Start()
                                    ' Though a count of 1 is passed, the count comes from the
                                    ' scale, 1.234, and 1.234 × 125 = 154.25.
                                    Assert.Equal(1.234D, CDec(w.AddOrderLine2b("100", 1)))
                                    guard.Stop()
                                    Assert.Equal(154.25D, OrderOf(w).Amount)
                                End Using
                            End Sub)
            Finally
                ' Weight.close runs even when the sale throws, and before the scale device is
                ' disposed at the end of its Using.
                Weight.close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub The_alternative_vat_price_shown_to_the_page_follows_the_posting_group_and_the_margin()
        NewDatabase()
        Dim a = NewArticle("100", 100)
        ' Vat2 at 15 % of the net price 100 gives 115.
        Assert.Equal(115D, New GaldeRel.WebRegister3.ArticleInfo(a).AlternativeVatPrice)
        ' Brukte varer: mva bare av avansen (100 - 60).
        a.VatBase = VatBase.Margin
        ' With the margin as VAT base, 15 % of 100 - 60 = 40 is 6, giving 106.
        a.PurchasePrice = 60
        Assert.Equal(106D, New GaldeRel.WebRegister3.ArticleInfo(a).AlternativeVatPrice)
        ' Gruppe uten mva-plikt: ingen mva.
        a.PostingGroup.VatTax = False
        ' With VatTax off the price stays at the net 100; this check goes through WebRegister2's
        ' ArticleInfo.
        Assert.Equal(100D, New GaldeRel.WebRegister2.ArticleInfo(a).AlternativeVatPrice)
    End Sub

    ''' <summary>
    ''' Meldingen WebView2 ville gitt WebForm2 fra siden (Source og JSON). WebView2s eget grensesnitt
    ''' for den er en innebygd COM-type som ikke kan implementeres i kode her, så den lages som proxy.
    ''' </summary>
    Private Class WebMessage
        Inherits Runtime.Remoting.Proxies.RealProxy

        ''' <summary>
        ''' The source and JSON text the proxy hands back for the message interface's members.
        ''' </summary>
        Private ReadOnly mSource As String
        Private ReadOnly mJson As String

        Public Sub New(ByVal Source As String, ByVal Json As String)
            ' The proxy stands for the raw WebView2 event interface, looked up by name in the
            ' WebView2 core assembly; a missing type throws.
            MyBase.New(GetType(Microsoft.Web.WebView2.Core.CoreWebView2).Assembly.GetType("Microsoft.Web.WebView2.Core.Raw.ICoreWebView2WebMessageReceivedEventArgs", True))
            mSource = Source
            mJson = Json
        End Sub

        Public Overrides Function Invoke(ByVal msg As Runtime.Remoting.Messaging.IMessage) As Runtime.Remoting.Messaging.IMessage
            ' get_Source returns the source; every other member call returns the JSON string, with
            ' no out arguments.
            Dim c = CType(msg, Runtime.Remoting.Messaging.IMethodCallMessage)
            Return New Runtime.Remoting.Messaging.ReturnMessage(If(c.MethodName = "get_Source", mSource, mJson), Nothing, 0, c.LogicalCallContext, c)
        End Function
    End Class

    Private Shared Sub PostMessage(ByVal f As Form, ByVal Source As String, ByVal Json As String)
        ' The event args are built through their non-public constructor around the proxy, and the
        ' form's handler is invoked directly with a Nothing sender.
        Dim e = Activator.CreateInstance(GetType(Microsoft.Web.WebView2.Core.CoreWebView2WebMessageReceivedEventArgs), BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Object() {New WebMessage(Source, Json).GetTransparentProxy}, Nothing)
        f.GetType.GetMethod("WebView21_WebMessageReceived", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, e})
    End Sub

    <Fact>
    Public Sub WebForm2_adds_the_lines_of_a_JSON_command_from_its_own_page_and_ignores_other_origins()
        NewDatabase()
        NewArticle("100", 100)
        Dim o As New Order
        ' One line of article 100, quantity 2 and 10 % discount, under the reference Web 17.
        Dim json = "{""Order"":{""Reference"":""Web 17"",""OrderLines"":[{""Article"":{""No"":""100""},""Quantity"":2,""Discount"":10}]}}"
        OnStaThread(Sub()
                        Using f As New GaldeRel.WebForm2(0, 0, New Uri("http://127.0.0.1:8123/kasse/side"), o)
                            f.Show()
                            ' Port 9999 differs from the page's port 8123, so this message is
                            ' ignored and the order stays empty; the next source shares the origin
                            ' with only the path changed.
                            PostMessage(f, "http://127.0.0.1:9999/annen", json)
                            Assert.Empty(o.OrderLines)
                            PostMessage(f, "http://127.0.0.1:8123/kasse/annen-side", json)
                            ' Once the command is accepted the form is closed or hidden.
                            Assert.True(f.IsDisposed OrElse Not f.Visible)
                        End Using
                    End Sub)
        ' The order is checked after the thread: 2 × the net price 100 less 10 % gives 180.
        Dim ol = o.OrderLines.Single
        Assert.Equal("100", ol.ArticleNo)
        Assert.Equal(2D, ol.Count)
        Assert.Equal(10D, ol.Discount)
        Assert.Equal(180D, ol.Amount)
        Assert.Equal("Web 17", o.Reference)
    End Sub

    Private Shared Function WithCheckDigit(ByVal Code As String) As String
        ' Adds a thirteenth digit by weighting the first 12 digits 1, 3, 1, 3 from the left; for
        ' 230001001250 the sum is 26, so the digit is (10 - 6) Mod 10 = 4, and the outer Mod 10
        ' turns a sum ending in 0 into digit 0, not 10.
        Dim sum = 0
        For i = 0 To 11
            sum += CInt(Char.GetNumericValue(Code(i))) * If(i Mod 2 = 0, 1, 3)
        Next
        Return Code & ((10 - sum Mod 10) Mod 10).ToString
    End Function
End Class
