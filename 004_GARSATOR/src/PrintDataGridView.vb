' Prints the rows of a bound DataGridView as a paged table, or renders the same pages to a PDF and
' attaches it to a mail message. Print and Mail reset the row cursor, page counter and sum array
' and then start the PrintDocument. Its BeginPrint handler copies the configured page breaks, and
' the PrintPage handler draws one page per call, carrying mCurrentLine across calls and requesting
' another page at a break or at the page bottom. Button columns are not printed as cells. When
' PrintSubLevels is set, each element of such a column's nested list becomes a text line under its
' row, using property lists that MakeSublevels builds once per column and stores in mSubLevels.
' Columns whose Tag is 1 are summed over the printed rows, and the totals are drawn after the last
' row.
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.FileIO
Imports PELLANOR
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class PrintDataGridView
    Private mDataGridView As DataGridView
    ''' <summary>
    ''' Row indices at which a new page must start. Printing works on a copy, so this list keeps all
    ''' its entries for the next job.
    ''' </summary>
    Private mPageBreaks As New List(Of Integer)
    ' Attributter brukt ved utskriftsprosessen
    Private mCurrentPageBreaks As List(Of Integer) ' Aktuelle sideskift
    Private mFirmName As String
    Private mImage As Image
    ''' <summary>
    ''' Index of the next grid row to print. It persists between PrintPage calls, so each page
    ''' starts where the previous one stopped.
    ''' </summary>
    Private mCurrentLine As Integer
    ''' <summary>
    ''' Counts the pages drawn in the current job and feeds the page number in the page header.
    ''' </summary>
    Private mPageCount As Integer
    ''' <summary>
    ''' Declared WithEvents so the BeginPrint and PrintPage handlers below are attached to whichever
    ''' document is created.
    ''' </summary>
    Private WithEvents mPrintDocument As PrintDocument
    Private mSums() As Decimal ' Lagrer kolonnesum for kolonner med Tag = 1
    ' Attributter og prosedyrer brukt ved utskrift av DataGridViewButtonColumn
    Private mSubLevels As New Dictionary(Of DataGridViewColumn, List(Of PropertyDescriptor))
    Public Shadows Property DataGridView As DataGridView
        Get
            Return mDataGridView
        End Get
        Set(ByVal Value As DataGridView)
            mDataGridView = Value
        End Set
    End Property

    Public Shadows Property PageBreaks As List(Of Integer)
        Get
            Return mPageBreaks
        End Get
        Set(ByVal Value As List(Of Integer))
            mPageBreaks = Value
        End Set
    End Property

    ''' <summary>
    ''' Creates the document on first use. OriginAtMargins puts the drawing origin at the top-left
    ''' margin corner, which is why PrintPage lays out everything from (0,0) within MarginBounds.
    ''' </summary>
    Public ReadOnly Property PrintDocument As PrintDocument
        Get
            If mPrintDocument Is Nothing Then
                mPrintDocument = New PrintDocument
                mPrintDocument.DefaultPageSettings.Margins = New Printing.Margins(40, 40, 40, 40)
                mPrintDocument.OriginAtMargins = True
            End If
            Return mPrintDocument
        End Get
    End Property
    Public Property FirmName As String
        Get
            Return mFirmName
        End Get
        Set(ByVal Value As String)
            mFirmName = Value
        End Set
    End Property
    Public Property Note As String
        Get
            Return mNote
        End Get
        Set(ByVal Value As String)
            mNote = Value
        End Set
    End Property
    Private mNote As String
    Public Property PrintSubLevels As Boolean
        Get
            Return mPrintSubLevels
        End Get
        Set(ByVal Value As Boolean)
            mPrintSubLevels = Value
        End Set
    End Property
    Private mPrintSubLevels As Boolean
    ''' <summary>
    ''' Oppretter klassen. Setter riktig papirstørrelse
    ''' </summary>
    Public Sub New()
        ' Prefers A4 and takes the printer's own A4 entry when it lists one. Otherwise it builds a
        ' custom A4 size in hundredths of an inch and sets RawKind so Kind reports A4, which Mail
        ' later uses to choose the PDF page size.
        If Me.PrintDocument.DefaultPageSettings.PaperSize.Kind <> PaperKind.A4 Then
            For Each P As PaperSize In Me.PrintDocument.PrinterSettings.PaperSizes
                If P.Kind = PaperKind.A4 Then
                    Me.PrintDocument.DefaultPageSettings.PaperSize = P
                    Exit For
                End If
            Next
            If Me.PrintDocument.DefaultPageSettings.PaperSize.Kind <> PaperKind.A4 Then
                Me.PrintDocument.DefaultPageSettings.PaperSize = New PaperSize("A4", 827, 1169)
                Me.PrintDocument.DefaultPageSettings.PaperSize.RawKind = PaperKind.A4
            End If
        End If
    End Sub
    ''' <summary>
    ''' Forbereder tabellen for utskrift. Kaller på sub'en der bygges sublevels (dvs tabeller for DataGridViewButtonColumn)
    ''' Kaller funksjonen 'Print' i klassen PrintDocument
    ''' </summary>
    Public Sub Print()
        ' Fails with a WarningException naming the printer rather than letting the print call run
        ' against an invalid printer.
        If Not PrintDocument.PrinterSettings.IsValid Then
            Throw New WarningException(PrintDocument.PrinterSettings.PrinterName & " er ikke en gyldig skriver")
        End If
        ' Resets the state that PrintPage accumulates. Without this, a second job would start at
        ' the row where the last one ended and add to old sums.
        mCurrentLine = 0
        mPageCount = 0
        ' ReDim with Count allocates Count+1 zeroed elements, enough for every column index.
        ReDim mSums(mDataGridView.Columns.Count)
        PrintDocument.Print()
    End Sub
    ''' <summary>
    ''' Lager PDF i en midlertidig fil og sender den som vedlegg i en e-postmelding
    ''' </summary>
    Public Sub Mail(Optional ByVal emailAddress As String = "") ' Send pdf som email
        ' Shows a progress status until it is unloaded just before the mail dialog opens.
        Dim Status As New Status("Genererer tabell for sending pr mail")
        mCurrentLine = 0
        mPageCount = 0
        ReDim mSums(mDataGridView.Columns.Count)
        ' Swaps in a preview controller so the pages are rendered to images instead of sent to a
        ' printer. The Finally block restores the old controller even if rendering throws.
        Dim PreviewController As New PreviewPrintController
        Dim OldController As PrintController = PrintDocument.PrintController
        PrintDocument.PrintController = PreviewController
        ' Setting PrinterName to Nothing selects the default printer, so rendering can go ahead
        ' when the configured printer is invalid.
        If Not PrintDocument.PrinterSettings.IsValid Then
            PrintDocument.PrinterSettings.PrinterName = Nothing
        End If
        Try
            PrintDocument.Print()
        Finally
            PrintDocument.PrintController = OldController
        End Try
        ' GetTempFileName creates the file on disk, and it is deleted once SendMail returns.
        Dim TempFileName As String = IO.Path.GetTempFileName
        Dim PreviewInfo() As PreviewPageInfo = PreviewController.GetPreviewPageInfo
        If PreviewInfo.Length > 0 Then
            ' The PDF uses the same paper kind and orientation as the print job, and each page
            ' image is stretched over the full PDF page.
            Dim Doc As New C1.C1Pdf.C1PdfDocument(Me.PrintDocument.DefaultPageSettings.PaperSize.Kind, PrintDocument.DefaultPageSettings.Landscape)
            Doc.FontType = C1.C1Pdf.FontTypeEnum.Embedded
            Doc.DrawImage(PreviewInfo(0).Image, Doc.PageRectangle)
            For I As Integer = 1 To PreviewInfo.Length - 1
                Doc.NewPage()
                Doc.DrawImage(PreviewInfo(I).Image, Doc.PageRectangle)
            Next
            Doc.Save(TempFileName)
            Doc.Dispose()
        End If
        ' The page images are released once the PDF has been written.
        For Each P As PreviewPageInfo In PreviewInfo
            P.Image.Dispose()
        Next
        ' The attachment is named after the document. Characters invalid in file names become
        ' spaces, so "Sales 1/2" is attached as "Sales 1 2.pdf", while PathName points at the temp
        ' file.
        Dim Files(0) As PELLANOR.SimpleMapi.FileInfo
        Files(0).FileName = PrintDocument.DocumentName & ".pdf"
        For Each C As Char In IO.Path.GetInvalidFileNameChars()
            Files(0).FileName = Files(0).FileName.Replace(C, " ")
        Next
        Files(0).PathName = TempFileName
        Status.unload()
        ' A failed send shows the mail error unless it is the user-cancelled message.
        If Not SimpleMapi.SendMail(emailAddress, String.Empty, PrintDocument.DocumentName, "Her er utskriften...", Files) Then
            If SimpleMapi.Error <> "Bruker avbrøt sending" Then
                MsgBox(SimpleMapi.Error)
            End If
        End If
        ' The temp file is removed whether or not the send succeeded.
        IO.File.Delete(TempFileName)
    End Sub
    ''' <summary>
    ''' Uses row CurrentLine as a sample to find the nested item type and its properties. Nothing is
    ''' added unless the grid's DataSource implements ITypedList, and in that case the caller
    ''' retries on every row.
    ''' </summary>
    Private Sub MakeSublevels(ByVal c As DataGridViewButtonColumn, ByVal CurrentLine As Long)
        If TypeOf c Is DataGridViewButtonColumn AndAlso TypeOf mDataGridView.DataSource Is ITypedList Then
            mSubLevels.Add(c, New List(Of PropertyDescriptor))
            Dim S As ITypedList = DataGridView.DataSource
            Dim ListItemProperties As System.ComponentModel.PropertyDescriptorCollection = ListBindingHelper.GetListItemProperties(mDataGridView.DataSource, mDataGridView.DataMember, Nothing)
            ' The column name must match a property of the row item, found without regard to case.
            ' Its type must be generic, because the first generic argument names the nested type.
            Dim Property_ As PropertyDescriptor = ListItemProperties.Find(DataGridView.Columns(c.Index).Name, True)
            mSubLevels(c).Add(Property_)
            ' Builds the lookup key from the parent control name and the nested type name, e.g.
            ' "MainFormGenericDataGridFormOrderLine".
            Dim DefaultName As String = mDataGridView.Parent.Name & "GenericDataGridForm" & Property_.PropertyType.GetGenericArguments(0).Name
            If My.Settings.FieldDef Is Nothing Then My.Settings.FieldDef = New Specialized.StringCollection
            ' The sample row's nested collection must implement ITypedList, since its item
            ' properties supply the descriptors for the field names.
            Dim ItemProperties As System.ComponentModel.PropertyDescriptorCollection = DirectCast(Property_.GetValue(mDataGridView.Rows(CurrentLine).DataBoundItem), System.ComponentModel.ITypedList).GetItemProperties(Nothing)
            Dim Parts() As String
            Dim PCKClassAttr As PCKClassAttribute()
            ' FieldDef entries have the form "key;field1,field2". The first entry whose key
            ' matches supplies the fields, and the sub returns without looking further.
            For Each FieldDef As String In My.Settings.FieldDef
                Parts = Split(FieldDef, ";")
                If Parts(0) = DefaultName Then
                    For Each F As String In Split(Parts(1), ",")
                        If F <> String.Empty Then mSubLevels(c).Add(ItemProperties.Find(F, True))
                    Next
                    Exit Sub
                End If
            Next
            ' Without a stored setting, the class attribute on the type declaring the first item
            ' property gives the default fields. Without that attribute, the "ID" property alone
            ' is used.
            PCKClassAttr = ItemProperties(0).ComponentType.GetCustomAttributes(GetType(PCKClassAttribute), False)
            If PCKClassAttr.Length > 0 Then
                For Each F As String In Split(PCKClassAttr(0).DefaultColumns, ",")
                    If F <> String.Empty Then mSubLevels(c).Add(ItemProperties.Find(F, True))
                Next
            Else
                mSubLevels(c).Add(ItemProperties.Find("ID", True))
            End If
        End If
    End Sub
    Private Sub mPrintDocument_BeginPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles mPrintDocument.BeginPrint
        ' Works on a copy because PrintPage removes each break as it is used.
        mCurrentPageBreaks = New List(Of Integer)(mPageBreaks)
    End Sub
    Private Sub mPrintDocument_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles mPrintDocument.PrintPage
        ' Mono's libgdiplus lays out and clips text boxes on a printer page in the wrong units
        ' (hundredths of an inch) and then draws no more text; the same hundredths given as points
        ' scaled by 0.72 come out right.
        If IsMono AndAlso Not DirectCast(sender, PrintDocument).PrintController.IsPreview Then
            e.Graphics.PageUnit = GraphicsUnit.Point
            e.Graphics.ScaleTransform(0.72F, 0.72F)
        End If
        ' Only preview rendering is shifted by the printer's hard margins; real printer output is
        ' drawn unshifted.
        If DirectCast(sender, PrintDocument).PrintController.IsPreview Then
            e.Graphics.TranslateTransform(e.PageSettings.HardMarginX, e.PageSettings.HardMarginY)
        End If
        ' Cells use their own inherited fonts. The header row box and the sub-level lines use this
        ' default font's height.
        Dim DataFont As Font = mDataGridView.DefaultCellStyle.Font
        Dim HeaderFont As New Font("Arial", 12, FontStyle.Regular)
        Dim FooterFont As New Font("Arial", 8, FontStyle.Regular)
        Dim CurrentTop As Integer = 0
        Dim CurrentLeft As Integer = 0
        ' All three formats draw a single line, centred vertically, and cut long text with an
        ' ellipsis. They differ only in horizontal alignment, chosen from each column's or cell's
        ' alignment.
        Dim LeftAlignment As New StringFormat
        With LeftAlignment
            .LineAlignment = StringAlignment.Center
            .FormatFlags = .FormatFlags Or StringFormatFlags.NoWrap
            .Trimming = StringTrimming.EllipsisCharacter
        End With

        Dim RightAlignment As New StringFormat
        With RightAlignment
            .Alignment = StringAlignment.Far
            .FormatFlags = 0
            .LineAlignment = StringAlignment.Center
            .FormatFlags = .FormatFlags Or StringFormatFlags.NoWrap
            .Trimming = StringTrimming.EllipsisCharacter
        End With
        Dim CenterAlignment As New StringFormat
        With CenterAlignment
            .Alignment = StringAlignment.Center
            .FormatFlags = StringFormatFlags.NoWrap
            .LineAlignment = StringAlignment.Center
            .FormatFlags = .FormatFlags Or StringFormatFlags.NoWrap
            .Trimming = StringTrimming.EllipsisCharacter
        End With

        ' MarginBounds gives the usable area below the origin. For portrait A4 with 40 margins,
        ' the width is 827 - 80 = 747.
        Dim AreaHeight As Single = e.MarginBounds.Height
        Dim AreaWidth As Single = e.MarginBounds.Width
        mPageCount += 1

        ' Skriv headers med navn på firma og dokument
        CurrentTop = 0
        CurrentLeft = 0
        ' Firm name and document name are stacked at the top left, then the optional note, with
        ' 5-unit gaps.
        e.Graphics.DrawString(mFirmName, HeaderFont, Brushes.Black, CurrentLeft, CurrentTop)
        CurrentTop += HeaderFont.Height
        e.Graphics.DrawString(mPrintDocument.DocumentName, HeaderFont, Brushes.Black, CurrentLeft, CurrentTop)
        CurrentTop += HeaderFont.Height + 5
        ' Eventuell merknad:
        If mNote <> String.Empty Then
            ' In VB, a Nothing note compares equal to an empty string, so an unset note is skipped
            ' as well.
            e.Graphics.DrawString(mNote, FooterFont, Brushes.Black, CurrentLeft, CurrentTop)
            CurrentTop += FooterFont.Height
        End If
        CurrentTop += 5
        ' Tegn opp tittel
        e.HasMorePages = False
        ' Header cells are placed left to right using grid pixel widths. With AreaWidth 747 and
        ' three 300-wide columns, the third column gets only 147, and any later columns are not
        ' printed. Row cells follow the same rule.
        For I As Integer = 0 To mDataGridView.ColumnCount - 1
            If TypeOf mDataGridView.Columns(I) IsNot DataGridViewButtonColumn Then
                Dim currentAlignment As StringFormat
                Select Case mDataGridView.Columns(I).InheritedStyle.Alignment
                    Case DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight
                        currentAlignment = RightAlignment
                    Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.MiddleCenter
                        currentAlignment = CenterAlignment
                    Case Else
                        currentAlignment = LeftAlignment
                End Select
                If CurrentLeft + mDataGridView.Columns(I).Width > AreaWidth Then
                    e.Graphics.DrawString(mDataGridView.Columns(I).HeaderText, mDataGridView.Columns(I).HeaderCell.InheritedStyle.Font, Brushes.Black, New RectangleF(CurrentLeft, CurrentTop, AreaWidth - CurrentLeft, DataFont.Height), currentAlignment)
                    CurrentLeft = AreaWidth
                    Exit For
                Else
                    e.Graphics.DrawString(mDataGridView.Columns(I).HeaderText, mDataGridView.Columns(I).HeaderCell.InheritedStyle.Font, Brushes.Black, New RectangleF(CurrentLeft, CurrentTop, mDataGridView.Columns(I).Width, DataFont.Height), currentAlignment)
                    CurrentLeft += mDataGridView.Columns(I).Width
                End If
            End If
        Next
        ' Frames the header row across the printed width only.
        e.Graphics.DrawRectangle(Pens.Black, 0, CurrentTop, CurrentLeft, DataFont.Height)
        CurrentTop += DataFont.Height
        ' Tegn opp rader så lenge det er plass
        While mCurrentLine < mDataGridView.RowCount AndAlso Not mDataGridView.Rows(mCurrentLine).IsNewRow
            ' When rows are selected, only those are printed. Unselected rows are passed over but
            ' still advance mCurrentLine.
            If mDataGridView.SelectedRows.Count = 0 OrElse mDataGridView.Rows(mCurrentLine).Selected Then
                ' A break before this row ends the page. The break is removed so the next page
                ' prints this row instead of stopping on it again.
                If mCurrentPageBreaks.Contains(mCurrentLine) Then
                    e.HasMorePages = True
                    mCurrentPageBreaks.Remove(mCurrentLine)
                    Exit While
                End If
                ' A row that does not fit ends the page without advancing mCurrentLine, so the row
                ' prints at the top of the next page.
                If CurrentTop + mDataGridView.Rows(mCurrentLine).Height > AreaHeight Then
                    e.HasMorePages = True
                    Exit While
                End If
                CurrentLeft = 0
                For I As Integer = 0 To mDataGridView.ColumnCount - 1
                    If TypeOf mDataGridView.Columns(I) IsNot DataGridViewButtonColumn Then
                        ' Summer opp tall
                        If mDataGridView.Columns(I).Tag = 1 AndAlso IsNumeric(mDataGridView.Rows(mCurrentLine).Cells(I).Value) Then
                            ' Summing happens only once a row is actually drawn, so a row deferred
                            ' to the next page is counted once.
                            mSums(I) += mDataGridView.Rows(mCurrentLine).Cells(I).Value
                        End If
                        ' Skriv alminnelig rader
                        Dim Cell As DataGridViewCell = mDataGridView.Rows(mCurrentLine).Cells(I)
                        Dim currentAlignment As StringFormat
                        Select Case Cell.InheritedStyle.Alignment
                            Case DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight
                                currentAlignment = RightAlignment
                            Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.MiddleCenter
                                currentAlignment = CenterAlignment
                            Case Else
                                currentAlignment = LeftAlignment
                        End Select
                        If CurrentLeft + mDataGridView.Columns(I).Width > AreaWidth Then
                            ' Shading follows the grid row index, so odd rows get a grey
                            ' background. With a selection, printed rows may not alternate.
                            If mCurrentLine Mod 2 Then
                                e.Graphics.FillRectangle(Brushes.Gainsboro, CurrentLeft, CurrentTop, AreaWidth - CurrentLeft, mDataGridView.Rows(mCurrentLine).Height)
                            End If
                            ' FormattedValue makes the printed text match the grid's display
                            ' formatting.
                            e.Graphics.DrawString(Cell.FormattedValue, Cell.InheritedStyle.Font, Brushes.Black, New RectangleF(CurrentLeft, CurrentTop, AreaWidth - CurrentLeft, mDataGridView.Rows(mCurrentLine).Height), currentAlignment)
                            CurrentLeft = AreaWidth
                            Exit For
                        Else
                            If mCurrentLine Mod 2 Then
                                e.Graphics.FillRectangle(Brushes.Gainsboro, CurrentLeft, CurrentTop, mDataGridView.Columns(I).Width, mDataGridView.Rows(mCurrentLine).Height)
                            End If
                            e.Graphics.DrawString(Cell.FormattedValue, Cell.InheritedStyle.Font, Brushes.Black, New RectangleF(CurrentLeft, CurrentTop, mDataGridView.Columns(I).Width, mDataGridView.Rows(mCurrentLine).Height), currentAlignment)
                            CurrentLeft += mDataGridView.Columns(I).Width
                        End If
                        Cell = Nothing
                    End If
                Next
                CurrentTop += mDataGridView.Rows(mCurrentLine).Height
                ' Each element of the nested collection becomes one line of "Name: value" pairs.
                ' Only properties carrying PCKAttribute are included, labelled with the
                ' attribute's Name, and the line is shaded like its parent row.
                If mPrintSubLevels Then
                    For I As Integer = 0 To mDataGridView.ColumnCount - 1
                        If TypeOf mDataGridView.Columns(I) Is DataGridViewButtonColumn Then
                            If Not mSubLevels.ContainsKey(mDataGridView.Columns(I)) Then MakeSublevels(mDataGridView.Columns(I), mCurrentLine)
                            If mSubLevels.ContainsKey(mDataGridView.Columns(I)) Then
                                ' The collection is read from the DataSource by the grid row
                                ' index, so grid rows must be in data source order.
                                For Each Obj As Object In DirectCast(mSubLevels(mDataGridView.Columns(I))(0).GetValue(mDataGridView.DataSource(mCurrentLine)), IEnumerable)
                                    Dim Values As String = String.Empty
                                    For K As Integer = 1 To mSubLevels(mDataGridView.Columns(I)).Count - 1
                                        Dim ThisAttr As PCKAttribute = mSubLevels(mDataGridView.Columns(I))(K).Attributes(GetType(PCKAttribute))
                                        If ThisAttr IsNot Nothing Then
                                            Values &= ThisAttr.Name & ": " & Convert.ToString(mSubLevels(mDataGridView.Columns(I))(K).GetValue(Obj)) & "   "
                                        End If
                                    Next
                                    If mCurrentLine Mod 2 Then
                                        e.Graphics.FillRectangle(Brushes.Gainsboro, 0, CurrentTop, CurrentLeft, DataFont.Height)
                                    End If
                                    e.Graphics.DrawString(" - " & Values, DataFont, Brushes.Black, 0, CurrentTop)
                                    CurrentTop += DataFont.Height
                                Next
                            End If
                        End If
                    Next
                End If
            End If
            ' Advances past the row just drawn or skipped. The page-ending cases exit before this
            ' line.
            mCurrentLine += 1
        End While
        ' Skriv footers med utskriftsdato og sideteller
        e.Graphics.DrawString(Now.ToShortDateString & ", " & Now.ToShortTimeString, FooterFont, Brushes.Black, New RectangleF(0, FooterFont.Height + 5, AreaWidth, FooterFont.Height), RightAlignment)
        ' The total page count is known only on the last page, so earlier pages show "Side n" and
        ' the last page shows "Side n / n".
        If e.HasMorePages Then
            e.Graphics.DrawString("Side " & mPageCount, FooterFont, Brushes.Black, New RectangleF(0, 0, AreaWidth, FooterFont.Height), RightAlignment)
        Else
            e.Graphics.DrawString("Side " & mPageCount & " / " & mPageCount, FooterFont, Brushes.Black, New RectangleF(0, 0, AreaWidth, FooterFont.Height), RightAlignment)
            Dim HasSum As Boolean = False
            ' The sum row sits 5 units below the last row and is aligned to the same column
            ' positions.
            CurrentLeft = 0
            CurrentTop += 5
            For I As Integer = 0 To mDataGridView.ColumnCount - 1
                If TypeOf mDataGridView.Columns(I) Is DataGridViewButtonColumn Then Continue For
                Dim currentAlignment As StringFormat
                Select Case mDataGridView.Columns(I).InheritedStyle.Alignment
                    Case DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight
                        currentAlignment = RightAlignment
                    Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.MiddleCenter
                        currentAlignment = CenterAlignment
                    Case Else
                        currentAlignment = LeftAlignment
                End Select
                ' Totals use the "n" format. In an en-US culture, 1234.5 prints as "1,234.50".
                If mDataGridView.Columns(I).Tag = 1 Then
                    HasSum = True
                    e.Graphics.DrawString(mSums(I).ToString("n"), mDataGridView.Columns(I).HeaderCell.InheritedStyle.Font, Brushes.Black, New RectangleF(CurrentLeft, CurrentTop, mDataGridView.Columns(I).Width, DataFont.Height), currentAlignment)
                End If
                CurrentLeft += mDataGridView.Columns(I).Width
                ' The width check comes after drawing, so the column that crosses the right edge
                ' is still drawn at its full width.
                If CurrentLeft > AreaWidth Then Exit For
            Next
            If HasSum Then
                ' A single rule above the totals and a double rule below them, at fixed offsets,
                ' span the printed width.
                e.Graphics.DrawLine(Pens.Black, 0, CurrentTop - 5, CurrentLeft, CurrentTop - 5)
                e.Graphics.DrawLine(Pens.Black, 0, CurrentTop + 18, CurrentLeft, CurrentTop + 18)
                e.Graphics.DrawLine(Pens.Black, 0, CurrentTop + 20, CurrentLeft, CurrentTop + 20)
            End If
        End If
        ' Only objects created on this page are disposed. DataFont belongs to the grid and stays
        ' alive.
        HeaderFont.Dispose()
        FooterFont.Dispose()
        LeftAlignment.Dispose()
        RightAlignment.Dispose()
        CenterAlignment.Dispose()
    End Sub
End Class
