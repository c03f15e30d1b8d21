Imports PELLANOR
Imports PCKBO

''' <summary>
''' Et ordredokument med en dokumentmal av samme navn skrives etter malen (til 127.0.0.1:9100).
''' </summary>
Public Class OrderDocumentLayoutTests

    <Fact>
    Public Sub OrderListForm_prints_the_picking_list_by_its_layout()
        TestDatabase.NewDatabase()
        Dim c As New Customer With {.Name = "Kunde AS"}
        c.Save()
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare 100", .NetPrice = 100}
        a.Save()
        Dim o As New Order
        o.SetOrderType(OrderType.OrderTemplate)
        o.Customer.ID = c.ID
        o.AddOrderLine("100", 2)
        o.DeliveryDate = Now.Date.AddHours(12)
        o.Save()
        Dim l As New PrintDocument With {.Name = "Plukkliste"}
        l.Fields.Add(New PrintField With {.Field = "Customer.Name", .Left = 20, .Top = 20, .Right = 120, .Bottom = 30})
        l.Save()
        Using f As New GaldeRel.OrderListForm
            f.Show()
            Pump()
            Find(Of Button)(f, "Button4").PerformClick()
            Find(Of DataGridView)(f, "DataGridViewRemap1").ClearSelection()
            Dim job = PrintJob(Sub() Find(Of Button)(f, "Button8").PerformClick())
            Assert.StartsWith("%!PS", job)
            ' Cairo legger inn skriften bare når siden har tekst.
            Assert.Contains("%%BeginResource: font", job)
        End Using
    End Sub
End Class
