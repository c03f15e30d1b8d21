''' <summary>
''' Proformafakturaen for en forsendelse fra nettbutikken (til tollen): mottaker, transportør og
''' det som ble sendt.
''' </summary>
Public Class WebProforma

    Public Shared Sub Print(ByVal shipment As OrderShipment, ByVal printer As String)
        Dim o = shipment.Order
        Dim lines As New List(Of String) From {"PROFORMA INVOICE", "", "Ordre " & o.ExternalRef & " (" & o.ID & ")  " & shipment.DateTime.ToString("d"), "",
            o.DeliveryName, o.DeliveryAddress1, o.DeliveryAddress2, o.DeliveryZip & " " & o.DeliveryCity, "",
            "Transportør: " & shipment.Transporter.Name & "  Kollinr.: " & shipment.PackageNo, ""}
        For Each l In shipment.OrderShipmentLines
            lines.Add(String.Format("{0,-15} {1,-35} {2,8:0.##}", l.ArticleNo, l.Description, l.Count))
        Next
        WebPickingList.PrintText(lines, printer)
    End Sub
End Class
