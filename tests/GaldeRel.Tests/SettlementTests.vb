Imports PELLANOR
Imports PCKBO

''' <summary>
''' Dagsoppgjør, opptelling, innskudd og OCR-innlesing gjennom skjemaene, i en ny database hver.
''' </summary>
Public Class SettlementTests

    ''' <summary>Ny database med maskinens dagsoppgjørsgruppe (kasse med skuff, beholdning 1000), mva 25 % og varen 100.</summary>
    Private Shared Sub NewDatabase()
        TestDatabase.NewDatabase()
        DaysTakingGroup.MatchMachineToDtg()
        DaysTakingGroup.MachineDtg.MachineType = MachineType.Cash_register_with_integrated_cashdrawer
        DaysTakingGroup.MachineDtg.CashBalance = 1000
        DaysTakingGroup.MachineDtg.Save()
        ' Only the percentage is set. It turns net 100 into 125 per item, so two items come to
        ' 250.
        Dim v As New Vat With {.Name = "Mva 25", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare 100", .NetPrice = 100}
        a.PostingGroup.ID = pg.ID
        a.Save()
    End Sub

    <Fact>
    Public Sub DaysTakingsForm_shows_the_days_totals_and_takes_the_counted_cash()
        NewDatabase()
        Dim o As New Order
        o.SetOrderType(OrderType.Invoice)
        o.DaysTakingGroup.ID = DaysTakingGroup.MachineDtg.ID
        o.AddOrderLine("100", 2)
        ' Exactly 250 is paid in cash, so the order is fully paid.
        o.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.Cash, 250D, o))
        o.Save()
        Using f As New GaldeRel.DaysTakingsForm
            f.Show()
            Pump()
            ' The form picks up the one order saved above for the machine's group.
            Assert.Equal(1, f.DaysTaking.Orders.Count)
            Assert.Contains("Kontant: " & 250D.ToString("n2"), Find(Of Label)(f, "Label2").Text)
            ' The opening balance of 1000 plus 250 in cash gives 1250.
            Assert.Equal(1250D, f.DaysTaking.CalculatedNewBalance)
            ' 2 x 500 + 5 x 50 = 1250 talt opp.
            WhenShown(Of GaldeRel.CashCountingForm)(Sub(c)
                                                        ' Rows are identified by the denomination held in
                                                        ' their Tag, not by their position.
                                                        For Each r As DataGridViewRow In Find(Of DataGridView)(c, "DataGridView1").Rows
                                                            Dim d = CDec(r.Tag)
                                                            If d = 500 OrElse d = 50 Then
                                                                ' The current cell is set, then BeginEdit and
                                                                ' EndEdit are called, so the typed count is
                                                                ' committed through the grid's own editing, as it
                                                                ' would be when a user types.
                                                                Find(Of DataGridView)(c, "DataGridView1").CurrentCell = r.Cells(1)
                                                                Find(Of DataGridView)(c, "DataGridView1").BeginEdit(True)
                                                                Find(Of DataGridView)(c, "DataGridView1").EditingControl.Text = If(d = 500, "2", "5")
                                                                Find(Of DataGridView)(c, "DataGridView1").EndEdit()
                                                            End If
                                                        Next
                                                        Find(Of Button)(c, "Button1").PerformClick()
                                                    End Sub)
            ' The counting handler was registered above, before Button2 opens the counting window.
            Find(Of Button)(f, "Button2").PerformClick()
            Assert.Equal(1250D, f.DaysTaking.CountedCash)
            ' The counted 1250 equals the calculated 1250, so the difference is 0.
            Assert.Equal(0D, f.DaysTaking.Difference)
        End Using
    End Sub

    <Fact>
    Public Sub CashDepositForm_registers_a_deposit_that_lowers_the_balance_and_is_listed()
        NewDatabase()
        Dim emp As New Employee With {.Name = "Kari", .Active = True}
        emp.Save()
        Using f As New GaldeRel.CashDepositForm
            f.Show()
            Pump()
            Find(Of TextBox)(f, "TextBox1").Text = "400"
            Find(Of TextBox)(f, "TextBox2").Text = "Pose 17"
            Find(Of CheckBox)(f, "CheckBox1").Checked = False
            Find(Of Button)(f, "Button1").PerformClick()
            ' Label6 reports the registration back on the same form.
            Assert.Contains("registrert", Find(Of Label)(f, "Label6").Text)
        End Using
        Dim list As New SmartList(Of CashDeposit)(True)
        Assert.Single(list)
        ' The deposit must be stored once, with the typed amount and reference.
        Assert.Equal(400D, list(0).Amount)
        Assert.Equal("Pose 17", list(0).Reference)
        ' 1000 − 400 = 600: the deposit lowers the group's stored balance.
        Assert.Equal(600D, New DaysTakingGroup(DaysTakingGroup.MachineDtg.ID).CashBalance)
        Using l As New GaldeRel.CashDepositListForm
            l.Show()
            Pump()
            ' The list form shows the one deposit.
            Assert.Equal(1, Find(Of DataGridView)(l, "DataGridView1").Rows.Count)
        End Using
    End Sub

    ''' <summary>En ordre på to av vare 100 til Kunde AS, fakturert (uten skriver).</summary>
    Private Shared Function InvoicedOrder() As Order
        Dim c As New Customer With {.Name = "Kunde AS"}
        c.Save()
        Dim o As New Order
        o.SetOrderType(OrderType.OrderTemplate)
        o.Customer.ID = c.ID
        o.AddOrderLine("100", 2)
        o.Save()
        ' The printer name does not need to exist for invoicing to run here.
        Dim p As New PrintInvoice With {.Printer = "ingen-skriver"}
        p.MakeInvoices({o}, True)
        Return o
    End Function

    <Fact>
    Public Sub ReadOcrForm_reads_a_bank_file_and_settles_the_invoice()
        NewDatabase()
        Dim o = InvoicedOrder()
        ' The order is reloaded by ID to read the invoice number stored by invoicing.
        Dim no = New Order(o.ID).InvoiceNo
        ' Transaksjonspost 30 (beløp i øre fra kolonne 32, dato ddMMyy fra 15, KID fra 49) og 31.
        Dim rec30 = "NY09" & "10" & "30" & "0000001" & Now.ToString("ddMMyy") & New String("0"c, 11) & "00000000000025000" & OcrPayment.MakeKid(no).PadLeft(25) & New String("0"c, 6)
        ' Record 31 is also 80 characters: 8 + 39 + 11 + 22.
        Dim rec31 = "NY09" & "10" & "31" & New String("0"c, 39) & "12345678903" & New String("0"c, 22)
        Dim file = IO.Path.GetTempFileName
        IO.File.WriteAllLines(file, {"NY000010" & New String("0"c, 72), rec30, rec31})
        Using f As New GaldeRel.ReadOcrForm
            f.Show()
            Pump()
            ' The file path is typed in, as a user would type it, before Button2 reads the file.
            Find(Of TextBox)(f, "TextBox1").Text = file
            Find(Of Button)(f, "Button2").PerformClick()
            ' One payment read from the file gives one row.
            Assert.Equal(1, Find(Of DataGridView)(f, "DataGridView1").Rows.Count)
        End Using
        Dim inv As New Invoice
        Assert.True(inv.Fetch("InvoiceNo=" & no))
        ' The 250 paid covers the invoice's 250, so the state is Paid rather than partly paid.
        Assert.Equal(InvoiceState.Paid, inv.State)
        Assert.Equal(250D, inv.PaidAmount)
    End Sub

    ''' <summary>Et kontantsalg på 2 x vare 100 (250 med mva) i maskinens gruppe.</summary>
    Private Shared Sub SellForCash()
        Dim o As New Order
        o.SetOrderType(OrderType.Invoice)
        o.DaysTakingGroup.ID = DaysTakingGroup.MachineDtg.ID
        o.AddOrderLine("100", 2)
        o.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.Cash, 250D, o))
        o.Save()
    End Sub

    <Fact>
    Public Sub DaysTakingsForm_refuses_a_second_close_with_its_message()
        NewDatabase()
        SellForCash()
        Dim shown As New List(Of String)
        Using f As New GaldeRel.DaysTakingsForm
            f.Show()
            Pump()
            ' Yes answers the question of the first close, and OK answers the refusal on the
            ' second try. The recorded titles are checked at the end.
            AnswerMessageBoxes(shown, DialogResult.Yes, DialogResult.OK)
            ' Only the first close reaches the comment window.
            WhenShown(Of GaldeRel.DaysTakingCommentForm)(Sub(c)
                                                             Find(Of TextBox)(c, "TextBox1").Text = "Greit"
                                                             Find(Of Button)(c, "Button1").PerformClick()
                                                         End Sub)
            Find(Of Button)(f, "Button3").PerformClick()
            Assert.Equal(1, f.DaysTaking.CashSpecificationNo)
            ' The second click must not close the day again. Pump lets the refusal message be
            ' handled before the form is disposed.
            Find(Of Button)(f, "Button3").PerformClick()
            Pump()
        End Using
        Assert.Equal({"Avslutte dagsoppgjør", "Kan ikke avslutte"}, shown)
        ' Only one closed days taking exists, and the next specification number stays 2.
        Assert.Single(New SmartList(Of DaysTaking)("CashSpecificationNo>0"))
        Assert.Equal(2, New Setup().NextCashSpecificationNo)
    End Sub

    <Fact>
    Public Sub DaystakingsApprovalForm_releases_a_closed_days_taking_to_the_cash_journal_when_Setup_asks_for_approval()
        NewDatabase()
        Dim s As New Setup With {.ApproveDaystakings = True}
        s.Save()
        SellForCash()
        ' The counted cash of 1250 is 1000 + 250, so the close has no difference.
        Dim d As New DaysTaking(DaysTakingGroup.MachineDtg) With {.CountedCash = 1250}
        Assert.True(d.Close(New Setup))
        ' With approval on, the close stores AwaitingApproval in AccountingJournalNo instead of a
        ' journal number.
        Assert.Equal(DaysTaking.AwaitingApproval, New DaysTaking(d.ID).AccountingJournalNo)
        Dim shown As New List(Of String)
        Using f As New GaldeRel.DaystakingsApprovalForm
            f.Show()
            Pump()
            Dim grid = Find(Of DataGridView)(f, "DataGridViewRemap1")
            Assert.Equal(1, grid.Rows.Count)
            AnswerMessageBoxes(shown, DialogResult.Yes)
            ' Button1 approves the row after the Yes answer. The row then leaves the grid, and
            ' AccountingJournalNo goes back to 0.
            Find(Of Button)(f, "Button1").PerformClick()
            Pump()
            Assert.Equal(0, grid.Rows.Count)
        End Using
        Assert.Equal({"Klargjøre?"}, shown)
        Assert.Equal(0, New DaysTaking(d.ID).AccountingJournalNo)
    End Sub

    <Fact>
    Public Sub ImportOpenInvoicesForm_closes_the_invoices_of_a_pasted_open_items_list()
        NewDatabase()
        Dim o = InvoicedOrder()
        Dim no = New Order(o.ID).InvoiceNo
        ' Åpen postliste fra regnskapet, limt inn i listen: fakturanummer og restbeløp med tabulator
        ' mellom, én post per linje. Faktura 999 finnes ikke.
        Dim file = IO.Path.GetTempFileName
        ' Two lines, each with a number, a tab and an amount: the invoice with 100 still open, and
        ' the unknown invoice 999 with 50.
        IO.File.WriteAllText(file, no & vbTab & "100" & vbCrLf & "999" & vbTab & "50" & vbCrLf)
        Dim shown As New List(Of String)
        Using f As New GaldeRel.ImportOpenInvoicesForm
            ' Registered before Show, so a message raised while loading or on OK is answered.
            AnswerMessageBoxes(shown, DialogResult.OK)
            f.Show()
            Pump()
            Dim grid = Find(Of DataGridView)(f, "DataGridViewRemap1")
            ' The clipboard is filled, and paste is reached through the protected OnKeyDown,
            ' invoked by reflection with Ctrl+V.
            Clipboard.SetText(IO.File.ReadAllText(file))
            ' The paste starts at the current cell, which is the first cell of the first row.
            grid.CurrentCell = grid.Rows(0).Cells(0)
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New KeyEventArgs(Keys.Control Or Keys.V)})
            ' Two pasted rows plus the grid's new row make 3.
            Assert.Equal(3, grid.Rows.Count)
            Assert.Equal(no, CInt(grid.Rows(0).Cells(0).Value))
            Assert.Equal(100D, CDec(grid.Rows(0).Cells(1).Value))
            ' The unknown invoice number is flagged in the third column.
            Assert.Equal("Fant ikke fakturanummer.", CStr(grid.Rows(1).Cells(2).Value))
            Find(Of Button)(f, "OK").PerformClick()
        End Using
        Assert.Equal({"Første gangs generering"}, shown)
        Dim inv As New Invoice
        Assert.True(inv.Fetch("InvoiceNo=" & no))
        Assert.Equal(InvoiceState.PartlyPaid, inv.State)
        ' 250 invoiced minus 100 still open means 150 has been paid, so the state is PartlyPaid.
        Assert.Equal(150D, inv.PaidAmount)
        ' There is still a single invoice, because the 999 line created none.
        Assert.Single(New SmartList(Of Invoice)(True))
    End Sub
End Class
