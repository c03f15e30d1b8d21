Imports System.Drawing.Printing

''' <summary>
''' Utskrift av en lageroverføring: fra- og til-lager, referanse, medarbeider og linjene med
''' varenr, beskrivelse og antall. Skrives på skriveren som er oppgitt (standardskriveren når den
''' er tom).
''' </summary>
Public Class StockTransferPrint
    Inherits System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' Holds the complete layout, built once in the constructor, so every print job replays the
    ''' same lines without reading the order again.
    ''' </summary>
    Private ReadOnly mLines As PrintLines

    Public Sub New(ByVal Printer As String, ByVal Order As StockTransferOrder)
        DocumentName = "Lageroverføring " & Order.ID
        ' An empty or Nothing printer name leaves PrinterSettings on the default printer.
        If Not String.IsNullOrEmpty(Printer) Then PrinterSettings.PrinterName = Printer
        mLines = New PrintLines(DocumentName)
        mLines.AddText("Lageroverføring " & Order.ID, True, 1.5)
        mLines.AddText("Dato: " & Order.OrderDate.ToString("dd.MM.yy") & If(String.IsNullOrEmpty(Order.Reference), "", "   Referanse: " & Order.Reference))
        mLines.AddText("Fra: " & Order.FromLocation.Name & "   Til: " & Order.ToLocation.Name)
        mLines.AddText("Medarbeider: " & Order.Employee.Name)
        mLines.AddRule()
        mLines.Columns = {0, 0.25F, -1}
        mLines.AddBoldRow("Varenr", "Beskrivelse", "Antall")
        For Each line In Order.OrderLines
            ' "0.###" drops trailing zeros and keeps at most three decimals in the current
            ' culture, e.g. a count of 2.50 prints as 2.5 and 4 prints as 4.
            mLines.AddRow(line.ArticleNo, line.Description, line.Count.ToString("0.###"))
        Next
        mLines.AddRule()
    End Sub

    Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
        ' Runs at the start of every job, before the base BeginPrint handlers, so a preview
        ' followed by a real print both start from the same point in mLines.
        mLines.Restart()
        MyBase.OnBeginPrint(e)
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        ' The base call raises the PrintPage handlers first. The preview flag tells DrawPage
        ' whether the page goes to the screen or the printer.
        mLines.DrawPage(e, PrintController.IsPreview)
    End Sub
End Class
