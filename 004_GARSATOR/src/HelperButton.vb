' Draws a round "i" button that switches its form into a click-for-help mode. The first left click
' captures the mouse, sets the help cursor and shows a hint in a shared InfoPopup. The next click
' is resolved to the window under the pointer. Clicking the button or its parent opens help for
' the whole form. Clicking another control fetches popup text from a help web service and shows it
' under that control. The capture state, LastHwnd and the single lazily made popup carry state
' from the first click to the second.
Option Explicit On

Imports System.Drawing.Drawing2D
Imports PELLANOR
Imports System.ComponentModel

''' <summary>
''' Together with CanExtend, this makes the designer offer a HelperNoPopup property on each Label
''' and store its value through GetHelperNoPopup and SetHelperNoPopup.
''' </summary>
<ProvideProperty("HelperNoPopup", GetType(Control))>
Public Class HelperButton
    Inherits Button
    Implements IExtenderProvider

    Private Shared Property mForeColor As Color = Color.FromArgb(59, 90, 111)
    ''' <summary>
    ''' All instances share this one brush and the StringFormat below, which centres the glyph both
    ''' ways.
    ''' </summary>
    Private Shared mMainBrush As Brush = New SolidBrush(mForeColor)
    Private Shared mStringFormat As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}

    ''' <summary>
    ''' This is replaced on every size change, so the constructor's resize to 40 px already swaps it
    ''' for a 32 pt font.
    ''' </summary>
    Private mFont As Font = New Font("Times New Roman", 10, FontStyle.Bold Or FontStyle.Italic)

    Private Const SC_CONTEXTHELP As Integer = &HF180
    Const WM_SYSCOMMAND As Integer = &H112

    Private mInfoPopup As InfoPopup
    Private lastControl As Control
    Private LastHwnd As IntPtr

    Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    Declare Auto Function WindowFromPoint Lib "user32.dll" (ByVal xPoint As Integer, ByVal yPoint As Integer) As IntPtr

    ''' <summary>
    ''' The result packs the screen position into one Integer: the low word is X and the high word
    ''' is Y. The Point(Integer) constructor splits it that way, so &amp;H00C80064 gives X=100 and
    ''' Y=200.
    ''' </summary>
    Declare Auto Function GetMessagePos Lib "user32.dll" () As Integer

    Declare Auto Function WindowFromPoint Lib "user32.dll" (ByVal Point As Drawing.Point) As IntPtr

    Declare Auto Function ShowWindow Lib "user32" (ByVal hWnd As Long, ByVal nCmdShow As Long) As Long

    ''' <summary>
    ''' Controls with no entry read as False, so only controls explicitly set to True suppress the
    ''' popup.
    ''' </summary>
    Private NoPopupControls As New Dictionary(Of Control, Boolean)

    ''' <summary>
    ''' The handle of the innermost visible control of this form at a screen point, as WindowFromPoint
    ''' gives it where user32 is there.
    ''' </summary>
    Private Function ControlFromPoint(ByVal ScreenPoint As Point) As IntPtr
        ' With no form the function returns IntPtr.Zero, which fails the "> 0" test in WndProc, so
        ' the click only ends help mode.
        Dim c As Control = Me.FindForm()
        If c Is Nothing Then Return IntPtr.Zero
        ' The loop descends one level per pass, using each child's own client coordinates, until
        ' no visible child contains the point; c is then the deepest control there.
        Do
            Dim child As Control = c.GetChildAtPoint(c.PointToClient(ScreenPoint), GetChildAtPointSkip.Invisible)
            If child Is Nothing Then Exit Do
            c = child
        Loop
        Return c.Handle
    End Function

    Public Sub New()
        MyBase.New()
        ' Without the Selectable style the button does not take focus when clicked.
        Me.SetStyle(ControlStyles.Selectable, False)
        Me.Cursor = Cursors.Hand
        Me.Size = New Size(40, 40)
    End Sub

#Region "Paint"

    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        MyBase.OnSizeChanged(e)

        If mFont IsNot Nothing Then mFont.Dispose()
        ' The font size is 80% of the height in points, so a 40 px button gets a 32 pt "i".
        mFont = New Font("Times New Roman", Me.Size.Height * 0.8F, FontStyle.Bold Or FontStyle.Italic)
    End Sub

    ''' <summary>
    ''' The ellipse is filled before anti-aliasing is switched on, and then gets a white border of
    ''' height/13 (about 3 px at 40 px). Setting Region to the same ellipse also limits where the
    ''' button takes clicks to the circle.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Dim mGpCircle As New GraphicsPath()
        mGpCircle.AddEllipse(Me.ClientRectangle)
        pevent.Graphics.FillPath(mMainBrush, mGpCircle)

        pevent.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Dim p As Pen = New Pen(Brushes.White, Me.Size.Height / 13)
        pevent.Graphics.DrawPath(p, mGpCircle)
        pevent.Graphics.DrawString("i", mFont, Brushes.White, Me.ClientRectangle, mStringFormat)
        Me.Region = New Region(mGpCircle)
        p.Dispose()
        mGpCircle.Dispose()
    End Sub

#End Region

#Region "Handle Input"



    ''' <summary>
    ''' The first left click enters help mode by taking capture. While capture is held, the next
    ''' left click anywhere on screen arrives here and is resolved.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Select Case m.Msg
            Case &H201 'LButtonDown
                If Me.Capture Then
                    Dim MousePos As Point
                    Try
                        MousePos = New Point(GetMessagePos())
                    Catch ex As Exception When TypeOf ex Is EntryPointNotFoundException OrElse TypeOf ex Is DllNotFoundException
                        ' No user32 (Mono): the pointer position is where the click is.
                        MousePos = Control.MousePosition
                    End Try
                    ' A click outside the parent's client area leaves help mode without showing
                    ' any help.
                    If Not Me.Parent.ClientRectangle.Contains(Me.Parent.PointToClient(MousePos)) Then
                        Me.Capture = False
                        Exit Sub
                    End If
                    Try
                        LastHwnd = WindowFromPoint(MousePos)
                    Catch ex As Exception When TypeOf ex Is EntryPointNotFoundException OrElse TypeOf ex Is DllNotFoundException
                        LastHwnd = ControlFromPoint(MousePos)
                    End Try
                    ' A zero handle means no window was found, so help mode just ends.
                    If LastHwnd.ToInt64 > 0 Then
                        If LastHwnd = Me.Handle OrElse LastHwnd = Me.Parent.Handle Then 'Clicked this button or its parent, show help
                            Help.ShowHelp(Me.Parent, "http://help.example?formname=" & Me.Parent.Name)
                            If mInfoPopup IsNot Nothing Then mInfoPopup.Visible = False
                        Else 'Get info
                            ' Clicks on the popup body or its label jump to noop: the message is
                            ' swallowed and capture is kept, so help mode continues.
                            If mInfoPopup IsNot Nothing AndAlso (mInfoPopup.Handle = LastHwnd OrElse mInfoPopup.InfoLabel.Handle = LastHwnd) Then
                                GoTo noop
                            ElseIf mInfoPopup IsNot Nothing AndAlso mInfoPopup.Button1.Handle = LastHwnd Then
                                mInfoPopup.Visible = False
                                Exit Sub
                            End If
                            ' FromHandle gives Nothing for windows that are not WinForms controls
                            ' of this process, and help mode then just ends.
                            lastControl = Control.FromHandle(LastHwnd)
                            If lastControl IsNot Nothing Then
                                Dim NoPopup As Boolean = False
                                NoPopupControls.TryGetValue(lastControl, NoPopup)
                                ' Flagged controls and GroupBoxes are treated like the popup
                                ' itself: the message is swallowed and help mode stays on.
                                If NoPopup OrElse TypeOf (lastControl) Is GroupBox Then GoTo noop
                                Dim hp As New no.galderel.webservices.helpprovider.HelpProvider
                                Dim text As no.galderel.webservices.helpprovider.PopupHelp
                                Dim rect As Rectangle = lastControl.Bounds
                                Dim DGV As DataGridView = TryCast(lastControl, DataGridView)
                                If DGV IsNot Nothing Then
                                    Dim pt = DGV.PointToClient(MousePos)
                                    Dim hit As DataGridView.HitTestInfo = DGV.HitTest(pt.X, pt.Y)
                                    ' For a grid, the help key is "gridName.columnName" (for
                                    ' example "dgvOrders.Amount") and the column header is sent as
                                    ' the text. The popup is anchored to the clicked cell; this is
                                    ' the header cell when RowIndex is -1.
                                    If hit.ColumnIndex >= 0 Then
                                        text = hp.GetPopupHelp(1, Me.Parent.Name, lastControl.Name & "." & DGV.Columns(hit.ColumnIndex).Name, DGV.Columns(hit.ColumnIndex).HeaderText, "nb-NO", True)
                                        ' The cell rectangle is in grid client coordinates, so it
                                        ' is mapped to the screen through the grid itself.
                                        rect = DGV.GetCellDisplayRectangle(hit.ColumnIndex, hit.RowIndex, True)
                                        rect = New Rectangle(DGV.PointToScreen(rect.Location), rect.Size)
                                    Else
                                        text = hp.GetPopupHelp(1, Me.Parent.Name, lastControl.Name, lastControl.Text, "nb-NO", True)
                                        ' A control's Location is relative to its own parent, so
                                        ' it is mapped to the screen through that parent.
                                        rect = New Rectangle(lastControl.Parent.PointToScreen(lastControl.Location), lastControl.Size)
                                    End If
                                Else
                                    text = hp.GetPopupHelp(1, Me.Parent.Name, lastControl.Name, lastControl.Text, "nb-NO", True)
                                    rect = New Rectangle(lastControl.Parent.PointToScreen(lastControl.Location), lastControl.Size)
                                End If
                                MakePopup(text.PopupText, rect, text.MoreInfoLink)
                            End If
                        End If
                    End If
                    ' Releasing capture raises WM_CAPTURECHANGED, which restores the hand cursor.
                    Me.Capture = False
                    Exit Sub
                Else
                    Me.Capture = True
                    Me.Cursor = Cursors.Help
                    ' The hint is skipped when the previous click hit the popup's close button.
                    If Not (mInfoPopup IsNot Nothing AndAlso mInfoPopup.Button1.Handle = LastHwnd) Then
                        MakePopup("Klikk på feltet/knappen du ønsker info om" & Chr(13) & Chr(10) &
                                    "eller klikk på info knappen på nytt for hjelp for hele bildet",
                                    New Rectangle(Me.Parent.PointToScreen(Me.Location), Me.Size))
                    End If
                End If
            Case &H202 'LButtonUp
                ' While in help mode, the button-up message is kept from the base Button handling.
                If Me.Capture Then Exit Sub
            Case &H215 'WM_CAPTURECHANGED
                ' This runs on any loss of capture, whether released here or taken by another
                ' window.
                Me.Cursor = Cursors.Hand
        End Select
        MyBase.WndProc(m)
