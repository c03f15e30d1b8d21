''' <summary>
''' Skriver ut en bestilling til leverandøren: firmaets navn og adresse, leverandøren, linjene med
''' varenr, leverandørens varenr, beskrivelse og antall.
''' </summary>
Public Class PrintPurchaseOrder
    Public Property PurchaseOrder As PurchaseOrder

    ''' <summary>
    ''' Skriver ut på skriveren (standardskriveren når den er tom), eller viser forhåndsvisning.
    ''' </summary>
    Public Sub PrintPurchaseOrder(ByVal Printer As String, ByVal Preview As Boolean)
        Dim s As New Setup
        Using doc As New PrintLines("Bestilling " & PurchaseOrder.ID)
            doc.AddImage(s.Logo)
            doc.AddText(s.Name & vbCrLf & s.MailingAddress & ", " & s.MailingZip & " " & s.MailingCity & vbCrLf & "Tlf: " & s.Telephone & "  Org.nr: " & s.CompanyNo)
            doc.AddRule()
            doc.AddText("Bestilling nr " & PurchaseOrder.ID, True, 1.5)
            doc.AddText("Dato: " & PurchaseOrder.OrderDate.ToString("dd.MM.yy") & If(String.IsNullOrEmpty(PurchaseOrder.Reference), "", "   Merket: " & PurchaseOrder.Reference))
            doc.AddText("Til: " & PurchaseOrder.Supplier.Name & vbCrLf & PurchaseOrder.Supplier.MailingAddress & vbCrLf & PurchaseOrder.Supplier.MailingZip & " " & PurchaseOrder.Supplier.MailingCity)
            doc.AddText("Bestilt av: " & PurchaseOrder.Employee.Name)
            doc.AddRule()
            doc.Columns = {0, 0.2F, 0.4F, -1}
            doc.AddBoldRow("Varenr", "Lev. varenr", "Beskrivelse", "Antall")
            For Each line In PurchaseOrder.OrderLines
                doc.AddRow(line.ArticleNo, line.Article.SupplierArticleNo, line.Description, line.Count.ToString("0.###"))
            Next
            doc.AddRule()
            If Preview Then doc.Preview(Printer) Else doc.Print(Printer)
        End Using
    End Sub
End Class
