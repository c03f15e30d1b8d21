Imports PCKBO

Partial Public Class EmployeeCashSalesTests

    <Fact>
    Public Sub The_order_types_show_their_own_names()
        FillDatabase()
        ' A parked order and an order template are added to Kari's sales. They carry no cash
        ' payment, because Sell adds one only for invoices.
        Sell(mKari, 1, 0, OrderType.Parked)
        Sell(mKari, 1, 0, OrderType.OrderTemplate)
        Dim names As New List(Of String)
        OpenFromTill(Sub(f)
                         Dim grid = Find(Of DataGridView)(f, "DataGridView1")
                         ' The first view's names are sorted so the assertion does not depend on
                         ' row order. The names shown after the click are appended in grid order.
                         names.AddRange(grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("OrderType").FormattedValue)).OrderBy(Function(s) s))
                         ' "Ordretype" viser så de parkerte.
                         Find(Of Button)(f, "Button4").PerformClick()
                         names.AddRange(grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("OrderType").FormattedValue)))
                     End Sub)
        Assert.Equal({"Kontant", "Kontant", "Kreditt", "Parkert"}, names)
    End Sub
End Class
