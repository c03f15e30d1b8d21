Imports System.ComponentModel
Imports System.Data.SqlClient
Imports PELLANOR

Public Class OrderTests

    ''' <summary>
    ''' The rate's name carries its percentage, so each call saves a separate rate.
    ''' </summary>
    Private Shared Function NewVat(ByVal Percentage As Decimal) As Vat
        Dim v As New Vat With {.Name = "Mva " & Percentage, .Percentage = Percentage}
        v.Save()
        Return v
    End Function

    ''' <summary>
    ''' En vare med nettopris i en bokføringsgruppe med sats Vat1 (og Vat2 når den er gitt).
    ''' </summary>
    Private Shared Function NewArticle(ByVal ArticleNo As String, ByVal NetPrice As Decimal, ByVal Vat1 As Vat, Optional ByVal Vat2 As Vat = Nothing) As Article
        ' Each article gets its own posting group, so the rates set for one article never reach
        ' another.
        Dim pg As New PostingGroup
        pg.Vat1.ID = Vat1.ID
        If Vat2 IsNot Nothing Then pg.Vat2.ID = Vat2.ID
        pg.Save()
        Dim a As New Article With {.ArticleNo = ArticleNo, .Name = "Vare " & ArticleNo, .NetPrice = NetPrice}
        a.PostingGroup.ID = pg.ID
        a.Save()
        Return a
    End Function

    ''' <summary>
    ''' Builds and saves an order of the given type with one line. Orders saved later get higher
    ''' IDs, which the filter test relies on.
    ''' </summary>
    Private Shared Function SavedOrder(ByVal Type As OrderType, ByVal ArticleNo As String, ByVal Count As Decimal) As Order
        Dim o As New Order
        o.SetOrderType(Type)
        o.AddOrderLine(ArticleNo, Count)
        o.Save()
        Return o
    End Function

    ''' <summary>
    ''' The line sits on an unsaved order, so reading its stock figures counts every saved order and
    ''' none as its own.
    ''' </summary>
    Private Shared Function NewLine(ByVal ArticleNo As String) As OrderLine
        Return New OrderLine(New Order) With {.ArticleNo = ArticleNo}
    End Function

#Region "Beløp, mva og rabatt"
    <Fact>
    Public Sub The_totals_VAT_and_discounts_come_from_the_lines()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim high = NewVat(25)
        NewArticle("100", 100, high)
        NewArticle("200", 200, high)

        Dim o As New Order
        o.AddOrderLine("100", 2)
        o.AddOrderLine("200")
        ' Discount is a percentage: 200 less 10 % is 180.
        o.OrderLines(1).Discount = 10
        ' 2 × 100 + 200 - 10 % = 380 uten mva, mva 25 % av hver linje.
        Assert.Equal(380D, o.NetAmount)
        ' 25 % of 380 is 95, and 380 + 95 = 475. The discounted line is 180 × 1.25 = 225 with VAT.
        Assert.Equal(95D, o.VatAmount)
        Assert.Equal(475D, o.Amount)
        Assert.Equal(225D, o.OrderLines(1).GrossAmount)

        ' Med bruttopriser vises pris og beløp med mva; en ny pris med mva gir nettoprisen.
        o.SetUseGrossPrice(True)
        ' With gross prices the shown price is 100 × 1.25 = 125, and the amount is 2 × 125 = 250.
        Assert.Equal(125D, o.OrderLines(0).Price)
        Assert.Equal(250D, o.OrderLines(0).Amount)
        o.OrderLines(0).Price = 150
        ' 150 with VAT divided by 1.25 gives the net price 120.
        Assert.Equal(120D, o.OrderLines(0).NetPrice)
        ' Et beløp på linjen endrer prisen, ikke rabatten.
        o.OrderLines(1).Amount = 180
        ' 180 with VAT after a 10 % discount means 200 before the discount, which is 160 net. The
        ' total becomes 2 × 150 + 180 = 480.
        Assert.Equal(10D, o.OrderLines(1).Discount)
        Assert.Equal(160D, o.OrderLines(1).NetPrice)
        Assert.Equal(480D, o.Amount)
    End Sub

    <Fact>
    Public Sub Alternative_tax_takes_the_posting_groups_second_rate_where_it_has_one()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim high = NewVat(25)
        NewArticle("100", 100, high)
        ' Only article 300 has a second rate in its posting group.
        NewArticle("300", 100, high, NewVat(15))

        Dim o As New Order
        o.AddOrderLine("100")
        o.AddOrderLine("300")
        ' Both lines are 100 at 25 %, so the total is 125 + 125 = 250.
        Assert.Equal(250D, o.Amount)
        o.AlternativeTax = True
        Assert.Equal(15D, o.OrderLines(1).VatPercentage)
        Assert.Equal(25D, o.OrderLines(0).VatPercentage)
        ' With the alternative tax, 300 costs 100 × 1.15 = 115. Article 100 keeps 25 % because its
        ' group has no second rate, so the total is 125 + 115 = 240.
        Assert.Equal(240D, o.Amount)
    End Sub

    <Fact>
    Public Sub Equal_lines_are_merged_unless_merging_is_off()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        NewArticle("100", 100, NewVat(25))

        Dim o As New Order
        o.AddOrderLine("100", 2)
        o.AddOrderLine("100", 3)
        ' Adding the same article again raises the count of the first line, 2 + 3 = 5.
        Assert.Single(o.OrderLines)
        Assert.Equal(5D, o.OrderLines(0).Count)
        o.SetDoNotMergeLines(True)
        o.AddOrderLine("100", 1)
        ' With merging off, the same article gets a new line.
        Assert.Equal(2, o.OrderLines.Count)
    End Sub
