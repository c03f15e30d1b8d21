' Stand-in for ComponentOne C1Pdf (C1.C1Pdf, a commercial PDF library no registry serves). Only
' what GARSATOR's PrintDataGridView.Mail and PCKBO's PrintCashOrder.GetCashOrderPdf call: a document of pages, each page an image stretched
' over it, saved as a real PDF through the PDFsharp package.
Imports System.Drawing.Printing
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace C1.C1Pdf

    Public Enum FontTypeEnum
        Standard
        TrueType
        Embedded
    End Enum

    Public Class C1PdfDocument
        Implements IDisposable

        Private ReadOnly mDoc As New PdfDocument()
        Private ReadOnly mWidth As Double
        Private ReadOnly mHeight As Double
        Private mPage As PdfPage
        Private mGfx As XGraphics

        Public Property FontType As FontTypeEnum = FontTypeEnum.TrueType

        ''' <summary>A document whose pages have the paper size given (A4 when unknown), upright or landscape.</summary>
        Public Sub New(ByVal paperKind As PaperKind, ByVal landscape As Boolean)
            Dim size As SizeF = PaperSizeInPoints(paperKind)
            mWidth = If(landscape, size.Height, size.Width)
            mHeight = If(landscape, size.Width, size.Height)
            NewPage()
        End Sub

        Private Shared Function PaperSizeInPoints(ByVal kind As PaperKind) As SizeF
            Select Case kind
                Case PaperKind.Letter : Return New SizeF(612, 792)
                Case PaperKind.Legal : Return New SizeF(612, 1008)
                Case PaperKind.A3 : Return New SizeF(842, 1191)
                Case PaperKind.A5 : Return New SizeF(420, 595)
                Case Else : Return New SizeF(595, 842)
            End Select
        End Function

        ''' <summary>The current page's area in points.</summary>
        Public ReadOnly Property PageRectangle As RectangleF
            Get
                Return New RectangleF(0, 0, CSng(mWidth), CSng(mHeight))
            End Get
        End Property

        Public Sub NewPage()
            If mGfx IsNot Nothing Then mGfx.Dispose()
            mPage = mDoc.AddPage()
            mPage.Width = XUnit.FromPoint(mWidth)
            mPage.Height = XUnit.FromPoint(mHeight)
            mGfx = XGraphics.FromPdfPage(mPage)
        End Sub

        ''' <summary>Draws the image stretched over rect (points) on the current page.</summary>
        Public Sub DrawImage(ByVal img As Image, ByVal rect As RectangleF)
            Using ms As New System.IO.MemoryStream
                img.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                ms.Position = 0
                Using ximg As XImage = XImage.FromStream(ms)
                    mGfx.DrawImage(ximg, rect.X, rect.Y, rect.Width, rect.Height)
                End Using
            End Using
        End Sub

        Public Sub Save(ByVal fileName As String)
            If mGfx IsNot Nothing Then
                mGfx.Dispose()
                mGfx = Nothing
            End If
            mDoc.Save(fileName)
        End Sub

        Private mBytes As Byte()

        ''' <summary>Writes the PDF to stream; the document is laid out once, so it can be saved again.</summary>
        Public Sub Save(ByVal stream As System.IO.Stream)
            If mBytes Is Nothing Then
                If mGfx IsNot Nothing Then
                    mGfx.Dispose()
                    mGfx = Nothing
                End If
                Using ms As New System.IO.MemoryStream
                    mDoc.Save(ms, False)
                    mBytes = ms.ToArray
                End Using
            End If
            stream.Write(mBytes, 0, mBytes.Length)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If mGfx IsNot Nothing Then mGfx.Dispose()
            mDoc.Dispose()
        End Sub
    End Class

End Namespace
