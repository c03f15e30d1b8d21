''' <summary>
''' Skriver ordredokumentene (følgeseddel, ordrebekreftelse o.l.) for en ordre: dokumentet som
''' oppgis, ellers dokumentene på ordremalen. Hvert dokument går til skriveren det peker på i
''' oppsettet, eller vises på skjermen når Preview er satt.
''' </summary>
Public Class PrintOrderDocument

    ''' <summary>
    ''' Does all its work in the constructor: it picks the documents, builds each one and either
    ''' previews or prints it, so there is nothing to call afterwards. A Nothing Setup is replaced
    ''' by a freshly loaded one.
    ''' </summary>
    Public Sub New(ByVal Order As Order, ByVal Setup As Setup, ByVal Preview As Boolean, Optional ByVal Document As OrderDocument = Nothing)
        If Setup Is Nothing Then Setup = New Setup
        Dim docs As IEnumerable(Of OrderDocument)
        If Document IsNot Nothing Then
            docs = {Document}
        ElseIf Order.OrderTemplate.ID > 0 Then
            docs = New PELLANOR.SmartList(Of OrderDocument)("OrderTemplateID=" & Order.OrderTemplate.ID)
        Else
            ' With no explicit document and no order template (ID 0 or less), nothing is printed
            ' at all.
            Return
        End If
        For Each d In docs
            ' Each document is disposed right after it is printed or previewed, so the same
            ' PrintLines is never reused across documents.
            Using doc = MakeDocument(Order, Setup, d)
                If Preview Then
                    doc.Preview(PrinterOf(Setup, d.Printer))
                Else
                    doc.Print(PrinterOf(Setup, d.Printer))
                End If
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Skriveren i oppsettet som dokumentskriveren svarer til.
    ''' </summary>
    Friend Shared Function PrinterOf(ByVal Setup As Setup, ByVal Printer As OrderDocumentPrinter) As String
        ' Each document printer kind maps to one printer field in the setup; any other value falls
        ' back to the general Setup.Printer.
        Select Case Printer
            Case OrderDocumentPrinter.Invoice : Return Setup.InvoicePrinter
            Case OrderDocumentPrinter.Label : Return Setup.LabelPrinter
            Case OrderDocumentPrinter.PickingList : Return Setup.PickingListPrinter
            Case OrderDocumentPrinter.packingtList : Return Setup.ExtraPrinter1
            Case OrderDocumentPrinter.Status1 : Return Setup.ExtraPrinter2
            Case OrderDocumentPrinter.Status2 : Return Setup.ExtraPrinter3
            Case Else : Return Setup.Printer
        End Select
    End Function

    Private Shared Function MakeDocument(ByVal o As Order, ByVal s As Setup, ByVal d As OrderDocument) As PrintLines
        ' Finnes en dokumentmal med dokumentets navn, skrives ordren etter den.
        Dim layout = PrintDocument.GetByName(d.Name)
        ' A stored layout with the same name as the document takes precedence, and everything
        ' built below is skipped for that document.
        If layout IsNot Nothing Then Return New PrintLayout(d.Name & " " & o.ID, layout, o)
        Dim doc As New PrintLines(d.Name & " " & o.ID)
        ' With prices, the six columns match the invoice: left-aligned at 0 and 0.15, and
        ' right-aligned edges at 62%, 76%, 86% and the right margin. For example, on a 500-point
        ' wide area the price ends at 380 points. Without prices, the count is right-aligned at
        ' the margin.
        doc.Columns = If(d.PrintPrices, New Single() {0, 0.15, -0.62, -0.76, -0.86, -1}, New Single() {0, 0.15, -1})
        doc.AddCompany(s)
        doc.AddText(d.Name, True, 1.4)
        Dim c = o.GetCustomer
        ' The customer block is printed only when the order has a stored customer (ID above 0);
        ' the order line below drops the customer number in the same case.
        If c.ID > 0 Then doc.AddText(c.Name & vbCrLf & c.MailingAddress & vbCrLf & c.MailingZip & " " & c.MailingCity)
        If o.DeliveryName <> String.Empty Then doc.AddText("Leveringsadresse:" & vbCrLf & o.DeliveryName & vbCrLf & o.DeliveryAddress1 & vbCrLf & o.DeliveryZip & " " & o.DeliveryCity)
        doc.AddText(String.Empty)
        doc.AddText("Ordre " & o.ID & "   Dato " & o.OrderDate.ToShortDateString & If(c.ID > 0, "   Kundenr " & c.CustomerNo, String.Empty))
        If o.YourRef <> String.Empty OrElse o.Reference <> String.Empty Then doc.AddText("Deres ref: " & o.YourRef & "   Merket: " & o.Reference)
        doc.AddText("Vår ref: " & o.Employee.Name)
        If d.PrintOrderInfo AndAlso o.Info <> String.Empty Then doc.AddText(o.Info)
        If d.PrintPlInfo AndAlso o.PLInfo <> String.Empty Then doc.AddText(o.PLInfo)
        If d.DocumentText <> String.Empty Then doc.AddText(d.DocumentText)
        doc.AddText(String.Empty)
        If d.PrintPrices Then doc.AddBoldRow("Varenr", "Beskrivelse", "Antall", "Pris", "Rabatt", "Beløp") Else doc.AddBoldRow("Varenr", "Beskrivelse", "Antall")
        For Each ol As OrderLine In o.OrderLines
            If d.PrintPrices Then
                doc.AddRow(ol.ArticleNo, ol.Description, ol.Count.ToString("0.##"), ol.NetPrice.ToString("n2"), If(ol.Discount = 0, String.Empty, ol.Discount.ToString("0.##") & " %"), ol.NetAmount.ToString("n2"))
            Else
                doc.AddRow(ol.ArticleNo, ol.Description, ol.Count.ToString("0.##"))
            End If
            If d.PrintComponentLines Then
                For Each sub1 As OrderLine In ol.SubOrderLines
                    ' Component lines fill only the first three cells and are indented inside the
                    ' description, so they fit both column layouts.
                    doc.AddRow(Nothing, "  " & sub1.Description, sub1.Count.ToString("0.##"))
                Next
            End If
            If d.PrintLineinfo AndAlso ol.LineInfo <> String.Empty Then doc.AddRow(Nothing, ol.LineInfo)
            If d.PrintPlInfo AndAlso ol.PLInfo <> String.Empty Then doc.AddRow(Nothing, ol.PLInfo)
            ' With Raster, every order line ends with a rule, and that already separates the last
            ' line from the totals.
            If d.Raster Then doc.AddRule()
        Next
        If d.PrintPrices Then
            If Not d.Raster Then doc.AddRule()
            ' The totals come from the order's own amounts, not from summing the printed lines.
            doc.AddRow("Sum eks. mva", Nothing, Nothing, Nothing, Nothing, o.NetAmount.ToString("n2"))
            doc.AddRow("Mva", Nothing, Nothing, Nothing, Nothing, o.VatAmount.ToString("n2"))
            doc.AddBoldRow("Totalt", Nothing, Nothing, Nothing, Nothing, o.Amount.ToString("n2"))
        End If
        If d.DocumentText2 <> String.Empty Then
            doc.AddText(String.Empty)
            doc.AddText(d.DocumentText2)
        End If
        Return doc
    End Function
End Class
