' Stand-in for ComponentOne C1Excel (C1.C1Excel, a commercial spreadsheet library no registry
' serves). Only what GARSATOR's DataGridViewRemap.MakeExcelFile calls. The book is kept in
' memory and Save writes a real .xls (BIFF8) through the NPOI package.
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace C1.C1Excel

    ''' <summary>
    ''' Keeps a workbook in memory as sheets of rows of cells; each indexer access grows every row
    ''' to the column count, so the grid stays rectangular. Save writes through NPOI: dates,
    ''' booleans and numbers (as Double) as native values, anything else as text. It makes one NPOI
    ''' style per XLStyle object, keyed by reference, so each Clone gets its own style, and unstyled
    ''' dates get the "g" format. Cells with neither value nor style are skipped, and widths become
    ''' 1/256-character units at 105 twips a character: 1500 twips gives 3657, capped at 255
    ''' characters.
    ''' </summary>
    Public Enum XLAlignHorzEnum
        General = 0
        Left = 1
        Center = 2
        Right = 3
    End Enum

    Public Class XLStyle
        Private ReadOnly mBook As C1XLBook

        Public Sub New(ByVal book As C1XLBook)
            mBook = book
        End Sub

        Public Property Font As Font
        Public Property Format As String = String.Empty
        Public Property AlignHorz As XLAlignHorzEnum = XLAlignHorzEnum.General

        Public Function Clone() As XLStyle
            Return New XLStyle(mBook) With {.Font = Font, .Format = Format, .AlignHorz = AlignHorz}
        End Function

        ''' <summary>Excel number format for a .NET format string ("g", "d", "N2", "dd.MM.yyyy"...).</summary>
        Public Shared Function FormatDotNetToXL(ByVal format As String) As String
            If String.IsNullOrEmpty(format) Then Return String.Empty
            Dim dtf = Globalization.CultureInfo.CurrentCulture.DateTimeFormat
            If format.Length = 1 Then
                Select Case format
                    Case "d" : Return DateToXL(dtf.ShortDatePattern)
                    Case "D" : Return DateToXL(dtf.LongDatePattern)
                    Case "g" : Return DateToXL(dtf.ShortDatePattern & " " & dtf.ShortTimePattern)
                    Case "G" : Return DateToXL(dtf.ShortDatePattern & " " & dtf.LongTimePattern)
                    Case "t" : Return DateToXL(dtf.ShortTimePattern)
                    Case "T" : Return DateToXL(dtf.LongTimePattern)
                End Select
            End If
            Dim c As Char = Char.ToUpperInvariant(format(0))
            Dim digits As Integer
            If format.Length <= 3 AndAlso "NFCP".IndexOf(c) >= 0 AndAlso (format.Length = 1 OrElse Integer.TryParse(format.Substring(1), digits)) Then
                If format.Length = 1 Then digits = 2
                Dim dec As String = If(digits > 0, "." & New String("0"c, digits), String.Empty)
                Select Case c
                    Case "N"c, "C"c : Return "#,##0" & dec
                    Case "F"c : Return "0" & dec
                    Case "P"c : Return "0" & dec & "%"
                End Select
            End If
            If format.IndexOfAny("yMdHhms".ToCharArray) >= 0 AndAlso format.IndexOf("#"c) < 0 AndAlso format.IndexOf("0"c) < 0 Then
                Return DateToXL(format)
            End If
            Return format
        End Function

        ''' <summary>.NET format string for an Excel number format (the reverse of FormatDotNetToXL).</summary>
        Public Shared Function FormatXLToDotNet(ByVal format As String) As String
            If String.IsNullOrEmpty(format) Then Return String.Empty
            If format.IndexOfAny("ymdhs".ToCharArray) >= 0 AndAlso format.IndexOf("#"c) < 0 AndAlso format.IndexOf("0"c) < 0 Then
                ' Excel writes month and minute both as m; a run after h or before s is minutes.
                Dim sb As New Text.StringBuilder
                Dim i As Integer = 0
                Dim lastWasHour As Boolean = False
                While i < format.Length
                    Dim ch As Char = format(i)
                    Dim run As Integer = 1
                    While i + run < format.Length AndAlso format(i + run) = ch
                        run += 1
                    End While
                    Dim token As String = New String(ch, run)
                    If ch = "m"c Then
                        Dim rest As String = format.Substring(i + run).TrimStart(":"c, " "c)
                        If Not (lastWasHour OrElse rest.StartsWith("s")) Then token = New String("M"c, run)
                    ElseIf ch = "h"c Then
                        token = New String("H"c, run)
                    End If
                    If ch = "h"c Then lastWasHour = True
                    If ch = "d"c OrElse ch = "y"c Then lastWasHour = False
                    sb.Append(token)
                    i += run
                End While
                Return sb.ToString
            End If
            Return format
        End Function

        Private Shared Function DateToXL(ByVal pattern As String) As String
            ' Excel uses lower-case letters; minutes and months are both m, hours h.
            Return pattern.Replace("M", "m").Replace("H", "h").Replace("tt", "AM/PM")
        End Function
    End Class

    Public Class XLCell
        Public Property Value As Object
        Public Property Style As XLStyle
    End Class

    Public Class XLColumn
        ''' <summary>Width in twips.</summary>
        Public Property Width As Integer = -1
    End Class

    Public Class XLColumnCollection
        Private ReadOnly mSheet As XLSheet
        Friend ReadOnly List As New List(Of XLColumn)

        Friend Sub New(ByVal sheet As XLSheet)
            mSheet = sheet
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As XLColumn
            Get
                mSheet.Grow(0, index)
                Return List(index)
            End Get
        End Property
    End Class

    Public Class XLRowCollection
        Friend ReadOnly List As New List(Of List(Of XLCell))

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
    End Class

    Public Class XLSheet
        Public Property Name As String = "Sheet1"
        Public ReadOnly Property Columns As XLColumnCollection
        Public ReadOnly Property Rows As New XLRowCollection

        Public Sub New()
            Columns = New XLColumnCollection(Me)
        End Sub

        Friend Sub Grow(ByVal row As Integer, ByVal col As Integer)
            While Columns.List.Count <= col
                Columns.List.Add(New XLColumn)
            End While
            While Rows.List.Count <= row
                Rows.List.Add(New List(Of XLCell))
            End While
            For Each r In Rows.List
                While r.Count < Columns.List.Count
                    r.Add(New XLCell)
                End While
            Next
        End Sub

        ''' <summary>The cell at row, col; the sheet grows to hold it.</summary>
        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal col As Integer) As XLCell
            Get
                Grow(row, col)
                Return Rows.List(row)(col)
            End Get
        End Property
    End Class

    Public Class C1XLBook
        Implements IDisposable

        Public Property DefaultFont As Font = New Font("Calibri", 11)
        Public ReadOnly Property Sheets As New List(Of XLSheet) From {New XLSheet}

        ''' <summary>Twips (1/1440 inch) for screen pixels at 96 dpi.</summary>
        Public Shared Function PixelsToTwips(ByVal pixels As Integer) As Integer
            Return pixels * 15
        End Function

        ''' <summary>Writes the book as an Excel 97-2003 (.xls) file.</summary>
        Public Sub Save(ByVal fileName As String)
            Dim wb As New HSSFWorkbook()
            Dim styles As New Dictionary(Of XLStyle, ICellStyle)
            Dim dateStyle As ICellStyle = Nothing
            For Each s As XLSheet In Sheets
                Dim ws As ISheet = wb.CreateSheet(s.Name)
                For r As Integer = 0 To s.Rows.Count - 1
                    Dim row As IRow = ws.CreateRow(r)
                    For c As Integer = 0 To s.Rows.List(r).Count - 1
                        Dim cell As XLCell = s.Rows.List(r)(c)
                        If cell.Value Is Nothing AndAlso cell.Style Is Nothing Then Continue For
                        Dim xc As ICell = row.CreateCell(c)
                        Dim v As Object = cell.Value
                        If v Is Nothing OrElse IsDBNull(v) Then
                        ElseIf TypeOf v Is Date Then
                            xc.SetCellValue(CDate(v))
                        ElseIf TypeOf v Is Boolean Then
                            xc.SetCellValue(CBool(v))
                        ElseIf TypeOf v Is Byte OrElse TypeOf v Is Short OrElse TypeOf v Is Integer OrElse TypeOf v Is Long OrElse
                               TypeOf v Is Single OrElse TypeOf v Is Double OrElse TypeOf v Is Decimal Then
                            xc.SetCellValue(Convert.ToDouble(v))
                        Else
                            xc.SetCellValue(v.ToString)
                        End If
                        If cell.Style IsNot Nothing Then
                            xc.CellStyle = GetStyle(wb, styles, cell.Style)
                        ElseIf TypeOf v Is Date Then
                            If dateStyle Is Nothing Then
                                dateStyle = wb.CreateCellStyle()
                                dateStyle.DataFormat = wb.CreateDataFormat().GetFormat(XLStyle.FormatDotNetToXL("g"))
                            End If
                            xc.CellStyle = dateStyle
                        End If
                    Next
                Next
                For c As Integer = 0 To s.Columns.Count - 1
                    If s.Columns.List(c).Width >= 0 Then
                        ' Excel column width unit is 1/256 of a character (about 7 pixels = 105 twips).
                        ws.SetColumnWidth(c, Math.Min(255 * 256, CInt(s.Columns.List(c).Width / 105.0 * 256)))
                    End If
                Next
            Next
            Using fs As New IO.FileStream(fileName, IO.FileMode.Create, IO.FileAccess.Write)
                wb.Write(fs)
            End Using
        End Sub

        Private Function GetStyle(ByVal wb As HSSFWorkbook, ByVal styles As Dictionary(Of XLStyle, ICellStyle), ByVal style As XLStyle) As ICellStyle
            Dim result As ICellStyle = Nothing
            If styles.TryGetValue(style, result) Then Return result
            result = wb.CreateCellStyle()
            If Not String.IsNullOrEmpty(style.Format) Then result.DataFormat = wb.CreateDataFormat().GetFormat(style.Format)
            Select Case style.AlignHorz
                Case XLAlignHorzEnum.Left : result.Alignment = HorizontalAlignment.Left
                Case XLAlignHorzEnum.Center : result.Alignment = HorizontalAlignment.Center
                Case XLAlignHorzEnum.Right : result.Alignment = HorizontalAlignment.Right
            End Select
            If style.Font IsNot Nothing Then
                Dim f As IFont = wb.CreateFont()
                f.FontName = style.Font.Name
                f.FontHeightInPoints = CShort(Math.Round(style.Font.SizeInPoints))
                f.IsBold = style.Font.Bold
                f.IsItalic = style.Font.Italic
                result.SetFont(f)
            End If
            styles.Add(style, result)
            Return result
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
