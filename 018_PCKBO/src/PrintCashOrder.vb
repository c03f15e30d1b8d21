''' <summary>
''' Kvittering for en kontantordre: linjene, totalen, mva per sats, betalingene og det som gis
''' tilbake, pluss teksten fra bankterminalen. Skrives på kvitteringsskriveren som oppgis.
''' </summary>
Public Class PrintCashOrder

    Public Property Order As Order

    ''' <summary>
    ''' Skriver kvitteringen; med Copy merkes den som kopi.
    ''' </summary>
    Public Sub Print(ByVal Printer As String, ByVal Copy As Boolean)
        Using doc = MakeReceipt(If(Copy, "KOPI", Nothing))
            doc.Print(Printer)
        End Using
    End Sub

    ''' <summary>
    ''' Skriver en kopi av kvitteringen, merket med hvem som tok den ut.
    ''' </summary>
    Public Sub PrintCopy(ByVal Printer As String, ByVal EmployeeID As Integer, ByVal EmployeeName As String, ByVal DaysTakingGroupID As Integer)
        Using doc = MakeReceipt("KOPI " & Now.ToString("g") & " " & EmployeeName)
            doc.Print(Printer)
        End Using
    End Sub

    Public Sub PreviewCashOrder(ByVal Printer As String)
        Using doc = MakeReceipt(Nothing)
            doc.Preview(Printer)
        End Using
    End Sub

    ''' <summary>
    ''' Kvitteringen som PDF, lagt ut for kvitteringsskriveren som oppgis (standardskriveren når
    ''' den ikke finnes): hver side tegnes som bilde på en side i dokumentet.
    ''' </summary>
    Public Function GetCashOrderPdf(ByVal Printer As String) As C1.C1Pdf.C1PdfDocument
        Using doc = MakeReceipt(Nothing)
            If Not String.IsNullOrEmpty(Printer) Then doc.PrinterSettings.PrinterName = Printer
            If Not doc.PrinterSettings.IsValid Then doc.PrinterSettings.PrinterName = Nothing
            Dim Preview As New Printing.PreviewPrintController
            doc.PrintController = Preview
            doc.Print()
            Dim Pages = Preview.GetPreviewPageInfo
            Dim Pdf As New C1.C1Pdf.C1PdfDocument(doc.DefaultPageSettings.PaperSize.Kind, False)
            For i = 0 To Pages.Length - 1
                If i > 0 Then Pdf.NewPage()
                Pdf.DrawImage(Pages(i).Image, Pdf.PageRectangle)
            Next
            Return Pdf
        End Using
    End Function

    ''' <summary>
    ''' Én etikett per solgt enhet av varene som skal ha etikett (Article.PrintLabels).
    ''' </summary>
    Public Sub PrintArticleLabels(ByVal Printer As String)
        Using doc As New PrintLines("Etiketter") With {.FontSize = 9}
            Dim count = 0
            For Each ol As OrderLine In Order.OrderLines
                If Not ol.Article.PrintLabels Then Continue For
                For n = 1 To CInt(Math.Floor(ol.Count))
                    If count > 0 Then doc.NewPage()
                    doc.AddText(ol.Description, True)
                    doc.AddText(ol.ArticleNo)
                    doc.AddText(ol.GrossPrice.ToString("n2"), True, 1.4)
                    count += 1
                Next
            Next
            If count > 0 Then doc.Print(Printer)
        End Using
    End Sub

    Friend Function MakeReceipt(ByVal Mark As String) As PrintLines
        Dim s As New Setup
        Dim o = Order
        Dim doc As New PrintLines("Kvittering " & o.ID) With {.FontSize = 8, .Columns = {0, -0.72, -1}}
        doc.DefaultPageSettings.Margins = New Printing.Margins(10, 10, 10, 10)
        doc.AddCompany(s)
        If Mark IsNot Nothing Then doc.AddText(Mark, True, 1.2)
        doc.AddRow("Kvittering " & o.ID, Nothing, If(o.InvoiceDate, o.OrderDate).ToString("g"))
        doc.AddRow("Selger: " & o.Employee.Name)
        If o.Customer.ID > 0 Then doc.AddRow("Kunde: " & o.Customer.CustomerNo & " " & o.Customer.Name)
        doc.AddRule()
        For Each ol As OrderLine In o.OrderLines
            doc.AddRow(ol.Description, If(ol.Count = 1, String.Empty, ol.Count.ToString("0.##") & " x " & ol.GrossPrice.ToString("n2")), ol.GrossAmount.ToString("n2"))
            If ol.Discount <> 0 Then doc.AddRow("  Rabatt " & ol.Discount.ToString("0.##") & " %")
        Next
        If o.InvoiceFeeAmount <> 0 Then doc.AddRow("Gebyr", Nothing, o.InvoiceFeeAmount.ToString("n2"))
        doc.AddRule()
        doc.AddBoldRow("Totalt", Nothing, o.Amount.ToString("n2"))
        For Each v In o.OrderLines.GroupBy(Function(ol) ol.VatPercentage).OrderBy(Function(g) g.Key)
            doc.AddRow("Mva " & v.Key.ToString("0.##") & " % av " & v.Sum(Function(ol) ol.NetAmount).ToString("n2"), Nothing, v.Sum(Function(ol) ol.VatAmount).ToString("n2"))
        Next
        doc.AddRule()
        For Each cp As CashPayment In o.CashPayments
            doc.AddRow(cp.Name, Nothing, cp.Amount.ToString("n2"))
        Next
        Dim back = o.CashPayments.Sum(Function(cp) cp.Amount) - o.Amount
        If back > 0 Then doc.AddRow("Tilbake", Nothing, back.ToString("n2"))
        If o.RecieptText <> String.Empty Then
            doc.AddText(String.Empty)
            doc.AddText(o.RecieptText)
        End If
        Return doc
    End Function
End Class
