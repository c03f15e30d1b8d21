' Paints each item of a checked list as a push button with its check glyph on the left. OnDrawItem
' filters out indexes it cannot draw and passes the item's check state, hover bit, text, font and
' colour to DrawCheckBox. DrawCheckBox uses the same middle-left layout as CheckBoxButton with a
' fixed 5-pixel check padding. The item height can be forced through MyItemHeight.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.ButtonRenderer
Imports System.Windows.Forms.VisualStyles.PushButtonState
Imports System.Windows.Forms.CheckBoxRenderer
Imports System.Windows.Forms.VisualStyles.CheckBoxState
Imports System.Windows.Forms.TextRenderer
Imports System.Windows.Forms.TextFormatFlags

Public Class CheckedListBox
    Inherits System.Windows.Forms.CheckedListBox

    ''' <summary>
    ''' The getter returns MyItemHeight when it is non-zero and otherwise the base height. The
    ''' setter discards its value, so MyItemHeight is the only way to change the height here.
    ''' </summary>
    Public Overrides Property ItemHeight As Integer
        Get
            If MyItemHeight = 0 Then
                Return MyBase.ItemHeight
            Else
                Return MyItemHeight
            End If
        End Get
        Set(value As Integer)

        End Set
    End Property

    Private Property UseCompatibleTextRendering As Boolean

    Public Property MyItemHeight As Integer
    Public Property DoNotShowSelection As Boolean
    Public Property AlternatingColor As Color
    Private idealCheckSize As Integer = 13

    Protected Overrides Sub OnDrawItem(e As System.Windows.Forms.DrawItemEventArgs)
        ' An index at or past the item count is left to the base class to draw.
        If e.Index >= Items.Count Then
            MyBase.OnDrawItem(e)
            Exit Sub
        End If
        ' A negative index, such as -1 for an empty list, draws nothing.
        If e.Index < 0 Then Exit Sub
        e.DrawBackground()
        ' The masked state converts to a Boolean: any non-zero HotLight bit gives True.
        DrawCheckBox(e.Graphics, e.Bounds, GetItemCheckState(e.Index), e.State And DrawItemState.HotLight, GetItemText(Items(e.Index)), e.Font, ForeColor)
    End Sub

    Private Sub DrawCheckBox(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal checkstate As System.Windows.Forms.CheckState, MouseIsOver As Boolean, ByVal text As String, ByVal font As Font, ByVal forecolor As Color)
        Dim clientRectangle As Rectangle
        clientRectangle = bounds

        Dim ClientSpace As Rectangle
        Dim ImageRectangle As Rectangle
        Dim TextRectangle As Rectangle

        Dim CheckPadding As New Padding(5)
        Dim CheckSize As Size

        ClientSpace = New Rectangle(clientRectangle.X + Padding.Left, clientRectangle.Y + Padding.Top, clientRectangle.Width - Padding.Horizontal, clientRectangle.Height - Padding.Vertical)
        CheckSize = GetGlyphSize(g, CheckedNormal)
        CheckSize.Width += CheckPadding.Horizontal
        CheckSize.Height += CheckPadding.Vertical
        ' Example: a 30-high item with no control padding has a glyph height of 13 + 10 = 23. (30
        ' - 23) / 2 = 3.5 rounds half-to-even to 4, and the top padding of 5 brings the glyph 9
        ' pixels down. Only the Location is used later.
        ImageRectangle = New Rectangle(New Point(ClientSpace.X + CheckPadding.Left, ClientSpace.Y + ((ClientSpace.Height - CheckSize.Height) / 2) + CheckPadding.Top), CheckSize)
        TextRectangle = New Rectangle(ClientSpace.X + CheckSize.Width, ClientSpace.Y, ClientSpace.Width - CheckSize.Width, ClientSpace.Height)

        ButtonRenderer.DrawParentBackground(g, clientRectangle, Me)

        Select Case checkstate
            Case CheckState.Checked
                ' Item buttons are always drawn as unfocused.
                DrawButton(g, clientRectangle, False, Pressed)
                CheckBoxRenderer.DrawCheckBox(g, ImageRectangle.Location, CheckedNormal)

            Case CheckState.Indeterminate
                DrawButton(g, clientRectangle, False, Pressed)
                CheckBoxRenderer.DrawCheckBox(g, ImageRectangle.Location, MixedNormal)

            Case CheckState.Unchecked
                If MouseIsOver Then
                    DrawButton(g, clientRectangle, False, Hot)
                Else
                    DrawButton(g, clientRectangle, False, Normal)
                End If

                CheckBoxRenderer.DrawCheckBox(g, ImageRectangle.Location, UncheckedNormal)

        End Select

        ' Without HorizontalCenter, item text is left-aligned, centred vertically and wrapped
        ' within the space to the right of the glyph.
        DrawText(g, text, font, TextRectangle, forecolor, VerticalCenter Or WordBreak)
    End Sub

End Class
