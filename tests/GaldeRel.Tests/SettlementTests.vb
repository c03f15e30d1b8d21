Imports PELLANOR
Imports PCKBO

''' <summary>
''' Dagsoppgjør, opptelling, innskudd og OCR-innlesing gjennom skjemaene, i en ny database hver.
''' </summary>
Public Class SettlementTests

    Private Shared Sub NewDatabase()
        Dim s = Environment.GetEnvironmentVariable("GALDEREL_TEST_SERVER")
        Dim cs = If(String.IsNullOrEmpty(s), "Server=127.0.0.1;User=sa;Password=Galderel1!", s) & ";Database=S" & Guid.NewGuid.ToString("N").Substring(0, 12)
        Database.CurrentDatabase = Database.CreateDataBase(Database.ServerName(cs), Database.DataBaseName(cs), Database.UserName(cs), Database.Password(cs))
        Setup.ResetShared()
        PCKBO.Convert.CheckDatabase()
        DaysTakingGroup.MatchMachineToDtg()
        DaysTakingGroup.MachineDtg.MachineType = MachineType.Cash_register_with_integrated_cashdrawer
        DaysTakingGroup.MachineDtg.CashBalance = 1000
        DaysTakingGroup.MachineDtg.Save()
        Dim v As New Vat With {.Name = "Mva 25", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare 100", .NetPrice = 100}
        a.PostingGroup.ID = pg.ID
        a.Save()
    End Sub

    Private Shared Function Ctl(Of T As Control)(ByVal f As Form, ByVal Name As String) As T
        Return CType(f.Controls.Find(Name, True)(0), T)
    End Function

    Private Shared Sub Pump()
        For i = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>Kjører action på neste synlige skjema av typen når det vises (modalt).</summary>
    Private Shared Function WhenShown(Of TForm As Form)(ByVal action As Action(Of TForm)) As Timer
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.OfType(Of TForm).FirstOrDefault(Function(x) x.Visible)
                               If f IsNot Nothing Then
                                   t.Stop()
                                   t.Dispose()
                                   action(f)
                               End If
                           End Sub
        t.Start()
        Return t
    End Function

    <Fact>
    Public Sub DaysTakingsForm_shows_the_days_totals_and_takes_the_counted_cash()
        NewDatabase()
        Dim o As New Order
        o.SetOrderType(OrderType.Invoice)
        o.DaysTakingGroup.ID = DaysTakingGroup.MachineDtg.ID
        o.AddOrderLine("100", 2)
        o.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.Cash, 250D, o))
        o.Save()
        Using f As New GaldeRel.DaysTakingsForm
            f.Show()
            Pump()
            Assert.Equal(1, f.DaysTaking.Orders.Count)
            Assert.Contains("Kontant: " & 250D.ToString("n2"), Ctl(Of Label)(f, "Label2").Text)
            Assert.Equal(1250D, f.DaysTaking.CalculatedNewBalance)
            ' 2 x 500 + 5 x 50 = 1250 talt opp.
            WhenShown(Of GaldeRel.CashCountingForm)(Sub(c)
                                                        For Each r As DataGridViewRow In Ctl(Of DataGridView)(c, "DataGridView1").Rows
                                                            Dim d = CDec(r.Tag)
                                                            If d = 500 OrElse d = 50 Then
                                                                Ctl(Of DataGridView)(c, "DataGridView1").CurrentCell = r.Cells(1)
                                                                Ctl(Of DataGridView)(c, "DataGridView1").BeginEdit(True)
                                                                Ctl(Of DataGridView)(c, "DataGridView1").EditingControl.Text = If(d = 500, "2", "5")
                                                                Ctl(Of DataGridView)(c, "DataGridView1").EndEdit()
                                                            End If
                                                        Next
                                                        Ctl(Of Button)(c, "Button1").PerformClick()
                                                    End Sub)
            Ctl(Of Button)(f, "Button2").PerformClick()
            Assert.Equal(1250D, f.DaysTaking.CountedCash)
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
            Ctl(Of TextBox)(f, "TextBox1").Text = "400"
            Ctl(Of TextBox)(f, "TextBox2").Text = "Pose 17"
            Ctl(Of CheckBox)(f, "CheckBox1").Checked = False
            Ctl(Of Button)(f, "Button1").PerformClick()
            Assert.Contains("registrert", Ctl(Of Label)(f, "Label6").Text)
        End Using
        Dim list As New SmartList(Of CashDeposit)(True)
        Assert.Single(list)
        Assert.Equal(400D, list(0).Amount)
        Assert.Equal("Pose 17", list(0).Reference)
        Assert.Equal(600D, New DaysTakingGroup(DaysTakingGroup.MachineDtg.ID).CashBalance)
        Using l As New GaldeRel.CashDepositListForm
            l.Show()
            Pump()
            Assert.Equal(1, Ctl(Of DataGridView)(l, "DataGridView1").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ReadOcrForm_reads_a_bank_file_and_settles_the_invoice()
        NewDatabase()
        Dim c As New Customer With {.Name = "Kunde AS"}
        c.Save()
        Dim o As New Order
        o.SetOrderType(OrderType.OrderTemplate)
        o.Customer.ID = c.ID
        o.AddOrderLine("100", 2)
        o.Save()
        Dim p As New PrintInvoice With {.Printer = "ingen-skriver"}
        p.MakeInvoices({o}, True)
        Dim no = New Order(o.ID).InvoiceNo
        ' Transaksjonspost 30 (beløp i øre fra kolonne 32, dato ddMMyy fra 15, KID fra 49) og 31.
        Dim rec30 = "NY09" & "10" & "30" & "0000001" & Now.ToString("ddMMyy") & New String("0"c, 11) & "00000000000025000" & OcrPayment.MakeKid(no).PadLeft(25) & New String("0"c, 6)
        Dim rec31 = "NY09" & "10" & "31" & New String("0"c, 39) & "12345678903" & New String("0"c, 22)
        Dim file = IO.Path.GetTempFileName
        IO.File.WriteAllLines(file, {"NY000010" & New String("0"c, 72), rec30, rec31})
        Using f As New GaldeRel.ReadOcrForm
            f.Show()
            Pump()
            Ctl(Of TextBox)(f, "TextBox1").Text = file
            Ctl(Of Button)(f, "Button2").PerformClick()
            Assert.Equal(1, Ctl(Of DataGridView)(f, "DataGridView1").Rows.Count)
        End Using
        Dim inv As New Invoice
        Assert.True(inv.Fetch("InvoiceNo=" & no))
        Assert.Equal(InvoiceState.Paid, inv.State)
        Assert.Equal(250D, inv.PaidAmount)
    End Sub
End Class
