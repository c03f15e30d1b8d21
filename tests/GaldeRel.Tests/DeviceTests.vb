Imports PCKBO

''' <summary>
''' Enhetene ved kassen, åpnet direkte: betalingsautomaten (CashMachineForm og PCKBO.CashMachine mot
''' stubs/SafePay), beløpsbildene for bankterminalen (ItuPaymentAmountForm, ItuPaymentExtraForm) og
''' kortbetaling i kassens betalingsbilde gjennom ITUForm med BAXI (stubs/BaxiCtrl) og Verifone over
''' PayPoint (stubs/PayPointApi).
''' </summary>
Public Class DeviceTests

    ''' <summary>
    ''' Finds the first control with the given name anywhere below the form and clicks it. A missing
    ''' name fails with an index error; a control that is not a button fails with a cast error.
    ''' </summary>
    Private Shared Sub Click(ByVal f As Form, ByVal name As String)
        CType(f.Controls.Find(name, True)(0), Button).PerformClick()
    End Sub

    Private Shared Function OpenCashMachineForm(ByVal machine As Global.SafePay.SafePayDevice) As GaldeRel.CashMachineForm
        Dim cm As New CashMachine
        ' Init connects to the machine at the device's address. On failure, the assert shows
        ' cm.Message.
        Assert.True(cm.Init(CashMachine.CashMachineTypeEnum.SafePay, machine.Address), cm.Message)
        ' The machine object is set before Show so the form has it when it loads.
        Dim f As New GaldeRel.CashMachineForm With {.CachMachine = cm}
        f.Show()
        TestDatabase.Pump()
        Return f
    End Function

    <Fact>
    Public Sub CashMachineForm_changes_the_inserted_cash_and_takes_a_refill()
        Using machine As New Global.SafePay.SafePayDevice
            Dim f = OpenCashMachineForm(machine)
            Try
                machine.Insert(500)
                ' Label2 shows the inserted amount in the n format, so waiting on it shows the
                ' form has seen the 500.
                PumpUntil(Function() f.Controls.Find("Label2", True)(0).Text = (500D).ToString("n"))
                Click(f, "Button3")          ' Veksle
                ' The change pays out the full 500 but not as the single 500 that was inserted, so
                ' it is split into smaller amounts.
                Assert.Equal(500, machine.PaidOut.Sum())
                Assert.DoesNotContain(500, machine.PaidOut)
                PumpUntil(Function() f.Controls.Find("Label2", True)(0).Text = (0D).ToString("n"))
                Assert.Equal((0D).ToString("n"), f.Controls.Find("Label2", True)(0).Text)

                Dim before = machine.Total
                ' Two amounts, 1000 and 100, are inserted. The refill must raise the machine total
                ' by their sum, 1100.
                machine.Insert(1000, 100)
                Dim heading As String = Nothing
                ' The heading watcher is set before the click because the message box appears
                ' during it.
                WhenShown(Of Touch.MessageBox)(Sub(m)
                                                   heading = m.Text
                                                   m.Close()
                                               End Sub)
                Click(f, "Button1")          ' Påfylling
                Assert.Equal("Påfylling OK", heading)
                Assert.Equal(before + 1100, machine.Total)
            Finally
                ' The connection is closed in Finally, so a failed assert still ends it before the
                ' device is disposed.
                f.CachMachine.Close()
                f.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Cash_the_machine_cannot_change_is_given_back_to_the_customer()
        Using machine As New Global.SafePay.SafePayDevice
            ' Every stock count is set to zero so the machine has nothing to give change with.
            For Each d In machine.Stock.Keys.ToList
                machine.Stock(d) = 0
            Next
            Dim f = OpenCashMachineForm(machine)
            Try
                machine.Insert(500)
                PumpUntil(Function() f.CachMachine.InsertedCash = 500)
                ' The message box that follows the failed change is closed.
                WhenShown(Of Touch.MessageBox)(Sub(m) m.Close())
                Click(f, "Button3")          ' Veksle
                ' The same 500 comes back unchanged, and the total stays 0 because nothing is
                ' kept.
                Assert.Equal({500}, machine.PaidOut.ToArray)
                Assert.Equal(0, machine.Total)
            Finally
                f.CachMachine.Close()
                f.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ItuPaymentAmountForm_adds_the_cash_withdrawal_to_the_purchase()
        ' A purchase of 100. With 50 entered as cash withdrawal, the form returns 100 + 50 = 150.
        Using f As New GaldeRel.ItuPaymentAmountForm(100, False, False)
            f.Show()
            TestDatabase.Pump()
            Assert.Equal("Kontantuttak", f.Controls.Find("GroupBox2", True)(0).Text)
            f.Controls.Find("TextBox2", True)(0).Text = "50"
            Click(f, "Button1")
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal(150D, f.ReturnValue)
        End Using
    End Sub

    <Fact>
    Public Sub ItuPaymentExtraForm_returns_the_tip_and_refuses_a_negative_one()
        Using f As New GaldeRel.ItuPaymentExtraForm(0)
            f.Show()
            TestDatabase.Pump()
            f.Controls.Find("TextBox1", True)(0).Text = "-5"
            ' A negative tip brings up a message box, closed here, and leaves DialogResult not OK.
            ' The value 20 is then accepted as entered.
            WhenShown(Of Touch.MessageBox)(Sub(m) m.Close())
            Click(f, "Button1")
            Assert.NotEqual(DialogResult.OK, f.DialogResult)
            f.Controls.Find("TextBox1", True)(0).Text = "20"
            Click(f, "Button1")
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal(20D, f.ReturnValue)
        End Using
    End Sub

    Private Shared Function NewOrder() As Order
        ' Each call starts from a new database, so no earlier data carries over.
        TestDatabase.NewDatabase()
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare", .NetPrice = 100}
        a.PostingGroup.ID = pg.ID
        a.Save()
        Dim o As New Order
        ' The card tests rely on this total: 2 × 100 net with 25 % VAT is 250.
        o.AddOrderLine("100", 2)
        Return o
    End Function

    ''' <summary>Kortbetaling av hele ordren i kassens betalingsbilde gjennom terminalen med driveren.</summary>
    Private Shared Sub PayByCard(ByVal o As Order, ByVal driver As ITUForm.ItuDriverEnun)
        Dim s As New Setup
        s.ITUInUse = True
        s.ItuDriver = driver
        s.ITUComPort = "COM1"
        s.ITUBaudRate = 9600
        s.Save()
        ' A new ITUForm is installed as the shared one after the ITU settings are saved. It stays
        ' there for later use by the caller.
        GaldeRel.Navigation.SharedItuForm = New ITUForm
        Using f As New GaldeRel.CashOrderPaymentForm(o, New Setup, Nothing)
            f.Show()
            TestDatabase.Pump()
            ' Button3 then Button10, in that order, pay the full amount by card. OK means the
            ' payment form accepted the payment.
            Click(f, "Button3")
            Click(f, "Button10")
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub A_card_purchase_through_the_BAXI_terminal_is_approved()
        ' Stand-in-kontrollens assembly lastes, så CreateObject finner den.
        Assert.NotNull(GetType(BaxiCtrlStandIn.SimulatedBaxiCtrl))
        Dim o = NewOrder()
        PayByCard(o, ITUForm.ItuDriverEnun.BAXI)
        ' There is exactly one payment, for the full 250, carrying the terminal's reference.
        Dim card = o.CashPayments.Single
        Assert.Equal(250D, card.Amount)
        Assert.Equal("000001", card.IntRef)
        Assert.Contains("PURCHASE", o.RecieptText)
    End Sub

    <Fact>
    Public Sub A_card_purchase_through_the_Verifone_terminal_over_PayPoint_is_approved()
        ' Referring to the type loads its assembly, as in the BAXI test.
        Assert.NotNull(GetType(PayPointApiStandIn.SimulatedPaypoint))
        Dim o = NewOrder()
        PayByCard(o, ITUForm.ItuDriverEnun.Verifone)
        Assert.Equal(250D, o.CashPayments.Single.Amount)
        Assert.Contains("GODKJENT", o.RecieptText)
    End Sub

    <Fact>
    Public Sub A_card_payment_removed_is_reversed_once_at_the_BAXI_terminal()
        Assert.NotNull(GetType(BaxiCtrlStandIn.SimulatedBaxiCtrl))
        Dim o = NewOrder()
        PayByCard(o, ITUForm.ItuDriverEnun.BAXI)
        ' The shared form from the purchase is reused, so the cancellation acts on that payment.
        Dim itu = GaldeRel.Navigation.SharedItuForm
        itu.Amount = o.CashPayments.Single.Amount
        itu.Operation = ItuFormOperationEnum.CancelOperation
        itu.ShowDialog()
        Assert.Equal(ItuFormResultEnum.Successful, itu.Result)
        Assert.Contains("ANNULLERING", itu.PrintText)
        ' A second cancellation of the same payment is refused.
        itu.ShowDialog()
        Assert.Equal(ItuFormResultEnum.NotApproved, itu.Result)
    End Sub
End Class
