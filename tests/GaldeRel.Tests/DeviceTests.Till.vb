Imports PCKBO

' Enhetene ved kassen (orderform) mot stand-in-ene: kasseskuffen som melder åpen/lukket
' (stubs/CashDrawer), vekten (stubs/Scale) og kundedisplayet (stubs/PoleDisplay); ordre fra
' ArticleNotInvoicedForm til den åpne kassen; utskriften av uttak i kasse.
Partial Public Class DeviceTests

    ''' <summary>
    ''' Varen 100 (100 kr, mva 25 %), vektvaren 300 (kilopris 50), kontantkunde og selgeren Kari;
    ''' setup gjør resten av oppsettet før det lagres.
    ''' </summary>
    Private Shared Sub FillTillDatabase(ByVal setup As Action(Of Setup))
        ' NewOrder is called only for its side effects: a fresh database with 25 % VAT, a posting
        ' group and article 100. The order it builds is dropped without being saved.
        NewOrder()
        ' CountFromScale marks 300 as the article whose quantity comes from the scale, which the
        ' weight test relies on when it scans 300.
        Dim a As New Article With {.ArticleNo = "300", .Name = "Epler", .NetPrice = 50, .CountFromScale = True}
        ' Article 300 borrows the posting group, and with it the VAT, of the first article the
        ' unfiltered list returns. 300 is not saved yet, and article 100 is the only article this
        ' setup has saved.
        a.PostingGroup.ID = New Article(New PELLANOR.SmartList(Of Article)("").First.ID).PostingGroup.ID
        a.Save()
        Dim cash As New Customer With {.Name = "Kontant", .AutoNewNo = True}
        cash.Save()
        Call New Employee With {.Name = "Kari", .Active = True}.Save()
        Dim s As New Setup
        ' CustomerNo is read only after Save, because AutoNewNo lets the save assign it.
        s.CashCustomer = cash.CustomerNo
        ' The callback edits the same Setup before its single Save, so device settings and the
        ' cash customer are stored together. An empty callback keeps the defaults.
        setup(s)
        s.Save()
    End Sub

    ''' <summary>Åpner kassen; ved første start godtas maskintypen som foreslås, eller den som gis.</summary>
    Private Shared Function OpenTill(Optional ByVal type As MachineType = MachineType.Ordercomputer) As GaldeRel.orderform
        ' The handler is registered before the till is created because the machine-type form
        ' appears during startup. Its controls are private, so ComboBox1 and Button1 are reached
        ' by reflection as non-public instance properties.
        WhenShown(Of GaldeRel.DaysTakingGroupForm)(Sub(f)
                                                      Dim cb = CType(f.GetType.GetProperty("ComboBox1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ComboBox)
                                                      ' The items are KeyValuePair(Of MachineType,
                                                      ' String), so the index is found by key.
                                                      ' MachineType.Invalid leaves the proposed selection
                                                      ' untouched. A type that is not in the list gives
                                                      ' -1, which clears the selection.
                                                      If type <> MachineType.Invalid Then cb.SelectedIndex = cb.Items.Cast(Of KeyValuePair(Of MachineType, String)).ToList.FindIndex(Function(p) p.Key = type)
                                                      CType(f.GetType.GetProperty("Button1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), Button).PerformClick()
                                                  End Sub)
        Dim till As New GaldeRel.orderform
        till.Show()
        ' Pump runs pending window messages so startup, including the machine-type form, finishes
        ' before the till is returned.
        Pump()
        Return till
    End Function

    ''' <summary>
    ''' Acts like a scanner: the code goes into TextBox2 and the protected OnKeyDown is invoked with
    ''' Enter, which raises the box's KeyDown handlers as a real key press would. Pump then lets the
    ''' till add the line.
    ''' </summary>
    Private Shared Sub Scan(ByVal till As GaldeRel.orderform, ByVal text As String)
        Find(Of TextBox)(till, "TextBox2").Text = text
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Find(Of TextBox)(till, "TextBox2"), {New KeyEventArgs(Keys.Enter)})
        Pump()
    End Sub

    <Fact>
    Public Sub The_drawer_that_reports_its_state_starts_the_till_and_its_opening_holds_the_till_till_it_is_shut()
        Using drawer As New Global.CashDrawerStandIn.CashDrawerDevice
            ' The open command is stored as given. The test judges the drawer by the device's
            ' IsOpen and TimesOpened, not by the bytes sent.
            FillTillDatabase(Sub(s) s.OpenCashDrawerHexString = "1B700019FA")
            ' Maskintypen som foreslås ved første start: kasse med integrert kasseskuff. Nekter kassen
            ' å starte, lukkes meldingen.
            Dim refused As String = Nothing
            ' refused stays Nothing unless a message box appears during startup. The watcher is
            ' stopped once the till is up so later boxes are not caught.
            Dim refusal = WhenShown(Of Touch.MessageBox)(Sub(m)
                                                             refused = m.Text
                                                             m.Close()
                                                         End Sub)
            ' Invalid accepts whatever type is proposed, so the asserts below check that a drawer
            ' reporting its state makes the till propose a register with an integrated drawer.
            Using till = OpenTill(MachineType.Invalid)
                Try
                    refusal.Stop()
                    Assert.Null(refused)
                    Assert.True(till.Visible)
                    Assert.Equal(MachineType.Cash_register_with_integrated_cashdrawer, DaysTakingGroup.MachineDtg.MachineType)
                    ' Mens skuffen står åpen, venter kassen i WaitForEventForm; den lukkes når skuffen skyves igjen.
                    Dim waiting As GaldeRel.WaitForEventForm = Nothing
                    Dim openWhileWaiting As Boolean
                    ' The handler runs while the drawer is open: it keeps the wait form, records
                    ' whether both the device and CashDrawer see the drawer as open, then shuts
                    ' the device drawer, which should end the wait.
                    WhenShown(Of GaldeRel.WaitForEventForm)(Sub(w)
                                                                waiting = w
                                                                openWhileWaiting = drawer.IsOpen AndAlso CashDrawer.IsOpen
                                                                drawer.Close()
                                                            End Sub)
                    Find(Of CheckBox)(till, "CheckBox3").Checked = True      ' Meny
                    ' Pump lets the menu appear before Button16 is clicked.
                    Pump()
                    Find(Of Button)(till, "Button16").PerformClick()        ' Åpne skuff
                    ' waiting is checked for Nothing first because the handler may not have run
                    ' yet.
                    PumpUntil(Function() waiting IsNot Nothing AndAlso waiting.IsDisposed)
                    Assert.NotNull(waiting)
                    Assert.True(openWhileWaiting)
                    Assert.True(waiting.IsDisposed)
                    Assert.False(CashDrawer.IsOpen)
                    ' One click must give exactly one opening.
                    Assert.Equal(1, drawer.TimesOpened)
                Finally
                    till.Close()
                End Try
            End Using
        End Using
        ' Runs after the device is disposed and waits until CashDrawer no longer reports an
        ' open/closed state, so the next test does not start with a reporting drawer.
        PumpUntil(Function() Not CashDrawer.ReportsOpenClosedState)
    End Sub

    <Fact>
    Public Sub A_weight_article_at_the_till_takes_its_weight_from_the_scale()
        ' The scale reports 1.25, and the order line's count must come out as that same number.
        Using scale As New Global.Scale.ScaleDevice With {.Weight = 1.25D}
            FillTillDatabase(Sub(s)
                                 s.WeightInUse = True
                                 s.WeightPort = scale.Port
                                 s.WeightCommand = "W"
                                 s.WeightSendSuffix = "\r"
                                 s.WeightReceiveTerminator = "\n"
                                 s.WeightDecimalSeparator = "."
                                 s.WeightFactor = 1
                                 s.WeightReadTimeout = 2000
                                 s.WeightReadRetries = 2
                             End Sub)
            ' Spør kassen om vekten i stedet for å lese den, lukkes spørsmålet: da blir det ingen linje.
            Dim asked = WhenShown(Of Touch.NumInput)(Sub(n) n.Close())
            Using till = OpenTill()
                Try
                    Scan(till, "300")
                    ' Waits for the single line instead of a fixed time, since the weight is read
                    ' over the configured port.
                    PumpUntil(Function() till.mOrder.OrderLines.Count = 1)
                    ' The watcher is stopped only after the line exists, so a quantity prompt
                    ' during the scan would have been closed and left no line.
                    asked.Stop()
                    Assert.Equal(1.25D, till.mOrder.OrderLines.Single.Count)
                Finally
                    ' The scale port is closed in Finally, even when an assert fails, before the
                    ' device is disposed.
                    Weight.close()
                End Try
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub The_pole_display_shows_the_line_and_the_total()
        Using display As New Global.PoleDisplay.PoleDisplayDevice
            FillTillDatabase(Sub(s)
                                 s.DisplayInUse = True
                                 s.DisplayComPort = display.Port
                                 ' A width of 20 fixes the layout checked below: 12 characters of
                                 ' name plus 8 of price, and 6 for the total label plus 14 for the
                                 ' amount.
                                 s.DisplayWidth = 20
                                 s.DisplayInitHexString = "1B40"
                                 s.DisplayHomeHexString = "0B"
                                 s.DisplayWelcomeLine1 = "Velkommen"
                             End Sub)
            Dim a As New Article With {.ArticleNo = "200", .Name = "Brød", .NetPrice = 40}
            ' Article 200 copies article 100's posting group, so both carry 25 % VAT.
            a.PostingGroup.ID = New Article(New PELLANOR.SmartList(Of Article)("ArticleNo='100'").First.ID).PostingGroup.ID
            a.Save()
            Using till = OpenTill()
                Try
                    PumpUntil(Function() display.Line(1).Trim = "Velkommen")
                    Assert.Equal("Velkommen", display.Line(1).Trim)
                    Scan(till, "100")
                    Scan(till, "200")
                    ' The total is taken from the order itself and formatted like the display, so
                    ' the test does not hard-code the sum.
                    Dim total = till.mOrder.Amount.ToString("0.00")
                    PumpUntil(Function() display.Line(2).EndsWith(total))
                    ' A net price of 40 with 25 % VAT gives 50.00. "Brød" padded to 12 plus
                    ' "50.00" padded to 8 fills the 20 columns.
                    Assert.Equal("Brød".PadRight(12) & (50D).ToString("0.00").PadLeft(8), display.Line(1))
                    Assert.Equal("Totalt" & total.PadLeft(14), display.Line(2))
                Finally
                    ' Closes the display port whether or not the asserts pass.
                    PCKBO.Display.close()
                End Try
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub An_order_opened_from_ArticleNotInvoicedForm_goes_to_the_open_till()
        ' An empty callback keeps the default setup.
        FillTillDatabase(Sub(s)
                         End Sub)
        Dim o = NewParkedOrder()
        Using till = OpenTill()
            ' The form lists uninvoiced orders that hold the article, and the parked order is the
            ' only one.
            Using f As New GaldeRel.ArticleNotInvoicedForm With {.ArticleID = o.OrderLines(0).Article.ID}
                f.Show()
                Pump()
                Dim grid = Find(Of DataGridView)(f, "DataGridViewRemap1")
                Assert.Equal(1, grid.Rows.Count)
                ' The protected OnCellDoubleClick is invoked on row 0, column 0, as a double-click
                ' on the order.
                GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(0, 0)})
                PumpUntil(Function() till.mOrder.ID = o.ID)
                Assert.Equal(o.ID, till.mOrder.ID)
                ' The open till takes the order; no second order form is opened.
                Assert.Single(OpenForms().OfType(Of GaldeRel.orderform))
            End Using
        End Using
    End Sub

    ''' <summary>En lagret ordre på varen 100 (OrderType 2, ikke fakturert).</summary>
    Private Shared Function NewParkedOrder() As Order
        Dim o As New Order
        o.AddOrderLine("100", 1)
        o.SetOrderType(OrderType.OrderTemplate)
        ' Saving gives the order its ID, which the till assertions compare against.
        o.Save()
        Return o
    End Function

    <Fact>
    Public Sub The_withdrawal_slip_has_its_heading_and_whole_header()
        ' The fresh database holds only what this test saves.
        NewDatabase()
        Dim emp As New Employee With {.Name = "Kari Kasse"}
        emp.Save()
        ' The company fields saved here are what the slip header must print.
        Call New Setup With {.CashPrinter = "Fil", .Name = "Galde Handel AS", .MailingAddress = "Storgata 1", .MailingZip = "0155", .MailingCity = "Oslo", .Telephone = "22 33 44 55", .CompanyNo = "987654321"}.Save()
        ' PrintJob runs the action and returns the captured print job. PageText gives its text for
        ' the Contains checks.
        Dim job = PrintJob(Sub()
                               Using f As New GaldeRel.OrderCashWithdrawal
                                   f.CashWithdrawal.Employee.ID = emp.ID
                                   f.CashWithdrawal.Amount = 300
                                   f.CashWithdrawal.Description = "Veksel til banken"
                                   f.Show()
                                   Pump()
                                   ' Button2 confirms the withdrawal. A DialogResult of OK shows
                                   ' the form accepted it.
                                   Find(Of Button)(f, "Button2").PerformClick()
                                   Assert.Equal(DialogResult.OK, f.DialogResult)
                               End Using
                           End Sub, "%!PS")
        Dim text = PageText(job)
        Assert.Contains("Galde Handel AS", text)
        Assert.Contains("Org.nr: 987654321", text)
        Assert.Contains("Uttak i kasse", text)
    End Sub
End Class
