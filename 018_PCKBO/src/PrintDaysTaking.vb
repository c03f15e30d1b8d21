''' <summary>
''' Utskrift av et dagsoppgjør på kvitteringsskriveren: salg, betalinger, innbetalinger, uttak,
''' beholdning, opptelling og differanse.
''' </summary>
Public Class PrintDaysTaking
    Public Property DaysTaking As DaysTaking

    ''' <summary>
    ''' Skriver oppgjøret. Med Preview vises det først; med WithOrders tas ordrene med.
    ''' </summary>
    Public Sub Print(ByVal Preview As Boolean, ByVal WithOrders As Boolean)
        ' Setup gives the shop name for the heading and the cash printer, which is used for both
        ' preview and print.
        Dim s As New Setup
        Using doc = MakeDocument(s, WithOrders)
            If Preview Then doc.Preview(s.CashPrinter) Else doc.Print(s.CashPrinter)
        End Using
    End Sub

    ''' <summary>
    ''' DaysTaking must be set. A settlement that is not yet closed has CashSpecificationNo 0 and
    ''' gets the "not closed" title instead of a number.
    ''' </summary>
    Friend Function MakeDocument(ByVal s As Setup, ByVal WithOrders As Boolean) As PrintLines
        Dim d = DaysTaking
        Dim doc As New PrintLines("Dagsoppgjør " & d.CashSpecificationNo)
        doc.Columns = {0, -1}
        doc.AddText(s.Name, True, 1.2)
        doc.AddText(If(d.CashSpecificationNo > 0, "Dagsoppgjør nr " & d.CashSpecificationNo, "Dagsoppgjør (ikke avsluttet)"), True, 1.4)
        doc.AddText(d.DaysTakingGroup.Name & "   " & d.DateTime.ToString("g") & "   " & d.Employee.Name)
        doc.AddRule()
        ' WithOrders only adds one row per order with its time and amount. The order count in the
        ' sales heading is printed either way.
        If WithOrders Then
            For Each o As Order In d.Orders
                doc.AddRow("Ordre " & o.ID & " " & o.OrderDate.ToShortTimeString, o.Amount.ToString("n2"))
            Next
            doc.AddRule()
        End If
        doc.AddBoldRow("Salg (" & d.Orders.Count & " ordre)", d.SalesAmount.ToString("n2"))
        doc.AddRow("Kontant", d.CorrectSalesCash.ToString("n2"))
        doc.AddRow("Bankkort", d.CardSales.ToString("n2"))
        doc.AddRow("Annen betaling", d.OtherPayments.ToString("n2"))
        doc.AddRow("Tips kontant", d.ExtraAmountCash.ToString("n2"))
        doc.AddRow("Tips bank", d.ExtraAmount.ToString("n2"))
        doc.AddRule()
        doc.AddRow("Inngående beholdning", d.Balance.ToString("n2"))
        doc.AddRow("Innbetalinger", d.DepositsAmount.ToString("n2"))
        ' The withdrawal amount is printed with the opposite sign to the value
        ' CashWithdrawalsAmount holds.
        doc.AddRow("Uttak", (-d.CashWithdrawalsAmount).ToString("n2"))
        doc.AddBoldRow("Beregnet beholdning", d.CalculatedNewBalance.ToString("n2"))
        doc.AddRow("Opptalt", d.CountedCash.ToString("n2"))
        doc.AddRow("Bankterminal", d.SumLineAmounts.ToString("n2"))
        doc.AddBoldRow("Differanse", d.Difference.ToString("n2"))
        If d.Comment <> String.Empty Then doc.AddText("Kommentar: " & d.Comment)
        Return doc
    End Function
End Class