#End Region

#Region "Vareoppslag"
    <Fact>
    Public Sub Several_matches_ask_the_order_to_choose_and_no_choice_adds_no_line()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim vat = NewVat(25)
        NewArticle("HAM-1", 100, vat)
        Dim second = NewArticle("HAM-2", 120, vat)

        Dim o As New Order
        Dim offered As Integer
        ' The handler notes how many articles were offered. It picks the second, HAM-2, only while
        ' the order has no lines, so the second lookup ends with no choice.
        AddHandler o.ChooseArticle, Sub(s, e)
                                        offered = e.Articles.Count
                                        If TypeOf s Is OrderLine AndAlso o.OrderLines.Count = 0 Then e.Article = e.Articles(1)
                                    End Sub
        o.AddOrderLine("ham")
        Assert.Equal(2, offered)
        ' The chosen article sets the line's article and its net price of 120.
        Assert.Equal(second.ID, o.OrderLines(0).Article.ID)
        Assert.Equal(120D, o.OrderLines(0).NetPrice)
        ' Uten valg (avbrutt) blir det ingen ny linje.
        o.AddOrderLine("ham")
        Assert.Single(o.OrderLines)
        ' Et ukjent nummer uten noen som oppretter varen, gir en feil.
        Assert.Throws(Of WarningException)(Sub() o.AddOrderLine("finnes-ikke"))
    End Sub
#End Region

#Region "Lagring og nummer"
    <Fact>
    Public Sub Saving_numbers_the_order_and_stores_its_lines_and_payments()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim vat = NewVat(25)
        NewArticle("100", 100, vat)

        ' This order is saved first, so the new order's ID can be compared with it.
        Dim first = SavedOrder(OrderType.CashSale, "100", 1)
        Dim o As New Order
        o.SetOrderType(OrderType.Invoice)
        o.AddOrderLine("100", 2)
        o.CashPayments.Add(New CashPayment(CashPayment.CashPaymentTypeEnum.Cash, 250D, o))
        ' An unsaved order has ID 0. Save numbers it above the cash sale saved before it and sets
        ' the order date to today.
        Assert.Equal(0, o.ID)
        o.Save()
        Assert.True(o.ID > first.ID)
        Assert.Equal(Now.Date, o.OrderDate.Date)

        ' Endres satsen etterpå, beholder den lagrede ordren sin mva.
        vat.Percentage = 15
        vat.Save()
        ' Reading by ID loads the type, the amount, the payments and the lines, whose Order points
        ' back to this order.
        Dim read As New Order(o.ID)
        Assert.Equal(OrderType.Invoice, read.OrderType)
        ' 2 × 100 at the stored 25 % is still 250, even though the rate is now 15 %.
        Assert.Equal(250D, read.Amount)
        Assert.Equal(250D, read.CashPayments(0).Amount)
        Assert.Equal(o.ID, read.OrderLines(0).Order.ID)
        ' En ny ordre med samme linjer får nytt nummer og ingen betalinger.
        read.Copy()
        read.Save()
        Assert.True(read.ID > o.ID)
        Assert.Empty(New Order(read.ID).CashPayments)
        Assert.Single(New Order(read.ID).OrderLines)
    End Sub

    <Fact>
    Public Sub A_credit_order_needs_a_customer()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim o As New Order
        o.SetOrderType(OrderType.OrderTemplate)
        ' An order of type OrderTemplate fails validation without a customer, while a parked order
        ' passes.
        Assert.False(o.IsValid)
        Assert.Equal("Ordren må ha en kunde", o.Error)
        o.SetOrderType(OrderType.Parked)
        Assert.True(o.IsValid)
    End Sub
