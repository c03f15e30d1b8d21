Imports PCKBO

Partial Public Class TillTests

    <Fact>
    Public Sub The_last_line_is_deleted_and_the_order_is_parked()
        FillDatabase()
        Using till = OpenTill()
            Scan(till, "100")
            Scan(till, "200")
            Dim grid = Find(Of DataGridView)(till, "DataGridView1")
            ' Brukeren velger siste linje og trykker "Slett linje".
            grid.CurrentCell = grid.Rows(1).Cells("ArticleNo")
            ' Button5 removes the line holding the current cell, here the 200 line in row 1, so
            ' only article 100 remains.
            Find(Of Button)(till, "Button5").PerformClick()
            Pump()
            Assert.Equal({"100"}, till.mOrder.OrderLines.Select(Function(ol) ol.ArticleNo))
            ' ParkOrder returns the stored order's id, and reading that order back shows the
            ' deleted line was not saved with it.
            Dim id = CInt([Call](till, "ParkOrder"))
            Assert.True(id > 0)
            Assert.Equal({"100"}, New Order(id).OrderLines.Select(Function(ol) ol.ArticleNo))
        End Using
    End Sub
End Class
