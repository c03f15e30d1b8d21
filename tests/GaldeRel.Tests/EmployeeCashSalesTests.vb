Imports PELLANOR
Imports PCKBO

''' <summary>
''' "Mitt kontantsalg i dag" fra kassens funksjonsknapp: selgerens salg siden siste opptelling, med
''' totalen fordelt på bank og kontant, og knappen som bytter ordretype.
''' </summary>
Public Class EmployeeCashSalesTests

    Private Shared mKari As Employee

    ''' <summary>
    ''' Mva 25 %, varen 100 (100 kr), kontantkunde, selgeren Kari (fast selger på maskinen) og Ola.
    ''' Kari har solgt 2 × 100 kontant (250) og 1 × 100 på kort (125), Ola 1 × 100 kontant.
    ''' </summary>
    Private Shared Sub FillDatabase()
        NewDatabase()
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        Dim pg As New PostingGroup
        pg.Vat1.ID = v.ID
        pg.Save()
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare 100", .NetPrice = 100}
        a.PostingGroup.ID = pg.ID
        a.Save()
        Dim cash As New Customer With {.Name = "Kontant", .AutoNewNo = True}
        cash.Save()
        mKari = New Employee With {.Name = "Kari", .Active = True}
        mKari.Save()
        Dim ola As New Employee With {.Name = "Ola", .Active = True}
        ola.Save()
        Dim s As New Setup
        s.CashCustomer = cash.CustomerNo
        s.EmployeeID = mKari.ID
        s.Save()
        Sell(mKari, 2, CashPayment.CashPaymentTypeEnum.Cash, OrderType.Invoice)
        Sell(mKari, 1, 0, OrderType.Invoice)
        Sell(ola, 1, CashPayment.CashPaymentTypeEnum.Cash, OrderType.Invoice)
    End Sub

    Private Shared Sub Sell(ByVal Seller As Employee, ByVal Count As Decimal, ByVal PaymentType As Integer, ByVal Type As OrderType)
        Dim o As New Order
        o.SetOrderType(Type)
        o.Employee.ID = Seller.ID
        o.AddOrderLine("100", Count, Seller.ID)
        o.InvoiceDate = Now
        If Type = OrderType.Invoice Then o.CashPayments.Add(New CashPayment(PaymentType, 125 * Count, o))
        o.Save()
    End Sub

    ''' <summary>
    ''' Åpner skjemaet slik kassens "Mitt kontantsalg i dag" (Button42) gjør: for kassens selger, med
    ''' endring av ordreinfo etter oppsettet; action får skjemaet.
    ''' </summary>
    Private Shared Sub OpenFromTill(ByVal action As Action(Of GaldeRel.EmployeeCashSalesOfTodayForm))
        Using f As New GaldeRel.EmployeeCashSalesOfTodayForm(New Employee(mKari.ID), New Setup().CanEditOrderInfo)
            f.Show()
            Pump()
            action(f)
        End Using
    End Sub

    Private Shared Function Amounts(ByVal f As Form) As List(Of Decimal)
        Return Find(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).Select(Function(r) CDec(r.Cells("Amount").Value)).OrderBy(Function(x) x).ToList
    End Function

    <Fact>
    Public Sub The_till_lists_the_sellers_cash_sales_of_today_with_the_total()
        FillDatabase()
        Dim amount As List(Of Decimal) = Nothing
        Dim total As String = Nothing
        Dim edit = True
        OpenFromTill(Sub(f)
                         amount = Amounts(f)
                         total = Find(Of Label)(f, "Label1").Text
                         edit = Find(Of Button)(f, "Button2").Visible
                     End Sub)
        ' Olas salg er ikke med.
        Assert.Equal({125D, 250D}, amount)
        Assert.StartsWith("Totalt salg: " & 375D.ToString("n"), total)
        Assert.Contains("Bank: " & 125D.ToString("n"), total)
        Assert.Contains("Kontant: " & 250D.ToString("n"), total)
        ' Oppsettet tillater ikke endring av ordreinfo.
        Assert.False(edit)
    End Sub

    <Fact>
    Public Sub The_order_type_button_steps_from_cash_and_credit_to_parked_then_cash()
        FillDatabase()
        Sell(mKari, 3, 0, OrderType.Parked)
        Dim steps As New List(Of String)
        OpenFromTill(Sub(f)
                         Dim b = Find(Of Button)(f, "Button4")
                         For i = 1 To 3
                             steps.Add(b.Text.Replace(vbNewLine, " ") & "=" & String.Join(";", Amounts(f).Select(Function(x) CInt(x))))
                             b.PerformClick()
                             Pump()
                         Next
                     End Sub)
        Assert.Equal({"Ordretype (Kontant,Kreditt)=125;250", "Ordretype (Parkert)=375", "Ordretype (Kontant)=125;250"}, steps)
    End Sub
End Class
