''' <summary>
''' Paints a Button with ButtonRenderer. It reads the non-public MouseIsOver and MouseIsDown
''' properties by reflection to choose the pressed, hot or normal face. If a lookup returns Nothing,
''' the null-conditional yields Nothing, CBool turns it into False, and that state is never drawn.
''' In the hot state, a rectangle inset 3 pixels on each side is filled with HoverColor. The
''' BackColor setter derives HoverColor by scaling red, green and blue by 0.9 and keeping alpha, so
''' (200, 100, 50) becomes (180, 90, 45). Text is drawn last, centred and wrapped over the whole
''' client area.
''' </summary>
Public Class ColoredButton
    Inherits Button

    Private HoverColor As Color
    Private MouseIsOver As Reflection.PropertyInfo
    Private MouseIsDown As Reflection.PropertyInfo

    Public Sub New()
        MouseIsOver = Me.GetType.GetProperty("MouseIsOver", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        MouseIsDown = Me.GetType.GetProperty("MouseIsDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
    End Sub

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        System.Windows.Forms.ButtonRenderer.DrawParentBackground(pevent.Graphics, ClientRectangle, Me)

        If CBool(MouseIsDown?.GetValue(Me)) Then
            System.Windows.Forms.ButtonRenderer.DrawButton(pevent.Graphics, ClientRectangle, Focused, System.Windows.Forms.VisualStyles.PushButtonState.Pressed)
        ElseIf CBool(MouseIsOver?.GetValue(Me)) Then
            System.Windows.Forms.ButtonRenderer.DrawButton(pevent.Graphics, ClientRectangle, Focused, System.Windows.Forms.VisualStyles.PushButtonState.Hot)

            Dim HoverRect As System.Drawing.Rectangle
            HoverRect = New System.Drawing.Rectangle(Me.ClientRectangle.X + 3, Me.ClientRectangle.Y + 3, Me.ClientRectangle.Width - 6, Me.ClientRectangle.Height - 6)
            Using HoverBrush As New SolidBrush(HoverColor)
                pevent.Graphics.FillRectangle(HoverBrush, HoverRect)
            End Using
        Else
            System.Windows.Forms.ButtonRenderer.DrawButton(pevent.Graphics, ClientRectangle, Focused, System.Windows.Forms.VisualStyles.PushButtonState.Normal)
        End If

        System.Windows.Forms.TextRenderer.DrawText(pevent.Graphics, Me.Text, Font, ClientRectangle, ForeColor, System.Windows.Forms.TextFormatFlags.WordBreak Or System.Windows.Forms.TextFormatFlags.VerticalCenter Or System.Windows.Forms.TextFormatFlags.HorizontalCenter)
    End Sub

    Public Overrides Property BackColor As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(value As System.Drawing.Color)
            MyBase.BackColor = value
            HoverColor = Color.FromArgb(value.A, value.R * 0.9, value.G * 0.9, value.B * 0.9)
        End Set
    End Property

End Class
