Imports System.Reflection
Imports PCKBO

Partial Public Class SettlementTests

    <Fact>
    Public Sub ReadOcrForm_shows_the_orders_of_a_payment_from_its_button()
        ' NewDatabase and InvoicedOrder are the private helpers of the other part of this partial
        ' class.
        NewDatabase()
        Dim o = InvoicedOrder()
        Dim no = New Order(o.ID).InvoiceNo
        ' Each record has 80 fixed-width characters: 8 + 7 + 6 + 11 + 17 + 25 + 6. The KID made
        ' from the invoice number is left-padded to 25 so it fills its column.
        Dim rec30 = "NY09" & "10" & "30" & "0000001" & Now.ToString("ddMMyy") & New String("0"c, 11) & "00000000000025000" & OcrPayment.MakeKid(no).PadLeft(25) & New String("0"c, 6)
        Dim rec31 = "NY09" & "10" & "31" & New String("0"c, 39) & "12345678903" & New String("0"c, 22)
        Dim file = IO.Path.GetTempFileName
        ' The header line is also 80 characters, made of 8 characters plus 72 zeros.
        IO.File.WriteAllLines(file, {"NY000010" & New String("0"c, 72), rec30, rec31})
        Using f As New GaldeRel.ReadOcrForm
            f.Show()
            Pump()
            Find(Of TextBox)(f, "TextBox1").Text = file
            Find(Of Button)(f, "Button2").PerformClick()
            Dim grid = Find(Of DataGridView)(f, "DataGridView1")
            Dim cell = grid.Rows(0).Cells("Orders")
            Assert.Equal("Vis Ordrer", CStr(cell.FormattedValue))
            Dim shown As Integer() = Nothing
            ' Registered before the cell click. It keeps only bound rows, which skips the grid's
            ' new-row placeholder, and reads each order's ID.
            WhenShown(Of GARSATOR.GenericDataGridForm)(Sub(g)
                                                           shown = Find(Of DataGridView)(g, "DataGridView1").Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CType(r.DataBoundItem, Order).ID).ToArray
                                                           g.Close()
                                                       End Sub)
            ' Klikk på knappen i cellen.
            GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(cell.ColumnIndex, 0)})
            ' The protected OnCellContentClick was invoked by reflection because a button cell has
            ' no PerformClick. The window must list exactly the invoiced order.
            Assert.Equal({o.ID}, shown)
        End Using
    End Sub
End Class
