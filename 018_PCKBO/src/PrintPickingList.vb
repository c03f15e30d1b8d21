''' <summary>
''' Plukkliste (også kjøkkenbong) for en ordre: varene og antallet som skal plukkes, med
''' plukkinformasjonen når den skal med. Skrives på plukklisteskriveren i oppsettet.
''' </summary>
Public Class PrintPickingList

    ''' <summary>
    ''' Builds and prints the whole picking list inside the constructor. The printer is not a
    ''' parameter; it is read from a fresh Setup as PickingListPrinter.
    ''' </summary>
    Public Sub New(ByVal Order As Order, ByVal IncludePlInfo As Boolean)
        Dim s As New Setup
        ' The three column positions match the three-value rows below: article number, description
        ' and count. The header rows that pass fewer values, or Nothing in the middle, use the
        ' same grid.
        Using doc As New PrintLines("Plukkliste " & Order.ID) With {.Columns = {0, 0.2, -1}}
            doc.AddText("Plukkliste", True, 1.4)
            doc.AddRow("Ordre " & Order.ID, Nothing, Order.OrderDate.ToString("g"))
            If Order.Customer.ID > 0 Then doc.AddRow("Kunde: " & Order.Customer.CustomerNo & " " & Order.Customer.Name)
            If Order.DeliveryName <> String.Empty Then doc.AddText("Levering: " & Order.DeliveryName & vbCrLf & Order.DeliveryAddress1 & vbCrLf & Order.DeliveryZip & " " & Order.DeliveryCity)
            doc.AddRow("Selger: " & Order.Employee.Name)
            ' Order-level picking info is printed only when the caller asks for it and the order
            ' has some. It is printed in bold, above the rule that starts the line table.
            If IncludePlInfo AndAlso Order.PLInfo <> String.Empty Then doc.AddText(Order.PLInfo, True)
            doc.AddRule()
            doc.AddBoldRow("Varenr", "Beskrivelse", "Antall")
            For Each ol As OrderLine In Order.OrderLines
                ' The "0.##" format drops trailing zeros. A count of 3 prints as "3" and 1.25
                ' prints as "1.25", with the current culture's decimal separator.
                doc.AddRow(ol.ArticleNo, ol.Description, ol.Count.ToString("0.##"))
                ' Line-level picking info gets its own row under the description column, with the
                ' article-number column left empty. The same IncludePlInfo switch controls it.
                If IncludePlInfo AndAlso ol.PLInfo <> String.Empty Then doc.AddRow(Nothing, ol.PLInfo)
            Next
            doc.Print(s.PickingListPrinter)
        End Using
    End Sub
End Class