' Reaching this label through GoTo skips MyBase.WndProc, so the message is consumed.
noop:
    End Sub

#End Region

    Private Sub MakePopup(ByVal text As String, ByVal RectAtScreen As Rectangle, Optional url As String = Nothing)
        ' The popup is a child of the parent, so it is placed at the target's bottom-left corner
        ' in the parent's client coordinates.
        Dim NewLoc As Point = Me.Parent.PointToClient(New Point(RectAtScreen.Left, RectAtScreen.Bottom))
        If mInfoPopup Is Nothing Then
            mInfoPopup = New InfoPopup()
            mInfoPopup.Visible = False
            Me.Parent.Controls.Add(mInfoPopup)
            mInfoPopup.Location = NewLoc
            mInfoPopup.InfoLabel.Text = text
            If Not String.IsNullOrWhiteSpace(url) Then
                mInfoPopup.LinkLabel.Tag = url
                mInfoPopup.LinkLabel.Visible = True
            End If
            mInfoPopup.BringToFront()
        Else
            ' The popup is hidden while it is moved and its text changed, then shown once at the
            ' end.
            mInfoPopup.Visible = False
            mInfoPopup.Location = NewLoc
            mInfoPopup.InfoLabel.Text = text
            If Not String.IsNullOrWhiteSpace(url) Then
                mInfoPopup.LinkLabel.Tag = url
                mInfoPopup.LinkLabel.Visible = True
            Else
                mInfoPopup.LinkLabel.Visible = False
            End If
            mInfoPopup.BringToFront()
        End If
        ' The label is shrunk to the parent client size less 22 px each way, for example 378x278
        ' in a 400x300 parent. This only happens when that size is narrower than the current
        ' maximum or shorter than the label.
        Dim ClientSz = Size.Subtract(Me.Parent.ClientSize, New Size(22, 22))
        If ClientSz.Width < mInfoPopup.InfoLabel.MaximumSize.Width OrElse ClientSz.Height < mInfoPopup.InfoLabel.Height Then
            mInfoPopup.InfoLabel.MaximumSize = ClientSz
        End If
        ' On bottom overflow the popup flips above the target. For example, a target at y=250 that
        ' is 20 tall puts the popup's top at 270; a 60 px popup then moves to 190, so its bottom
        ' meets the target's top at 250.
        If mInfoPopup.Bottom + Me.Parent.Padding.Bottom > Me.Parent.ClientRectangle.Bottom Then
            mInfoPopup.Top -= (mInfoPopup.Height + RectAtScreen.Height)
            ' If flipping pushes the popup past the top, it is pinned to the top and shifted right
            ' by the target's width so it sits beside the target.
            If mInfoPopup.Top < Me.Parent.ClientRectangle.Top Then
                mInfoPopup.Top = Me.Parent.ClientRectangle.Top
                mInfoPopup.Left += RectAtScreen.Width
            End If
        End If
        If mInfoPopup.Right + Me.Parent.Padding.Right + 3 > Me.Parent.ClientRectangle.Right Then
            ' The right edge is pulled back to the client edge, minus padding and a 3 px margin.
            mInfoPopup.Left = Me.Parent.ClientRectangle.Right - mInfoPopup.Width - Me.Parent.Padding.Right - 3
        End If
        mInfoPopup.Visible = True
    End Sub

    Public Function CanExtend(extendee As Object) As Boolean Implements IExtenderProvider.CanExtend
        ' Only Labels get the property in the designer, while Get and Set accept any control.
        Return TypeOf (extendee) Is Label
    End Function

    ''' <summary>
    ''' Angir om kontrollen ikke skal vise hjelpepopup.
    ''' </summary>
    Public Function GetHelperNoPopup(ByVal ctrl As Control) As Boolean
        Dim ret As Boolean = False
        ' A control that was never set gives False.
        NoPopupControls.TryGetValue(ctrl, ret)
        Return ret
    End Function

    ''' <summary>
    ''' Angir om kontrollen ikke skal vise hjelpepopup.
    ''' </summary>
    Public Sub SetHelperNoPopup(ByVal ctrl As Control, ByVal value As Boolean)
        ' A False value is stored as an entry rather than removed, which reads the same as having
        ' no entry.
        NoPopupControls(ctrl) = value
    End Sub
End Class