#End Region

#Region "Lager"
    <Fact>
    Public Sub Saved_sales_move_stock_and_open_orders_reserve_it()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim a = NewArticle("100", 100, NewVat(25))
        ' The stock comes from a purchase order row with count 10, written straight to the table.
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            Using cmd As New SqlCommand("insert into PurchaseOrderLines (ArticleID, LineType, [Count]) values (@ArticleID, 2, 10)", dbc)
                cmd.Parameters.AddWithValue("ArticleID", a.ID)
                dbc.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' The fresh line belongs to no saved order, so all 10 are available.
        Assert.Equal(10D, NewLine("100").AvailiableStock)

        ' Et kontantsalg trekker lageret når det lagres, en parkert ordre reserverer.
        SavedOrder(OrderType.Normal, "100", 3) ' kontantsalg
        Dim parked = SavedOrder(OrderType.Parked, "100", 2)
        ' Saving the cash sale of 3 lowers the stock to 10 − 3 = 7. The parked 2 only reserve,
        ' which leaves 7 − 2 = 5 available.
        Assert.Equal(7D, New Article(a.ID).Stock)
        Assert.Equal(5D, NewLine("100").AvailiableStock)
        ' Linjen regner ikke med seg selv.
        Assert.Equal(7D, parked.OrderLines(0).AvailiableStock)

        ' En kredittordre reserverer til den er fakturert; da trekker den lageret.
        Dim credit As New Order
        credit.AddOrderLine("100", 4)
        credit.SetOrderType(OrderType.OrderTemplate) ' kredittordre
        credit.Save()
        ' Saved without an invoice number, the credit order of 4 only reserves: stock stays 7, and
        ' 5 − 4 = 1 is available.
        Assert.Equal(7D, New Article(a.ID).Stock)
        Assert.Equal(1D, NewLine("100").AvailiableStock)
        credit.SetInvoiceNo(1)
        credit.Save()
        ' With an invoice number the reservation becomes a withdrawal, leaving 7 − 4 = 3 in stock,
        ' while the available count stays at 1.
        Assert.Equal(3D, New Article(a.ID).Stock)
        Assert.Equal(1D, NewLine("100").AvailiableStock)
    End Sub

    <Fact>
    Public Sub A_line_with_serial_numbers_takes_them_out_of_stock()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim a = NewArticle("100", 100, NewVat(25))
        ' The article must use serial numbers before the serial number is stored against it.
        a.SerialNumbers = Article.SerialNumbersEnum.UseSerialNumbers
        a.Save()
        Dim sn As New SerialNumber With {.SerialNumber = "SN-1"}
        sn.Article.ID = a.ID
        sn.Save()

        Dim o As New Order
        Dim asked As Integer
        ' The event is raised once for the new line. The order stays invalid until the line's
        ' serial number is filled in.
        AddHandler o.SerialNumbersWanted, Sub(s) asked += 1
        o.AddOrderLine("100", 1)
        Assert.Equal(1, asked)
        Assert.False(o.IsValid)
        o.OrderLines(0).SerialNumbers(0).SerialNumber = "SN-1"
        Assert.True(o.IsValid)
        o.Save()
        Dim read As New SerialNumber(sn.ID)
        ' Saving marks the serial number as taken out by this order line.
        Assert.Equal(o.OrderLines(0).ID, read.OutID)
        Assert.Equal(SerialNumberOutType.OrderLine, read.OutType)
        ' Slettes ordren, er serienummeret på lager igjen.
        o.Delete()
        ' Deleting the order clears the taken-out ID back to 0.
        Assert.Equal(0, New SerialNumber(sn.ID).OutID)
    End Sub
#End Region

