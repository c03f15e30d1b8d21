Imports System.Reflection
Imports PELLANOR
Imports PCKBO

''' <summary>
''' Den selvbetjente kassen (SelfServiceOrderForm), åpnet direkte bak lisensen slik Navigation lager
''' den (ved navn, uten argumenter): varer skannes med strekkode og betales med kort mot
''' Connect2T-terminalen (stubs/Connect2TTerminal).
''' </summary>
Public Class SelfServiceTests

    ''' <summary>Vare med 25 % mva og strekkoden Ean.</summary>
    Private Shared Sub NewArticle(ByVal ArticleNo As String, ByVal NetPrice As Decimal, ByVal Ean As String)
        ' Each call creates its own VAT and posting group, so two articles get two separate ones.
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup With {.Name = "Varer", .VatTax = True}
        pg.Vat1.ID = v.ID
        pg.Save()
        ' NetPrice excludes VAT. At 25 %, 100 becomes 125 and 40 becomes 50.
        Dim a As New Article With {.ArticleNo = ArticleNo, .Name = "Vare " & ArticleNo, .NetPrice = NetPrice}
        a.PostingGroup.ID = pg.ID
        ' The EAN is what Scan looks the article up by.
        a.EanNos.AddNew().EanNo = Ean
        a.Save()
    End Sub

    ''' <summary>Skjemaet slik Navigation.OpenOrderForm lager det.</summary>
    Private Shared Function OpenForm() As Form
        ' The type is looked up by name in Navigation's assembly, ignoring case and throwing if it
        ' is missing, and is created with its parameterless constructor.
        Dim f = CType(Activator.CreateInstance(GetType(GaldeRel.Navigation).Assembly.GetType("GaldeRel.SelfServiceOrderForm", True, True)), Form)
        f.Show()
        Pump()
        Return f
    End Function

    ''' <summary>Skanneren taster strekkoden og Enter.</summary>
    Private Shared Sub Scan(ByVal f As Form, ByVal Barcode As String)
        Dim tb = Find(Of TextBox)(f, "TextBox1")
        tb.Text = Barcode
        ' The private key handler is called directly with Enter, as a scanner sends after the
        ' digits.
        f.GetType.GetMethod("TextBox1_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {tb, New KeyEventArgs(Keys.Enter)})
    End Sub

    Private Shared Function OrderOf(ByVal f As Form) As Order
        ' mOrder is a non-public property, read through reflection.
        Return CType(f.GetType.GetProperty("mOrder", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Order)
    End Function

    <Fact>
    Public Sub Two_articles_scanned_by_EAN_and_paid_by_card_are_saved_as_a_cash_sale()
        NewDatabase()
        NewArticle("100", 100, "7038010000010")
        NewArticle("200", 40, "7038010000027")
        ' The local terminal listens on its own port; Using stops it once the sale is done.
        Using t As New Connect2TTerminal.Terminal()
            Dim s As New Setup
            s.ITUInUse = True
            s.ItuDriver = ITUForm.ItuDriverEnun.PAX
            s.ItuProtocol = ITUForm.ProtocolEnum.Connect2T
            ' Points the card-terminal setting at that local port, so payment goes to the test
            ' terminal.
            s.ITUComPort = "127.0.0.1:" & t.Port
            s.SelfServiceOrderForm = True
            s.Save()
            ' A new ITUForm is created after the setup above has been saved.
            GaldeRel.Navigation.SharedItuForm = New ITUForm
            Dim shown As New List(Of String)
            ' The form's work runs on an STA thread. Messages are collected into shown and checked
            ' after it finishes.
            OnStaThread(Sub()
                            Using f = OpenForm()
                                Scan(f, "7038010000010")
                                Scan(f, "7038010000027")
                                ' (100 + 40) × 1.25 = 175.
                                Assert.Equal(175D, OrderOf(f).Amount)
                                Assert.Equal(175D.ToString("n"), Find(Of Label)(f, "Label3").Text)
                                ' Lisensløkken etter salget står ved lag: ingen innlogging, så den spør og avslutter.
                                Dim answer As New Timer With {.Interval = 50}
                                ' Polls every 50 ms for the message box and answers it with
                                ' Cancel; without this the dialog would block the click below.
                                AddHandler answer.Tick, Sub()
                                                            Dim box = OpenForms().FirstOrDefault(Function(x) x.Visible AndAlso x.GetType.Name = "MessageBoxForm")
                                                            If box Is Nothing Then Return
                                                            answer.Stop()
                                                            shown.Add(box.Text)
                                                            box.DialogResult = DialogResult.Cancel
                                                        End Sub
                                answer.Start()
                                Find(Of Button)(f, "Button3").PerformClick()
                                ' A finished sale leaves the form with an empty order.
                                Assert.Empty(OrderOf(f).OrderLines)
                            End Using
                        End Sub)
            ' Exactly one message box appears, the one the timer answered.
            Assert.Equal({"Ugyldig bruker"}, shown)
        End Using
        Dim saved As New Order
        ' The sale must be saved with ordertype 1.
        Assert.True(saved.Fetch("ordertype=1"))
        Assert.Equal(175D, saved.Amount)
        ' Article numbers are sorted, so scanning order does not matter.
        Assert.Equal({"100", "200"}, saved.OrderLines.Select(Function(ol) ol.ArticleNo).OrderBy(Function(n) n))
        Assert.Equal(175D, saved.CashPayments.Single.Amount)
        ' The card payment is expected to carry a reference from the terminal.
        Assert.False(String.IsNullOrEmpty(saved.CashPayments.Single.IntRef))
    End Sub

    <Fact>
    Public Sub An_unknown_barcode_and_a_count_of_zero_are_refused_with_their_own_messages()
        NewDatabase()
        NewArticle("100", 100, "7038010000010")
        OnStaThread(Sub()
                        Using f = OpenForm()
                            Dim message = Find(Of Label)(f, "Label4")
                            ' An unknown barcode shows its message and adds no line.
                            Scan(f, "7038010000096")
                            Assert.Equal("Fant ikke varen", message.Text)
                            Assert.Empty(OrderOf(f).OrderLines)

                            Scan(f, "7038010000010")
                            ' A successful scan clears the previous message.
                            Assert.Equal(String.Empty, message.Text)
                            ' Answers the count prompt with 0 as soon as a visible NumInput
                            ' appears.
                            Dim answer As New Timer With {.Interval = 50}
                            AddHandler answer.Tick, Sub()
                                                        Dim input = OpenForms().OfType(Of Touch.NumInput).FirstOrDefault(Function(x) x.Visible)
                                                        If input Is Nothing Then Return
                                                        answer.Stop()
                                                        input.Controls("Answer").Text = "0"
                                                        input.DialogResult = DialogResult.OK
                                                    End Sub
                            answer.Start()
                            Find(Of Button)(f, "Button1").PerformClick()
                            Assert.Equal("Antallet kan ikke være 0", message.Text)
                            ' The refused count leaves the line at the count it had after
                            ' scanning, 1.
                            Assert.Equal(1D, OrderOf(f).OrderLines.Single.Count)
                        End Using
                    End Sub)
    End Sub
End Class
