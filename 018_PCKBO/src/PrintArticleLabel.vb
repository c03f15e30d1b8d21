Imports System.Drawing.Printing
Imports PELLANOR

''' <summary>
''' Skriver vareetiketter: Count etiketter av hver ArticleLabel, én etikett per side i etikettens
''' størrelse, med feltene i oppsettet. Uten oppsett (eller uten felter) brukes malen for
''' prisetikett.
''' </summary>
Public Class PrintArticleLabel
    Inherits System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' Print state set up by PrintLabels and read by the print events: the layout in use, one list
    ''' entry per physical label, the index of the next label to print, and the setup that "#setup."
    ''' fields read.
    ''' </summary>
    Private mLayout As LabelLayout
    Private mPages As List(Of ArticleLabel)
    Private mNext As Integer
    Private mSetup As Setup

    Public ReadOnly Property ArticleLabels As New SmartList(Of ArticleLabel)

    ''' <summary>
    ''' Skriver etikettene på skriveren (standardskriveren når den er tom), eller viser dem først.
    ''' ShowPrintDialog lar brukeren velge skriver; Landscape snur etiketten.
    ''' </summary>
    Public Sub PrintLabels(ByVal Printer As String, ByVal Layout As LabelLayout, ByVal Preview As Boolean, Optional ByVal ShowPrintDialog As Boolean = False, Optional ByVal Landscape As Boolean = False)
        ' A missing layout, or one without fields, is replaced by the price label template.
        mLayout = If(Layout Is Nothing OrElse Layout.LabelLayoutFields.Count = 0, MakeLabelLayout(ArticleLabelType.Prisetikett), Layout)
        mPages = New List(Of ArticleLabel)
        For Each l In ArticleLabels
            ' Each label is repeated Count times: labels with Count 2 and 3 give five pages, and a
            ' Count of 0 or less adds none.
            For i = 1 To l.Count
                mPages.Add(l)
            Next
        Next
        ' With nothing to print, no job is started and no dialog is shown.
        If mPages.Count = 0 Then Exit Sub
        mSetup = New Setup
        DocumentName = "Etiketter"
        If Not String.IsNullOrEmpty(Printer) Then PrinterSettings.PrinterName = Printer
        ' Størrelsen er i hundredels tommer.
        DefaultPageSettings.PaperSize = New PaperSize(mLayout.Name, CInt(mLayout.Width / 25.4D * 100), CInt(mLayout.Height / 25.4D * 100))
        ' Zero margins make field positions count from the label's corner. The paper size above is
        ' converted from millimetres: the 50 x 30 price template becomes about 197 x 118
        ' hundredths of an inch.
        DefaultPageSettings.Margins = New Margins(0, 0, 0, 0)
        DefaultPageSettings.Landscape = Landscape
        If ShowPrintDialog Then
            Using dlg As New PrintDialog With {.Document = Me, .UseEXDialog = True}
                ' Cancelling the dialog ends the call without printing or preview.
                If dlg.ShowDialog <> DialogResult.OK Then Exit Sub
            End Using
        End If
        If Preview Then
            Using dlg As New PrintPreviewDialog With {.Document = Me}
                dlg.ShowDialog()
            End Using
        Else
            ' StandardPrintController prints without showing a status window.
            PrintController = New StandardPrintController
            Print()
        End If
    End Sub

    Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
        ' Each print run, preview included, starts again from the first label, so a preview
        ' followed by printing gives every page both times.
        mNext = 0
        MyBase.OnBeginPrint(e)
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        Dim label = mPages(mNext)
        ' From here on, field X and Y are millimetres; font sizes stay in points because each font
        ' is made with GraphicsUnit.Point.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        For Each f In mLayout.LabelLayoutFields
            Dim value = FieldText(f.Field, label)
            ' A field whose text comes out empty is left off the label.
            If value = String.Empty Then Continue For
            ' A barcode is drawn only for a value that passes the GTIN-13 check; any other value
            ' in a barcode field is printed as text.
            If f.Barcode AndAlso Ean.IsGTIN13(value) Then
                ' Each bitmap pixel is drawn as 0.254 mm, so 100 pixels span 25.4 mm, one inch.
                Using bmp = Ean.GetEan13(value, 40, 1)
                    ' Strekkoden er tegnet med 100 punkter per tomme.
                    e.Graphics.DrawImage(bmp, CSng(f.X), CSng(f.Y), bmp.Width * 0.254F, bmp.Height * 0.254F)
                End Using
            Else
                ' An empty font name falls back to Arial, and a size of 0 or less falls back to 8
                ' points.
                Using font As New Font(If(f.FontName = String.Empty, "Arial", f.FontName), CSng(If(f.FontSize <= 0, 8, f.FontSize)), If(f.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Point)
                    e.Graphics.DrawString(value, font, Brushes.Black, CSng(f.X), CSng(f.Y))
                End Using
            End If
        Next
        mNext += 1
        ' Pages keep coming until every entry in mPages has been printed.
        e.HasMorePages = mNext < mPages.Count
    End Sub

    ''' <summary>
    ''' Teksten et felt gir for en etikett: "#setup." og "#externaldata." slås opp på oppsettet og
    ''' ordren/linjen, ellers på etiketten og så varen; finnes ingen slik egenskap, er feltet tekst.
    ''' </summary>
    Private Function FieldText(ByVal Field As String, ByVal Label As ArticleLabel) As String
        ' "#setup." is 7 characters and "#externaldata." is 14, so what follows is a property path
        ' such as A.B. For these two prefixes a missing property gives an empty text, and the
        ' field is skipped.
        If Field.StartsWith("#setup.", StringComparison.OrdinalIgnoreCase) Then Return FormatValue(PathValue(mSetup, Field.Substring(7)))
        If Field.StartsWith("#externaldata.", StringComparison.OrdinalIgnoreCase) Then Return FormatValue(PathValue(Label.ExternalData, Field.Substring(14)))
        Dim found As Boolean
        ' Other fields are looked up on the label first and then on its article. If neither has
        ' the path, the field name itself is printed, so a layout can hold fixed text.
        Dim value = PathValue(Label, Field, found)
        If Not found Then value = PathValue(Label.Article, Field, found)
        Return If(found, FormatValue(value), Field)
    End Function

    Private Shared Function PathValue(ByVal Item As Object, ByVal Path As String, Optional ByRef Found As Boolean = False) As Object
        Found = False
        ' Each dot-separated part is matched to a public instance property, ignoring case. A
        ' missing or indexed property, or Nothing partway along, ends the walk with Found False.
        For Each part In Path.Split("."c)
            If Item Is Nothing Then Return Nothing
            Dim p = Item.GetType.GetProperty(part, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
            If p Is Nothing OrElse p.GetIndexParameters.Length > 0 Then Return Nothing
            Item = p.GetValue(Item)
        Next
        ' Found is True even when the final value is Nothing, which FormatValue turns into an
        ' empty text.
        Found = True
        Return Item
    End Function

    Private Shared Function FormatValue(ByVal Value As Object) As String
        If Value Is Nothing Then Return String.Empty
        ' Decimals get two decimals with group separators and dates the short date format, both in
        ' the current culture.
        If TypeOf Value Is Decimal Then Return CDec(Value).ToString("n2")
        If TypeOf Value Is Date Then Return CDate(Value).ToString("d")
        Return Value.ToString
    End Function

    ''' <summary>
    ''' Et nytt etikettoppsett laget fra en mal.
    ''' </summary>
    Public Shared Function MakeLabelLayout(ByVal LabelType As ArticleLabelType) As LabelLayout
        ' Width and Height are millimetres, X and Y are millimetres from the top left, and
        ' FontSize is in points, as PrintLabels and OnPrintPage read them.
        Dim l As New LabelLayout With {.Name = LabelType.ToString}
        Dim add = Sub(Field As String, X As Decimal, Y As Decimal, Size As Decimal, Bold As Boolean, Barcode As Boolean)
                      Dim f = l.LabelLayoutFields.AddNew
                      f.Field = Field
                      f.X = X
                      f.Y = Y
                      f.FontSize = Size
                      f.Bold = Bold
                      f.Barcode = Barcode
                  End Sub
        Select Case LabelType
            Case ArticleLabelType.Hylleetikett
                l.Width = 70
                l.Height = 35
                l.Description = "Varenavn, varenr, pris, pris pr. enhet og strekkode"
                add("Description", 2, 2, 10, True, False)
                add("ArticleNo", 2, 8, 7, False, False)
                add("SalesPrice", 2, 12, 18, True, False)
                add("PriceUnitPrice", 45, 8, 7, False, False)
                add("EanNo", 2, 21, 8, False, True)
            Case ArticleLabelType.Strekkode
                l.Width = 40
                l.Height = 25
                l.Description = "Strekkode og varenr"
                add("EanNo", 2, 2, 8, False, True)
                add("ArticleNo", 2, 16, 8, False, False)
            ' The price label and every other type not listed above use this template.
            Case Else
                l.Width = 50
                l.Height = 30
                l.Description = "Varenavn, pris og strekkode"
                add("Description", 2, 2, 8, False, False)
                add("SalesPrice", 2, 7, 14, True, False)
                add("EanNo", 2, 16, 8, False, True)
        End Select
        Return l
    End Function
End Class