#Region "Filtre"
    <Fact>
    Public Sub Fetch_and_Fill_take_a_filter_that_may_end_in_order_by()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        NewArticle("100", 100, NewVat(25))
        Dim first = SavedOrder(OrderType.Invoice, "100", 1)
        SavedOrder(OrderType.Parked, "100", 1)
        Dim last = SavedOrder(OrderType.Invoice, "100", 1)

        Dim o As New Order
        ' Without an order by, the first match is the earliest of the two orders the filter keeps;
        ' the parked order falls outside it.
        Assert.True(o.Fetch("OrderType=1"))
        Assert.Equal(first.ID, o.ID)
        ' The order by after the filter is used as written, here to pick the latest order.
        Assert.True(o.Fetch("OrderType=1 order by invoicedate desc, OrderID desc"))
        Assert.Equal(last.ID, o.ID)
        ' SmartList takes the same kind of filter text and yields the two matching orders newest
        ' first.
        Dim list As New SmartList(Of Order)("ordertype=1 order by OrderID desc")
        Assert.Equal({last.ID, first.ID}, list.Select(Function(x) x.ID))
        ' A filter may hold a subquery. Each of the three orders has one line of article 100.
        Assert.Equal(3, New SmartList(Of OrderLine)("ArticleID in (select ArticleID from Articles where ArticleNo='100')").Count)
    End Sub
#End Region

#Region "Dagsoppgjørsgrupper og faktura"
    <Fact>
    Public Sub The_machine_finds_its_group_and_login_systems_book_to_the_employees_belt()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        ' In a new database no group matches this machine, so MachineDtg is an unsaved group of
        ' type Invalid.
        DaysTakingGroup.MatchMachineToDtg()
        Assert.Equal(0, DaysTakingGroup.MachineDtg.ID)
        Assert.Equal(MachineType.Invalid, DaysTakingGroup.MachineDtg.MachineType)
        DaysTakingGroup.MachineDtg.MachineType = MachineType.Cash_register_with_integrated_cashdrawer
        ' Accepting the changes stores the group, so the next match finds it with a real ID.
        DaysTakingGroup.MachineDtg.AcceptChanges()
        DaysTakingGroup.MatchMachineToDtg()
        Dim machine = DaysTakingGroup.MachineDtg
        Assert.True(machine.ID > 0)
        Dim emp As New Employee With {.Name = "Kari"}
        emp.Save()
        ' On a cash register the employee books to the machine's group.
        Assert.Equal(machine.ID, DaysTakingGroup.GetCurrentDtg(emp).ID)

        ' Et påloggingsbasert ordresystem fører salg på selgerens pengebelte.
        machine.MachineType = MachineType.Login_time_ordersystem
        machine.Save()
        Dim belt As New DaysTakingGroup
        ' The belt is a group keyed by the employee's ID instead of the machine. It has no ID
        ' until it is saved.
        belt.SetMachineId(emp.ID)
        Assert.Equal(0, belt.ID)
        belt.Name = "Belte Kari"
        belt.Save()
        ' With the login-based order system, the employee's own belt is the current group.
        Assert.Equal(belt.ID, DaysTakingGroup.GetCurrentDtg(emp).ID)
    End Sub

    <Fact>
    Public Sub An_invoice_is_paid_when_its_payments_cover_its_orders()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        NewArticle("100", 100, NewVat(25))
        Dim c As New Customer With {.Name = "Ola"}
        c.Save()
        For i = 1 To 2
            Dim o As New Order
            o.Customer.ID = c.ID
            o.SetOrderType(OrderType.OrderTemplate)
            ' Each order is one line of 125 with VAT, and both go on invoice 7.
            o.AddOrderLine("100")
            o.SetInvoiceNo(7)
            o.Save()
        Next
        Dim inv As New Invoice With {.InvoiceNo = 7}
        inv.Save()
        ' The invoice sums the orders that carry its number: 2 × 125 = 250.
        Assert.Equal(250D, inv.OrdersAmount)

        Dim p As New InvoicePayment With {.InvoiceNo = 7, .Amount = 100}
        p.AcceptChanges()
        ' CheckState recomputes the state from the stored payments: 100 of 250 is partly paid,
        ' with 150 left.
        Invoice.CheckState(inv.ID)
        Assert.Equal(InvoiceState.PartlyPaid, New Invoice(inv.ID).State)
        Assert.Equal(150D, New Invoice(inv.ID).UnpaidAmount)
        p = New InvoicePayment With {.InvoiceNo = 7, .Amount = 150}
        p.AcceptChanges()
        Invoice.CheckState(inv.ID)
        ' 100 + 150 covers the 250, so the invoice is paid.
        Assert.Equal(InvoiceState.Paid, New Invoice(inv.ID).State)
    End Sub
#End Region
End Class
