Imports PCKBO

Partial Public Class OrdersAdminTests

    <Fact>
    Public Sub HandheldOrdersForm_shows_the_status_names()
        NewDatabase()
        Dim ready As New HandheldOrder With {.OrderType = 1}
        ready.Save()
        Dim done As New HandheldOrder With {.OrderType = 1}
        done.Save()
        done.SetStatus(HandHeldStockOrderStatusEnum.FINISHED)
        Using f As New GaldeRel.HandheldOrdersForm
            f.Show()
            Pump()
            Dim status = Function(name As String) CStr(Find(Of DataGridView)(f, name).Rows(0).Cells("Status").FormattedValue)
            Assert.Equal("Aktiv", status("DataGridViewRemap1"))
            Assert.Equal("Ferdig", status("DataGridViewRemap2"))
        End Using
    End Sub
End Class
