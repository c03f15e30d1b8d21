''' <summary>
''' Owner-drawn strip of overlapping, slanted tabs whose captions come from a BindingList. Paint
''' measures every caption, builds one rectangle per tab and caches them so MouseClick can map a
''' click to an index. Setting SelectedIndex, or any list change, invalidates the control, and a new
''' index also raises SelectedIndexChanged.
''' </summary>
Public Class TabStrip
  Public Event SelectedIndexChanged As EventHandler(Of TabStripSelectedIndexChangedEventArgs)
  Private WithEvents mTabs As New ComponentModel.BindingList(Of String)
  Private mSelectedIndex As Integer
  ''' <summary>
  ''' Filled only by Paint, so clicks before the first paint do nothing.
  ''' </summary>
  Private mRectangels() As RectangleF
#Region "Public props"
  Public Property Tabs() As ComponentModel.BindingList(Of String)
    Get
      Return mTabs
    End Get
    Set(ByVal value As ComponentModel.BindingList(Of String))
      ' Assigning through the WithEvents field moves the ListChanged hookup to the new list but
      ' does not repaint. The list may be Nothing, which Paint skips.
      mTabs = value
    End Set
  End Property
  Public Property SelectedIndex() As Integer
    Get
      Return mSelectedIndex
    End Get
    Set(ByVal value As Integer)
      ' No range check: an index outside the list selects nothing visually but still raises the
      ' event.
      If value <> mSelectedIndex Then
        mSelectedIndex = value
        Me.Invalidate()
        RaiseEvent SelectedIndexChanged(Me, New TabStripSelectedIndexChangedEventArgs)
      End If
    End Set
  End Property
#End Region
#Region " Eventhandlers "
  Private Sub TabStrip_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
    If mRectangels Is Nothing Then Return
    ' Min guards against tabs added since the last paint. Where rectangles overlap, the lower
    ' index wins.
    For i As Integer = 0 To Math.Min(mTabs.Count, mRectangels.Length) - 1
      If mRectangels(i).Contains(e.Location) Then
        Me.SelectedIndex = i
        Return
      End If
    Next
  End Sub
#End Region
#Region "Draw"
  Private Sub TabStrip_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    If Not mTabs Is Nothing AndAlso mTabs.Count > 0 Then
      Dim X(mTabs.Count - 1) As Single
      Dim W(mTabs.Count - 1) As Single
      Dim R(mTabs.Count - 1) As RectangleF
      X(0) = 0
      W(0) = e.Graphics.MeasureString(mTabs(0), Me.Font).Width + Me.Height + 4
      R(0) = New RectangleF(X(0), 0, W(0), Me.Height)

      For i As Integer = 1 To mTabs.Count - 1
        W(i) = e.Graphics.MeasureString(mTabs(i), Me.Font).Width + Me.Height + 4
        ' Each tab starts Height − 6 before the previous one ends. With Height 20 and a 50-pixel
        ' caption, W is 74 and the next X is 0 + 74 − 20 + 6 = 60.
        X(i) = X(i - 1) + W(i - 1) - Me.Height + 6
        R(i) = New RectangleF(X(i), 0, W(i), Me.Height)
      Next
      mRectangels = R

      ' Tabs right of the selection are drawn right to left, then the left ones, and the selected
      ' tab last, so it overlaps both neighbours.
      For i As Integer = mTabs.Count - 1 To mSelectedIndex + 1 Step -1
        DrawTab(e.Graphics, mRectangels(i), 4, SystemColors.ControlDark, SystemColors.Control, SystemColors.ControlDarkDark, mTabs(i))
      Next
      ' Min keeps the last index inside the list when SelectedIndex is past the end.
      For i As Integer = 0 To Math.Min(mSelectedIndex, mTabs.Count) - 1
        DrawTab(e.Graphics, mRectangels(i), 4, SystemColors.ControlDark, SystemColors.Control, SystemColors.ControlDarkDark, mTabs(i))
      Next
      If mSelectedIndex >= 0 AndAlso mSelectedIndex < mTabs.Count Then DrawTab(e.Graphics, mRectangels(mSelectedIndex), 4, SystemColors.Control, SystemColors.Window, SystemColors.ControlDarkDark, mTabs(mSelectedIndex))
    End If
  End Sub
#End Region
  Private Sub DrawTab(ByVal g As Graphics, ByVal rec As RectangleF, ByVal rad As Integer, ByVal DarkColor As Color, ByVal LightColor As Color, ByVal BorderColor As Color, ByVal Text As String)
    Dim mPath As New Drawing2D.GraphicsPath
    mPath.AddLine(rec.Left, rec.Bottom, rec.Left + rec.Height - rad, rec.Top + rad)
    mPath.AddArc(rec.Left + rec.Height - rad, rec.Top, rad * 4, rad * 4, -135, 45)
    mPath.AddArc(rec.Right - rad * 2, rec.Top, rad * 2, rad * 2, -90, 90)
    mPath.AddLine(rec.Right, rec.Top + rad, rec.Right, rec.Bottom)
    ' The brush rectangle sits at the origin; this matches because every tab's Top is 0 and the
    ' gradient is vertical.
    Dim mBrush As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, CInt(rec.Width), CInt(rec.Height)), LightColor, DarkColor, Drawing2D.LinearGradientMode.Vertical)
    g.FillPath(mBrush, mPath)
    Dim mPen As New Pen(BorderColor)
    g.DrawPath(mPen, mPath)
    ' Text starts one Height in, clearing the slanted left edge.
    g.DrawString(Text, Me.Font, Brushes.Black, New RectangleF(rec.Left + rec.Height, rec.Top + 2, rec.Width - rec.Height - rad, rec.Height - 4))
    mPen.Dispose()
    mBrush.Dispose()
    mPath.Dispose()
  End Sub
  Private Sub mTabs_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles mTabs.ListChanged
    Me.Invalidate()
  End Sub
End Class

Public Class TabStripSelectedIndexChangedEventArgs
  Inherits EventArgs
  Public Sub New()
  End Sub
End Class
