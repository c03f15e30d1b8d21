Imports System.Drawing.Printing

''' <summary>
''' Leveringslisten (OrderListForm): ordrene som skal leveres i perioden med leveringsdato, kunde,
''' leveringsadresse, info og linjene; med Summary til slutt summen av antall per vare. Skrives ut,
''' eller sendes som PDF på e-post (SendPdfInEmail).
''' </summary>
Public Class OrderListPrintDocument
    Inherits Printing.PrintDocument

    ''' <summary>
    ''' The lines are built once in the constructor and replayed on every print run. OnBeginPrint
    ''' rewinds them, so a preview followed by a print, or the PDF capture, starts again from the
    ''' first line.
    ''' </summary>
    Private ReadOnly mLines As PrintLines

    Public Sub New(ByVal Orders As IList(Of Order), ByVal FromDate As Date, ByVal ToDate As Date, ByVal Summary As Boolean)
        DocumentName = "Leveringsliste " & FromDate.ToShortDateString & " - " & ToDate.ToShortDateString
        mLines = New PrintLines(DocumentName) With {.Columns = {0, 0.2, -1}}
        mLines.AddText(DocumentName, True, 1.4)
        mLines.AddRule()
        For Each o In Orders
            ' Each order gets one bold header row. It holds the delivery date and time in the
            ' short "g" format (empty when there is none), the order number, the template name
            ' only when the template ID is above 0, the customer name, and the amount with two
            ' decimals.
            mLines.AddBoldRow(If(o.DeliveryDate.HasValue, o.DeliveryDate.Value.ToString("g"), String.Empty), "Ordre " & o.ID & If(o.OrderTemplate.ID > 0, " (" & o.OrderTemplate.Name & ")", String.Empty) & "  " & o.Customer.Name, o.Amount.ToString("n2"))
            ' The address row is written only when a delivery name is set, and its first column is
            ' left empty.
            If o.DeliveryName <> String.Empty Then mLines.AddRow(Nothing, o.DeliveryName & ", " & o.DeliveryAddress1 & ", " & o.DeliveryZip & " " & o.DeliveryCity)
            If o.Info <> String.Empty Then mLines.AddText(o.Info)
            If o.PLInfo <> String.Empty Then mLines.AddText(o.PLInfo)
            For Each ol As OrderLine In o.OrderLines
                ' "0.##" keeps at most two decimals and drops trailing zeros, so 2.50 prints as
                ' 2.5 and 3.00 prints as 3.
                mLines.AddRow(ol.ArticleNo, ol.Description, ol.Count.ToString("0.##"))
            Next
            mLines.AddRule()
        Next
        If Summary Then
            mLines.AddText(String.Empty)
            mLines.AddBoldRow("Varenr", "Sum per vare", "Antall")
            ' Lines from all orders are merged, grouped by article number and sorted by that
            ' number as text. For example, if order 1 has 2 of article A and order 2 has 3 of A,
            ' the result is one row for A with 5. The description comes from the first line met in
            ' the group.
            For Each g In Orders.SelectMany(Function(o) o.OrderLines).GroupBy(Function(ol) ol.ArticleNo).OrderBy(Function(x) x.Key)
                mLines.AddRow(g.Key, g.First.Description, g.Sum(Function(ol) ol.Count).ToString("0.##"))
            Next
        End If
    End Sub

    Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
        ' Every Print call raises BeginPrint, so rewinding here lets the same document be printed
        ' more than once.
        mLines.Restart()
        MyBase.OnBeginPrint(e)
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        mLines.DrawPage(e, PrintController.IsPreview)
    End Sub

    ''' <summary>
    ''' Lager listen som PDF (én side per bilde) i en midlertidig fil og sender den som vedlegg.
    ''' </summary>
    Public Sub SendPdfInEmail()
        ' With a PreviewPrintController, Print renders each page into an image held by the
        ' controller instead of sending it to a printer. Those images become the PDF pages.
        Dim preview As New PreviewPrintController
        PrintController = preview
        Print()
        ' The temp file gets a random name, and the Finally block deletes it whether writing or
        ' sending succeeds or fails.
        Dim file = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString("N") & ".pdf")
        Try
            WritePdf(file, preview.GetPreviewPageInfo.Select(Function(p) p.Image).ToList)
            Dim files(0) As PELLANOR.SimpleMapi.FileInfo
            ' Characters not allowed in file names are replaced by spaces, so a ':' or '/' in the
            ' title becomes a space in the attachment name.
            files(0).FileName = String.Join(" ", DocumentName.Split(IO.Path.GetInvalidFileNameChars)) & ".pdf"
            files(0).PathName = file
            ' When the send fails, the mail error is shown, unless the error text is the one
            ' reported for a send the user cancelled.
            If Not PELLANOR.SimpleMapi.SendMail(String.Empty, String.Empty, DocumentName, "Her er utskriften...", files) AndAlso PELLANOR.SimpleMapi.Error <> "Bruker avbrøt sending" Then
                MessageBox.Show(PELLANOR.SimpleMapi.Error)
            End If
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' En PDF der hver side er et sidebilde (JPEG) over hele A4-siden.
    ''' </summary>
    Friend Shared Sub WritePdf(ByVal FileName As String, ByVal Pages As IList(Of Image))
        ' Object 1 is the catalog and object 2 the page tree. Page i takes three objects starting
        ' at n = 3 + 3i: the page, its content stream and its JPEG image. With two pages the
        ' objects run from 1 to 8, and the kids are "3 0 R 6 0 R".
        Using fs As New IO.FileStream(FileName, IO.FileMode.Create)
            ' offsets(k - 1) holds the byte position of object k. The cross-reference table is
            ' written from this list in order, so every object number up to the highest needs an
            ' entry.
            Dim offsets As New List(Of Long)
            Dim write = Sub(s As String)
                            Dim b = Text.Encoding.ASCII.GetBytes(s)
                            fs.Write(b, 0, b.Length)
                        End Sub
            ' The list is padded when the object number lies past its end, and the object's start
            ' position is recorded before it is written.
            Dim obj = Sub(n As Integer, body As String)
                          While offsets.Count < n : offsets.Add(0) : End While
                          offsets(n - 1) = fs.Position
                          write(n & " 0 obj" & vbLf & body & vbLf & "endobj" & vbLf)
                      End Sub
            write("%PDF-1.4" & vbLf)
            Dim kids = String.Join(" ", Enumerable.Range(0, Pages.Count).Select(Function(i) (3 + i * 3) & " 0 R"))
            obj(1, "<< /Type /Catalog /Pages 2 0 R >>")
            obj(2, "<< /Type /Pages /Kids [" & kids & "] /Count " & Pages.Count & " >>")
            For i = 0 To Pages.Count - 1
                Dim n = 3 + i * 3
                Dim jpeg As Byte()
                Using ms As New IO.MemoryStream
                    Pages(i).Save(ms, Imaging.ImageFormat.Jpeg)
                    jpeg = ms.ToArray
                End Using
                ' The matrix scales the image to a 595 by 842 box at the origin, the same size as
                ' the MediaBox, so each page image fills its page whatever its pixel size.
                Dim content = "q 595 0 0 842 0 0 cm /Im Do Q"
                obj(n, "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /XObject << /Im " & (n + 2) & " 0 R >> >> /Contents " & (n + 1) & " 0 R >>")
                ' The length is the character count, which equals the byte count because the
                ' stream text is ASCII.
                obj(n + 1, "<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf & content & vbLf & "endstream")
                ' The image object carries binary JPEG bytes, so it cannot go through obj. Its
                ' offset is recorded by hand at index n + 1, which is the slot for object n + 2.
                While offsets.Count < n + 2 : offsets.Add(0) : End While
                offsets(n + 1) = fs.Position
                write((n + 2) & " 0 obj" & vbLf & "<< /Type /XObject /Subtype /Image /Width " & Pages(i).Width & " /Height " & Pages(i).Height & " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " & jpeg.Length & " >>" & vbLf & "stream" & vbLf)
                fs.Write(jpeg, 0, jpeg.Length)
                write(vbLf & "endstream" & vbLf & "endobj" & vbLf)
            Next
            Dim xref = fs.Position
            ' Entry 0 is the free head of the list. Each entry is exactly 20 bytes, 19 characters
            ' plus the line feed, as the cross-reference format requires, so offsets are padded to
            ' ten digits.
            write("xref" & vbLf & "0 " & (offsets.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each o In offsets
                write(o.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            ' Size counts entry 0 plus every object. startxref gives the byte where the "xref"
            ' keyword starts.
            write("trailer" & vbLf & "<< /Size " & (offsets.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        End Using
    End Sub
End Class
