''' <summary>
''' Collects a handwritten signature from mouse drags and returns it as a cropped image. While the
''' button is held, MouseMove appends points to mCurrentWriting and repaints. MouseUp moves that
''' stroke into mRememberInk if it has more than two points. Paint draws every stroke as connected
''' lines through RenderSignature. Button1 turns the saved strokes into a bitmap, raises
''' SignatureWritten and closes the form with OK.
''' </summary>
Public Class SignaturePanel

    Dim mMouseDown As Boolean
    ''' <summary>
    ''' Saved strokes, each an ordered list of client-area points; only strokes with three or more
    ''' points are added here.
    ''' </summary>
    Dim mRememberInk As New List(Of List(Of Point))
    Dim mCurrentWriting As New List(Of Point)

    ' Class Events
    Public Event SignatureWritten As EventHandler(Of SignatureWrittenEventArgs)

    ' Class Event Handlers
    Private Sub SignaturePanel_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        mMouseDown = True
    End Sub

    Private Sub SignaturePanel_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If mMouseDown Then
            mCurrentWriting.Add(e.Location)
            ' Refresh repaints immediately, so the stroke grows as the mouse moves.
            Me.Refresh()
        End If
    End Sub

    Private Sub SignaturePanel_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        ' A stroke of zero to two points, such as a bare click, is dropped.
        If mCurrentWriting.Count > 2 Then
            mRememberInk.Add(mCurrentWriting)
        End If
        ' A new list is created instead of clearing the old one, because mRememberInk now holds
        ' that list.
        mCurrentWriting = New List(Of Point)
        mMouseDown = False
    End Sub

    Private Sub SignaturePanel_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        RenderSignature(e.Graphics)
    End Sub

    ' Class Methods

    Private Sub RenderSignature(e As Graphics)
        Using lPen As New Pen(Brushes.Black)

            For Each writing In mRememberInk
                e.DrawLines(lPen, writing.ToArray)
            Next

            ' DrawLines needs at least two points, so this guard is needed; saved strokes always
            ' have three or more.
            If mCurrentWriting.Count > 1 Then e.DrawLines(lPen, mCurrentWriting.ToArray)
        End Using
    End Sub

    Private Function GetSignatureImage() As Image
        ' A non-zero Count converts to True, so the image branch runs only when at least one
        ' stroke exists; otherwise the result is Nothing.
        If mRememberInk.Count Then

            Dim lMinX As Integer = mRememberInk(0)(0).X
            Dim lMinY As Integer = mRememberInk(0)(0).Y
            Dim lMaxX As Integer
            Dim lMaxY As Integer

            For Each writing In mRememberInk

                For Each lPoint In writing
                    If lPoint.X > lMaxX Then lMaxX = lPoint.X
                    If lPoint.Y > lMaxY Then lMaxY = lPoint.Y
                    If lPoint.X < lMinX Then lMinX = lPoint.X
                    If lPoint.Y < lMinY Then lMinY = lPoint.Y
                Next

            Next

            For Each lPoint In mCurrentWriting
                If lPoint.X > lMaxX Then lMaxX = lPoint.X
                If lPoint.Y > lMaxY Then lMaxY = lPoint.Y
                If lPoint.X < lMinX Then lMinX = lPoint.X
                If lPoint.Y < lMinY Then lMinY = lPoint.Y
            Next

            ' Bounds are inclusive: points spanning X 10..50 and Y 5..25 give a 41 by 21 bitmap.
            Dim lRetVal As New System.Drawing.Bitmap(lMaxX - lMinX + 1, lMaxY - lMinY + 1)

            Dim lGraphics = Graphics.FromImage(lRetVal)
            ' Shifting by the minimum puts the top-left ink point at the bitmap origin, so
            ' RenderSignature can draw with the stored coordinates.
            lGraphics.TranslateTransform(0 - lMinX, 0 - lMinY)

            RenderSignature(lGraphics)
            lGraphics.Dispose()

            Return lRetVal
        Else
            Return Nothing
        End If
    End Function

    ' Interface Controls Event Handlers
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim lGo As Boolean = False
        If mRememberInk.Count Then
            lGo = True
        ElseIf MessageBox.Show("Det er ikke skrevet noen signatur." & vbCrLf & "Bekreft at du ønsker å godta en blank signatur", "Bekreft blank signatur", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.No Then
            lGo = True
        End If

        If lGo Then
            Dim lArgs As New SignatureWrittenEventArgs
            lArgs.Signature = GetSignatureImage()
            ' The event is raised before Close, so handlers get the image while the form is still
            ' open.
            RaiseEvent SignatureWritten(Me, lArgs)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class

Public Class SignatureWrittenEventArgs
    Inherits EventArgs

    Public Signature As Image
    Public SignatureData As Byte()

End Class
