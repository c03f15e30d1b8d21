' Stand-in for ComponentOne C1Chart (C1.Win.C1Chart), which can't be had here. It has only the
' members GaldeRel's ChartForm calls, and draws the series it is given: a pie per point (the
' series are the slices) or bars per point (one bar per series), a header, a footer and a legend.
' Data labels, 3D and outline settings are kept but not drawn.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Namespace C1.Win.C1Chart

    Public Enum BorderStyleEnum
        None
        Solid
        Dotted
    End Enum
    Public Enum AnnotationMethodEnum
        Values
        ValueLabels
    End Enum
    Public Enum CompassEnum
        North
        South
        East
        West
    End Enum
    Public Enum AlignHorzEnum
        General
        Left
        Center
        Right
    End Enum
    Public Enum Chart2DTypeEnum
        XYPlot
        Bar
        Pie
    End Enum
    Public Enum LabelCompassEnum
        North
        NorthEast
        East
        SouthEast
        South
        SouthWest
        West
        NorthWest
        Radial
    End Enum
    Public Enum RotationEnum
        Rotate0
        Rotate90
        Rotate180
        Rotate270
    End Enum
    Public Enum AttachMethodEnum
        Coordinate
        DataCoordinate
        DataIndex
    End Enum
    Public Enum ChartRegionEnum
        None
        Header
        Footer
        Legend
        ChartArea
        PlotArea
        AxisX
        AxisY
    End Enum
    Public Enum SeriesDisplayEnum
        Show
        Hide
    End Enum
    Public Enum CoordinateFocusEnum
        XandYCoord
        XCoord
        YCoord
    End Enum

    Public Class Border
        Public Property BorderStyle As BorderStyleEnum
        Public Property Thickness As Integer = 1
    End Class

    ''' <summary>
    ''' Drawing uses only Font, and only for header, footer and legend; BackColor,
    ''' HorizontalAlignment, Rotation and Border are stored but never painted, unlike C1Chart, which
    ''' draws backgrounds, borders and aligned or rotated text from them.
    ''' </summary>
    Public Class Style
        Public Property BackColor As Color = Color.Transparent
        Public Property Font As Font
        Public Property HorizontalAlignment As AlignHorzEnum
        Public Property Rotation As RotationEnum
        Public ReadOnly Property Border As New Border
    End Class

    Public Class Title
        Public Property Text As String
        ''' <summary>
        ''' LocationDefault is ignored: the header is always centred at the top and the footer
        ''' left-aligned at the bottom, unlike C1Chart, which places titles by it.
        ''' </summary>
        Public Property LocationDefault As Point
        Public ReadOnly Property Style As New Style
    End Class

    Public Class Legend
        Friend Owner As C1Chart
        ''' <summary>
        ''' Compass is stored but ignored: Draw always puts the legend across the bottom, unlike
        ''' C1Chart, which places the legend on the side Compass names.
        ''' </summary>
        Public Property Compass As CompassEnum
        Public Property Text As String
        Public Property Visible As Boolean
        Public ReadOnly Property Style As New Style

        ''' <summary>
        ''' Finds the legend entry at the point; seriesIndex is its index in group 0.
        ''' </summary>
        Public Function SeriesFromCoord(ByVal x As Integer, ByVal y As Integer, ByRef groupIndex As Integer, ByRef seriesIndex As Integer) As Boolean
            For Each e In Owner.mLegendItems
                If e.Value.Contains(x, y) Then
                    groupIndex = 0
                    seriesIndex = e.Key
                    Return True
                End If
            Next
            Return False
        End Function
    End Class

    Public Class View3D
        Public Property Depth As Integer
        Public Property Elevation As Integer
        Public Property Rotation As Integer
    End Class

    Public Class PlotArea
        Public Property BackColor As Color = Color.Transparent
        Public ReadOnly Property View3D As New View3D
    End Class

    Public Class ValueLabelsCollection
        Friend ReadOnly Items As New SortedDictionary(Of Double, String)
        Public Sub Add(ByVal value As Double, ByVal text As String)
            Items(value) = text
        End Sub
        Public Sub Clear()
            Items.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' Only AxisY.Max and AxisX.ValueLabels reach the drawing; Text, Min and AnnotationRotation are
    ''' ignored, and value labels are drawn whatever AnnoMethod is, unlike C1Chart, which draws axis
    ''' titles and uses ValueLabels only under AnnoMethod ValueLabels.
    ''' </summary>
    Public Class Axis
        Public Property AnnoMethod As AnnotationMethodEnum
        Public Property Text As String
        Public Property AnnotationRotation As Integer
        Public Property Min As Double = Double.NaN
        Public Property Max As Double = Double.NaN
        Public ReadOnly Property ValueLabels As New ValueLabelsCollection
    End Class

    Public Class Area
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
        Public ReadOnly Property Style As New Style
        Public ReadOnly Property PlotArea As New PlotArea
    End Class

    Public Class DataLabel
        Public Property Offset As Integer
        Public Property Compass As LabelCompassEnum
        Public Property Connected As Boolean
        Public Property Text As String
        Public Property Visible As Boolean
        Public ReadOnly Property Style As New Style
    End Class

    Public Class LineStyle
        Public Property Color As Color
    End Class

    Public Class ChartDataSeries
        Public Property Label As String
        Public Property Offset As Integer
        Public Property Display As SeriesDisplayEnum
        Public ReadOnly Property DataLabel As New DataLabel
        Public ReadOnly Property LineStyle As New LineStyle
        Public ReadOnly Property PointData As New List(Of PointF)
    End Class

    Public Class ChartDataSeriesCollection
        Inherits System.Collections.ObjectModel.Collection(Of ChartDataSeries)
        Private Shared ReadOnly Palette As Color() = {Color.RoyalBlue, Color.OrangeRed, Color.ForestGreen, Color.Gold, Color.MediumOrchid, Color.DarkCyan, Color.Chocolate, Color.SlateGray, Color.HotPink, Color.YellowGreen}

        Public Function AddNewSeries() As ChartDataSeries
            Dim s As New ChartDataSeries
            s.LineStyle.Color = Palette(Count Mod Palette.Length)
            Add(s)
            Return s
        End Function
    End Class

    Public Class ChartData
        Public ReadOnly Property SeriesList As New ChartDataSeriesCollection
    End Class

    Public Class BarOptions
        Public Property ClusterWidth As Integer = 50
        Public Property MultiRow As Boolean
    End Class

    Public Class PieOptions
        Public Property OtherOffset As Integer
        Public Property Start As Integer
    End Class

    Public Class ChartGroup
        Public Property ChartType As Chart2DTypeEnum
        Public Property Use3D As Boolean
        Public Property ShowOutline As Boolean
        Public Property Stacked As Boolean
        Public ReadOnly Property Bar As New BarOptions
        Public ReadOnly Property Pie As New PieOptions
        Public ReadOnly Property ChartData As New ChartData

        ''' <summary>
        ''' Not drawn per point here: no point is ever found at a coordinate.
        ''' </summary>
        Public Function CoordToDataIndex(ByVal x As Integer, ByVal y As Integer, ByVal focus As CoordinateFocusEnum, ByRef seriesIndex As Integer, ByRef pointIndex As Integer, ByRef distance As Integer) As Boolean
            Return False
        End Function
    End Class

    Public Class ChartGroupsCollection
        Public ReadOnly Property Group0 As New ChartGroup
        ''' <summary>
        ''' Group1 is kept but never drawn, since Draw, DrawPies and DrawBars read only group 0,
        ''' unlike C1Chart, which plots the data of both groups.
        ''' </summary>
        Public ReadOnly Property Group1 As New ChartGroup
        Default Public ReadOnly Property Item(ByVal index As Integer) As ChartGroup
            Get
                Return If(index = 0, Group0, Group1)
            End Get
        End Property
    End Class

    Public Class AttachMethodData
        Public Property GroupIndex As Integer
        Public Property SeriesIndex As Integer
        Public Property PointIndex As Integer
    End Class

    Public Class Label
        Public Property AttachMethod As AttachMethodEnum
        Public ReadOnly Property AttachMethodData As New AttachMethodData
        Public Property Compass As LabelCompassEnum
        Public Property Connected As Boolean
        Public Property Offset As Integer
        Public Property Text As String
        Public Property Visible As Boolean
        Public ReadOnly Property Style As New Style
    End Class

    Public Class LabelsCollection
        Inherits System.Collections.ObjectModel.Collection(Of Label)
        Public Function AddNewLabel() As Label
            Dim l As New Label
            Add(l)
            Return l
        End Function
    End Class

    ''' <summary>
    ''' Labels added here are stored but never drawn by this stub, unlike C1Chart, which draws its
    ''' chart labels.
    ''' </summary>
    Public Class ChartLabels
        Public ReadOnly Property LabelsCollection As New LabelsCollection
    End Class

    Public Class C1Chart
        Inherits Control

        Friend mLegendItems As New Dictionary(Of Integer, Rectangle)
        Private mLegendRect As Rectangle
        Private mPlotRect As Rectangle

        Public Sub New()
            Header.Style.Font = New Font("Arial", 14)
            Footer.Style.Font = New Font("Arial", 9)
            Legend.Owner = Me
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public Shadows ReadOnly Property Style As New Style
        Public Property UseAntiAliasedGraphics As Boolean
        Public ReadOnly Property ChartArea As New Area
        Public ReadOnly Property Header As New Title
        Public ReadOnly Property Footer As New Title
        Public ReadOnly Property Legend As New Legend
        Public ReadOnly Property ChartGroups As New ChartGroupsCollection
        Public ReadOnly Property ChartLabels As New ChartLabels

        ''' <summary>
        ''' Never returns Header or Footer: a point over a title falls through to ChartArea, unlike
        ''' C1Chart, which reports the title region.
        ''' </summary>
        Public Function ChartRegionFromCoord(ByVal x As Integer, ByVal y As Integer) As ChartRegionEnum
            If Legend.Visible AndAlso mLegendRect.Contains(x, y) Then Return ChartRegionEnum.Legend
            If mPlotRect.Contains(x, y) Then Return ChartRegionEnum.PlotArea
            If x < mPlotRect.Left AndAlso y >= mPlotRect.Top AndAlso y <= mPlotRect.Bottom Then Return ChartRegionEnum.AxisY
            If y > mPlotRect.Bottom AndAlso x >= mPlotRect.Left AndAlso x <= mPlotRect.Right Then Return ChartRegionEnum.AxisX
            Return ChartRegionEnum.ChartArea
        End Function

        Public Sub PrintChart()
            Using doc As New PrintDocument, dlg As New PrintDialog
                dlg.Document = doc
                If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                AddHandler doc.PrintPage, Sub(s, e) Draw(e.Graphics, e.MarginBounds)
                doc.Print()
            End Using
        End Sub

        Public Sub SaveImage(ByVal format As Imaging.ImageFormat)
            Using dlg As New SaveFileDialog
                dlg.Filter = "Bilde|*." & format.ToString.ToLower
                If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                Using bmp As New Bitmap(Math.Max(Width, 1), Math.Max(Height, 1))
                    Using g = Graphics.FromImage(bmp)
                        g.Clear(Color.White)
                        Draw(g, New Rectangle(0, 0, bmp.Width, bmp.Height))
                    End Using
                    bmp.Save(dlg.FileName, format)
                End Using
            End Using
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Draw(e.Graphics, ClientRectangle)
        End Sub

        Private Sub Draw(ByVal g As Graphics, ByVal bounds As Rectangle)
            If UseAntiAliasedGraphics Then g.SmoothingMode = SmoothingMode.AntiAlias
            Dim r = bounds
            r.Inflate(-6, -6)
            If Not String.IsNullOrEmpty(Header.Text) Then
                Dim h = CInt(g.MeasureString(Header.Text, Header.Style.Font, r.Width).Height)
                g.DrawString(Header.Text, Header.Style.Font, Brushes.Black, New RectangleF(r.Left, r.Top, r.Width, h), New StringFormat With {.Alignment = StringAlignment.Center})
                r = New Rectangle(r.Left, r.Top + h + 4, r.Width, r.Height - h - 4)
            End If
            If Not String.IsNullOrEmpty(Footer.Text) Then
                Dim h = CInt(g.MeasureString(Footer.Text, Footer.Style.Font, r.Width).Height)
                g.DrawString(Footer.Text, Footer.Style.Font, Brushes.Black, New RectangleF(r.Left, r.Bottom - h, r.Width, h))
                r = New Rectangle(r.Left, r.Top, r.Width, r.Height - h - 4)
            End If
            Dim series = ChartGroups(0).ChartData.SeriesList
            mLegendItems.Clear()
            mLegendRect = Rectangle.Empty
            If Legend.Visible AndAlso series.Count > 0 Then
                Dim f = If(Legend.Style.Font, Font)
                Dim lineH = CInt(g.MeasureString("Ag", f).Height) + 2
                Dim cols = Math.Max(1, r.Width \ 160)
                Dim rows = CInt(Math.Ceiling(series.Count / cols)) + If(String.IsNullOrEmpty(Legend.Text), 0, 1)
                mLegendRect = New Rectangle(r.Left, r.Bottom - rows * lineH, r.Width, rows * lineH)
                Dim y0 = mLegendRect.Top
                If Not String.IsNullOrEmpty(Legend.Text) Then
                    g.DrawString(Legend.Text, f, Brushes.Black, r.Left, y0)
                    y0 += lineH
                End If
                For i = 0 To series.Count - 1
                    Dim item As New Rectangle(r.Left + (i Mod cols) * 160, y0 + (i \ cols) * lineH, 160, lineH)
                    Using b As New SolidBrush(series(i).LineStyle.Color)
                        g.FillRectangle(b, item.Left, item.Top + 2, lineH - 4, lineH - 4)
                    End Using
                    g.DrawString(series(i).Label, f, Brushes.Black, item.Left + lineH, item.Top)
                    mLegendItems(i) = item
                Next
                r = New Rectangle(r.Left, r.Top, r.Width, mLegendRect.Top - r.Top - 4)
            End If
            If r.Width < 10 OrElse r.Height < 10 Then Exit Sub
            Dim points = If(series.Count = 0, 0, series.Max(Function(s) s.PointData.Count))
            If points = 0 Then Exit Sub
            ' Every type but Pie, XYPlot included, is drawn as bars, unlike C1Chart, which draws
            ' XYPlot as lines and symbols.
            If ChartGroups(0).ChartType = Chart2DTypeEnum.Pie Then
                DrawPies(g, r, series, points)
            Else
                DrawBars(g, r, series, points)
            End If
        End Sub

        Private Sub DrawPies(ByVal g As Graphics, ByVal r As Rectangle, ByVal series As ChartDataSeriesCollection, ByVal points As Integer)
            mPlotRect = r
            Dim cols = CInt(Math.Ceiling(Math.Sqrt(points)))
            Dim rows = CInt(Math.Ceiling(points / cols))
            Dim size = Math.Min(r.Width \ cols, r.Height \ rows) - 10
            If size < 10 Then Exit Sub
            For p = 0 To points - 1
                Dim cell As New Rectangle(r.Left + (p Mod cols) * (r.Width \ cols), r.Top + (p \ cols) * (r.Height \ rows), size, size)
                Dim total = series.Where(Function(s) s.Display = SeriesDisplayEnum.Show AndAlso p < s.PointData.Count).Sum(Function(s) Math.Max(0, s.PointData(p).Y))
                If total <= 0 Then Continue For
                Dim angle As Single = ChartGroups(0).Pie.Start
                For Each s In series
                    If s.Display <> SeriesDisplayEnum.Show OrElse p >= s.PointData.Count OrElse s.PointData(p).Y <= 0 Then Continue For
                    Dim sweep = CSng(s.PointData(p).Y / total * 360)
                    Using b As New SolidBrush(s.LineStyle.Color)
                        g.FillPie(b, cell, angle, sweep)
                    End Using
                    If ChartGroups(0).ShowOutline Then g.DrawPie(Pens.Black, cell, angle, sweep)
                    angle += sweep
                Next
            Next
        End Sub

        Private Sub DrawBars(ByVal g As Graphics, ByVal r As Rectangle, ByVal series As ChartDataSeriesCollection, ByVal points As Integer)
            Dim f = Font
            Dim labelH = CInt(g.MeasureString("Ag", f).Height)
            mPlotRect = New Rectangle(r.Left + 60, r.Top, r.Width - 60, r.Height - labelH - 4)
            Dim shown = series.Where(Function(s) s.Display = SeriesDisplayEnum.Show).ToList()
            If shown.Count = 0 Then Exit Sub
            Dim stacked = ChartGroups(0).Stacked
            Dim maxY As Double = 0
            For p = 0 To points - 1
                Dim pp = p
                Dim vals = shown.Where(Function(s) pp < s.PointData.Count).Select(Function(s) CDbl(s.PointData(pp).Y))
                maxY = Math.Max(maxY, If(stacked, vals.Where(Function(v) v > 0).Sum(), If(vals.Any, vals.Max, 0)))
            Next
            If Not Double.IsNaN(ChartArea.AxisY.Max) Then maxY = ChartArea.AxisY.Max
            If maxY <= 0 Then maxY = 1
            g.DrawLine(Pens.Black, mPlotRect.Left, mPlotRect.Top, mPlotRect.Left, mPlotRect.Bottom)
            g.DrawLine(Pens.Black, mPlotRect.Left, mPlotRect.Bottom, mPlotRect.Right, mPlotRect.Bottom)
            ' The Y axis gets only two labels, the maximum and 0, with no ticks or gridlines
            ' between them, unlike C1Chart's annotated axis.
            g.DrawString(maxY.ToString("n0"), f, Brushes.Black, r.Left, mPlotRect.Top)
            g.DrawString("0", f, Brushes.Black, r.Left, mPlotRect.Bottom - labelH)
            Dim slot = mPlotRect.Width / points
            Dim cluster = slot * Math.Min(100, Math.Max(10, ChartGroups(0).Bar.ClusterWidth)) / 100
            For p = 0 To points - 1
                Dim x0 = mPlotRect.Left + p * slot + (slot - cluster) / 2
                Dim barW = If(stacked, cluster, cluster / shown.Count)
                Dim baseY As Double = 0
                For i = 0 To shown.Count - 1
                    Dim s = shown(i)
                    If p >= s.PointData.Count Then Continue For
                    ' A negative value is drawn with zero height and adds nothing to a stack,
                    ' unlike C1Chart, which draws negative bars below the origin.
                    Dim v = Math.Max(0, CDbl(s.PointData(p).Y))
                    Dim h = CSng(v / maxY * mPlotRect.Height)
                    Dim x = CSng(If(stacked, x0, x0 + i * barW))
                    Dim y = CSng(mPlotRect.Bottom - baseY / maxY * mPlotRect.Height - h)
                    Using b As New SolidBrush(s.LineStyle.Color)
                        g.FillRectangle(b, x, y, CSng(Math.Max(1, barW)), h)
                    End Using
                    If ChartGroups(0).ShowOutline Then g.DrawRectangle(Pens.Black, x, y, CSng(Math.Max(1, barW)), h)
                    If stacked Then baseY += v
                Next
                Dim text As String = Nothing
                If ChartArea.AxisX.ValueLabels.Items.TryGetValue(p, text) Then
                    g.DrawString(text, f, Brushes.Black, New RectangleF(CSng(mPlotRect.Left + p * slot), mPlotRect.Bottom + 2, CSng(slot), labelH), New StringFormat With {.Alignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter})
                End If
            Next
        End Sub
    End Class
End Namespace
