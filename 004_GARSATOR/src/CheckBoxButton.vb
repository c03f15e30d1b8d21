' Draws a CheckBox as a push button with its check glyph inside. The constructor sets an 8-pixel
' inner padding and the button-face colour, and mouse enter and leave keep a hover flag. OnPaint
' lays out a glyph rectangle and a caption rectangle from Padding, CheckPadding and CheckAlign. It
' then paints the parent background, a button face chosen from CheckState, the glyph and the
' caption, in that order. Checked and indeterminate states look pressed, and only the unchecked
' state shows hover.
#Region "Imports"

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.VisualStyles.CheckBoxState
Imports System.Windows.Forms.VisualStyles.PushButtonState

#End Region

Public Class CheckBoxButton
    Inherits CheckBox

    Public Sub New()
        ' Padding insets the area that OnPaint splits between the glyph and the caption.
        Padding = New Padding(8)
        BackColor = SystemColors.ButtonFace
    End Sub

    ''' <summary>
    ''' Read only in the Unchecked branch of OnPaint, to choose the hot face.
    ''' </summary>
    Private MouseIsOver As Boolean

    Protected Overrides Sub OnMouseEnter(ByVal eventargs As System.EventArgs)
        MyBase.OnMouseEnter(eventargs)
        MouseIsOver = True
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal eventargs As System.EventArgs)
        MyBase.OnMouseLeave(eventargs)
        MouseIsOver = False
    End Sub

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)

        'The Control's space.
        Dim clientRectangle As Rectangle = Me.ClientRectangle

        'Used for the check and the caption.
        Dim checkRectangle As Rectangle = New Rectangle(clientRectangle.X + Padding.Left,
                                                        clientRectangle.Y + Padding.Top,
                                                        clientRectangle.Width - Padding.Horizontal,
                                                        clientRectangle.Height - Padding.Vertical)

        'Used to draw the caption only
        Dim captionRectangle As Rectangle

        'Used to draw the check only.
        Dim checkSize As Size = CheckBoxRenderer.GetGlyphSize(pevent.Graphics, CheckedNormal)
        ' The glyph size is grown by CheckPadding so the caption starts past the glyph and its
        ' padding. Example: a 13 by 13 glyph with CheckPadding 5 on every side becomes 23 by 23.
        checkSize.Width += CheckPadding.Horizontal
        checkSize.Height += CheckPadding.Vertical

        Dim checkLocation As Point

        Select Case Me.CheckAlign

            'Place the glyph on the left
            'Place the caption center in the remaining space
            Case System.Drawing.ContentAlignment.MiddleLeft
                ' The "/" gives a Double that is rounded to Integer with round-half-to-even.
                ' Example: a 40-high checkRectangle and a 23-high checkSize give 8.5, which rounds
                ' to 8, and CheckPadding.Top is then added.
                checkLocation = New Point(checkRectangle.X + CheckPadding.Left, checkRectangle.Y + ((checkRectangle.Height - checkSize.Height) / 2) + CheckPadding.Top)
                captionRectangle = New Rectangle(checkRectangle.X + checkSize.Width, checkRectangle.Y, checkRectangle.Width - checkSize.Width, checkRectangle.Height)

                'Place the Glyph top-center
                'Place the caption bottom-center.
            Case System.Drawing.ContentAlignment.TopCenter
                ' TopCenter centres the glyph horizontally at the top and gives the caption the
                ' full width below it.
                checkLocation = New Point(checkRectangle.X + ((checkRectangle.Width - checkSize.Width) / 2) + CheckPadding.Left, checkRectangle.Y + CheckPadding.Top)
                captionRectangle = New Rectangle(checkRectangle.X, checkRectangle.Y + checkSize.Height, checkRectangle.Width, checkRectangle.Height - checkSize.Height)

            Case Else
                ' Any other alignment falls back to the middle-left layout.
                checkLocation = New Point(checkRectangle.X + CheckPadding.Left, checkRectangle.Y + ((checkRectangle.Height - checkSize.Height) / 2) + CheckPadding.Top)
                captionRectangle = New Rectangle(checkRectangle.X + checkSize.Width, checkRectangle.Y, checkRectangle.Width - checkSize.Width, checkRectangle.Height)

        End Select

        ' The parent background is painted first so the button's rounded corners show what lies
        ' behind the control.
        ButtonRenderer.DrawParentBackground(pevent.Graphics, ClientRectangle, Me)

        'Draw the Control
        Select Case CheckState
            Case CheckState.Checked
                ' Checked is drawn pressed whatever the mouse is doing.
                ButtonRenderer.DrawButton(pevent.Graphics, ClientRectangle, Focused, PushButtonState.Pressed)
                CheckBoxRenderer.DrawCheckBox(pevent.Graphics, checkLocation, CheckBoxState.CheckedNormal)

            Case CheckState.Indeterminate
                ButtonRenderer.DrawButton(pevent.Graphics, ClientRectangle, Focused, PushButtonState.Pressed)
                CheckBoxRenderer.DrawCheckBox(pevent.Graphics, checkLocation, CheckBoxState.MixedNormal)

            Case CheckState.Unchecked

                If MouseIsOver Then
                    ButtonRenderer.DrawButton(pevent.Graphics, ClientRectangle, Focused, PushButtonState.Hot)
                Else
                    ButtonRenderer.DrawButton(pevent.Graphics, ClientRectangle, Focused, PushButtonState.Normal)
                End If

                CheckBoxRenderer.DrawCheckBox(pevent.Graphics, checkLocation, CheckBoxState.UncheckedNormal)

        End Select

        ' The caption is always centred and word-wrapped inside captionRectangle, whatever
        ' TextAlign the base class holds.
        TextRenderer.DrawText(pevent.Graphics, Text, Font, captionRectangle, ForeColor, TextFormatFlags.WordBreak Or TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter)

        'Raise the event.
        RaisePaintEvent(Nothing, pevent)
    End Sub

    ''' <summary>
    ''' If never set, this padding is all zero and the glyph sits flush against the padded area.
    ''' </summary>
    Public Property CheckPadding As Padding

    ''' <summary>
    ''' Reports MiddleCenter, the alignment OnPaint really uses for the caption.
    ''' </summary>
    Public ReadOnly Property TextAlign As System.Drawing.ContentAlignment
        Get
            Return System.Drawing.ContentAlignment.MiddleCenter
        End Get
    End Property

End Class
