' Stand-in for the third-party UIComponents library (XPPanel accordion controls) that MainFormNew uses.
' No registry serves it; only the members MainFormNew calls are here, written from its designer code:
' an XPPanelGroup stacks XPPanels, a panel's caption click expands or collapses it (Expanding is raised
' before it opens), and an ItemLayoutPanel lists its links one under the other.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Enum XPPanelState
    Expanded
    Collapsed
End Enum

Public Enum CornerType
    None
    TopRounded
    AllRounded
End Enum

Public Enum BackgroundStyle
    Solid
    Gradient
    Alpha
End Enum

<Serializable>
Public Class GradientColor
    Public Property Start As Color = Color.White
    Public Property [End] As Color = Color.LightGray
End Class

Public Class ColorPair
    Public Property Foreground As Color = Color.Black
End Class

Public Class ImageItems
    Public Property ImageSet As ImageSet
    Public Property Normal As Integer = -1
    Public Property Highlight As Integer = -1
    Public Property Pressed As Integer = -1
    Public Property Disabled As Integer = -1
End Class

Public Class ImageSet
    Inherits Component
    Public ReadOnly Property Images As New List(Of Image)
    Public Property Size As Size = New Size(16, 16)
    Public Property TransparentColor As Color = Color.Empty
End Class

''' <summary>
''' Stacks its XPPanels from the top in the order the designer docks them (the last added on top).
''' </summary>
Public Class XPPanelGroup
    Inherits Panel
    Implements ISupportInitialize

    Public Property PanelGradient As GradientColor = New GradientColor

    Public Sub New()
        AutoScroll = True
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        PerformLayout()
    End Sub

    Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
        MyBase.OnLayout(levent)
        Dim y As Integer = 4 + AutoScrollPosition.Y
        Dim total As Integer = 4
        For Each c As Control In Controls
            If OwnVisible(c) Then total += c.Height + 6
        Next
        ' Room is kept for the vertical scroll bar when the panels need it, so no horizontal one appears.
        Dim w As Integer = Width - 8 - If(total > Height, SystemInformation.VerticalScrollBarWidth, 0)
        For i As Integer = Controls.Count - 1 To 0 Step -1
            Dim c = Controls(i)
            If OwnVisible(c) Then
                c.SetBounds(4, y, Math.Max(w, 50), c.Height)
                y += c.Height + 6
            End If
        Next
    End Sub

    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        If PanelGradient Is Nothing OrElse ClientRectangle.Width = 0 OrElse ClientRectangle.Height = 0 Then
            MyBase.OnPaintBackground(e)
            Return
        End If
        Using b As New LinearGradientBrush(ClientRectangle, PanelGradient.Start, PanelGradient.End, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(b, ClientRectangle)
        End Using
    End Sub
End Class

''' <summary>
''' A panel with a caption bar. A click on the caption expands or collapses it.
''' </summary>
Public Class XPPanel
    Inherits Panel

    Public Event Expanding As EventHandler

    Private mCaptionHeight As Integer
    Private mPanelState As XPPanelState = XPPanelState.Expanded
    Private mCaption As String = String.Empty

    Public Sub New()
        Me.New(25)
    End Sub

    Public Sub New(captionHeight As Integer)
        mCaptionHeight = captionHeight
        DoubleBuffered = True
        Height = captionHeight
    End Sub

    Public Property AnimationRate As Integer
    Public Property CaptionCornerType As CornerType
    Public ReadOnly Property CaptionGradient As New GradientColor
    Public Property CaptionGradientMode As LinearGradientMode
    Public Property CaptionUnderline As Color
    Public ReadOnly Property CollapsedGlyphs As New ImageItems
    Public ReadOnly Property ImageItems As New ImageItems
    Public Property HorzAlignment As StringAlignment
    Public Property VertAlignment As StringAlignment
    Public ReadOnly Property PanelGradient As New GradientColor
    Public Property PanelGradientMode As LinearGradientMode
    Public ReadOnly Property TextColors As New ColorPair
    Public ReadOnly Property TextHighlightColors As New ColorPair

    Public Property Caption As String
        Get
            Return mCaption
        End Get
        Set(value As String)
            mCaption = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    Public Property PanelState As XPPanelState
        Get
            Return mPanelState
        End Get
        Set(value As XPPanelState)
            If value = mPanelState Then Return
            If value = XPPanelState.Expanded Then RaiseEvent Expanding(Me, EventArgs.Empty)
            mPanelState = value
            UpdateHeight()
        End Set
    End Property

    ''' <summary>
    ''' A collapsed panel is only as high as its caption; its items are clipped away.
    ''' </summary>
    Friend Sub UpdateHeight()
        Dim h = mCaptionHeight
        If mPanelState = XPPanelState.Expanded Then
            For Each c As Control In Controls
                If OwnVisible(c) Then h = Math.Max(h, mCaptionHeight + c.Height + 4)
            Next
        End If
        Height = h
        If Parent IsNot Nothing Then Parent.PerformLayout()
        Invalidate()
    End Sub

    Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
        MyBase.OnLayout(levent)
        For Each c As Control In Controls
            c.SetBounds(2, mCaptionHeight + 2, Math.Max(Width - 4, 10), c.Height)
        Next
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.Y <= mCaptionHeight Then
            PanelState = If(mPanelState = XPPanelState.Expanded, XPPanelState.Collapsed, XPPanelState.Expanded)
        End If
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim r As New Rectangle(0, 0, Math.Max(Width - 1, 1), Math.Max(mCaptionHeight - 1, 1))
        Using b As New LinearGradientBrush(r, CaptionGradient.Start, CaptionGradient.End, CaptionGradientMode)
            e.Graphics.FillRectangle(b, r)
        End Using
        Dim x As Integer = 6
        If ImageItems.ImageSet IsNot Nothing AndAlso ImageItems.Normal >= 0 AndAlso ImageItems.Normal < ImageItems.ImageSet.Images.Count Then
            Dim img = ImageItems.ImageSet.Images(ImageItems.Normal)
            If img IsNot Nothing Then
                e.Graphics.DrawImage(img, x, Math.Max((mCaptionHeight - img.Height) \ 2, 0))
                x += img.Width + 6
            End If
        End If
        Using tb As New SolidBrush(TextColors.Foreground)
            Using sf As New StringFormat With {.Alignment = HorzAlignment, .LineAlignment = VertAlignment}
                e.Graphics.DrawString(mCaption, Font, tb, New RectangleF(x, 0, Math.Max(Width - x - 4, 1), mCaptionHeight), sf)
            End Using
        End Using
        If mPanelState = XPPanelState.Expanded Then
            Using pb As New SolidBrush(PanelGradient.Start)
                e.Graphics.FillRectangle(pb, 0, mCaptionHeight, Width, Math.Max(Height - mCaptionHeight, 0))
            End Using
        End If
    End Sub
End Class

''' <summary>
''' Lists its child controls one under the other and sizes itself to them.
''' </summary>
Public Class ItemLayoutPanel
    Inherits Panel
    Implements ISupportInitialize

    Public Property BackgroundStyle As BackgroundStyle
    Public Property PanelGradient As GradientColor = New GradientColor

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        PerformLayout()
    End Sub

    Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
        MyBase.OnLayout(levent)
        Dim y As Integer = 4
        ' Links keep the designer's order: the first added is listed first.
        For Each c As Control In Controls
            If OwnVisible(c) Then
                c.Location = New Point(8, y)
                c.Width = Math.Max(Width - 16, 10)
                y += c.Height + 4
            End If
        Next
        If Height <> y + 4 Then
            Height = y + 4
            Dim p = TryCast(Parent, XPPanel)
            If p IsNot Nothing Then p.UpdateHeight()
        End If
    End Sub

    Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        AddHandler e.Control.VisibleChanged, Sub() PerformLayout()
    End Sub
End Class

Friend Module Layout
    ''' <summary>
    ''' The control's own Visible flag, also while its form is not shown yet (Control.Visible then says False).
    ''' </summary>
    Friend Function OwnVisible(c As Control) As Boolean
        Dim f = GetType(Control).GetField("is_visible", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If f IsNot Nothing Then Return CBool(f.GetValue(c))
        Dim m = GetType(Control).GetMethod("GetState", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If m IsNot Nothing Then Return CBool(m.Invoke(c, New Object() {2}))
        Return c.Visible
    End Function
End Module
