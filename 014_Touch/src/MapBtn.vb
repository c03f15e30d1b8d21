' A button that draws itself from its public state field and can show an optional 20x20 circular
' badge in its top-left corner. The badge holds the minutes that have passed since time. Setting
' time enlarges the button and cuts its region so the badge sits outside the button face. OnPaint
' then insets the face by Margin and draws the badge in bands coloured by age. Neither state nor
' time calls Invalidate, so the caller has to trigger a repaint after changing them.
Imports System
Imports System.Windows.Forms
Imports System.Drawing

Public Class MapBtn
    Inherits Button

    Public state As CheckState
    ''' <summary>
    ''' The small font and the centred, non-wrapping format are used only for the badge number.
    ''' </summary>
    Private mSmallFont As New Font("Arial", 7)
    Private mCenter As New StringFormat(StringFormatFlags.NoWrap)

    Private mTime As DateTime?
    Public Property time As DateTime?
        Get
            Return mTime
        End Get
        Set(value As DateTime?)
            ' Size changes only on a null/non-null transition, and replacing one time with another
            ' just stores it. Growing first means ClientRectangle already has the new size when
            ' the region is cut. For example, a 100x40 button becomes 110x50, with strips
            ' (0,20,10,30) and (20,0,90,10) removed. That leaves the face plus the 20x20 corner
            ' square.
            If value.HasValue AndAlso mTime Is Nothing Then
                Width += 10
                Left -= 10
                Height += 10
                Top -= 10
                Margin = New Padding(10, 10, 0, 0)
                Region = New Region(ClientRectangle)
                Region.Xor(New Rectangle(0, 20, 10, ClientRectangle.Height - 20))
                Region.Xor(New Rectangle(20, 0, ClientRectangle.Width - 20, 10))
            ElseIf mTime IsNot Nothing AndAlso Not value.HasValue Then
                Width -= 10
                Left += 10
                Height -= 10
                Top += 10
                Margin = New Padding(0, 0, 0, 0)
                Region = Nothing
            End If
            mTime = value
        End Set
    End Property

    Public Sub New()
        Me.Margin = New Padding(0, 0, 0, 0)
        mCenter.Alignment = StringAlignment.Center
        mCenter.LineAlignment = StringAlignment.Center
    End Sub
    ''' <summary>
    ''' This is set by the enter and leave overrides and selects the Hot look for an unchecked
    ''' button.
    ''' </summary>
    Dim MouseIsOver As Boolean
    Protected Overrides Sub OnMouseEnter(eventargs As EventArgs)
        MyBase.OnMouseEnter(eventargs)
        MouseIsOver = True
    End Sub
    Protected Overrides Sub OnMouseLeave(eventargs As EventArgs)
        MyBase.OnMouseLeave(eventargs)
        MouseIsOver = False
    End Sub
    Protected Overrides Sub OnPaint(pevent As PaintEventArgs)
        ' The face is drawn inset by Margin. With a time set it starts at (10,10), leaving the
        ' top-left corner for the badge.
        Dim rec As New Rectangle(ClientRectangle.X + Margin.Left, ClientRectangle.Y + Margin.Top, ClientRectangle.Width - Margin.Horizontal, ClientRectangle.Height - Margin.Vertical)
        ButtonRenderer.DrawParentBackground(pevent.Graphics, pevent.ClipRectangle, Me)

        Select Case state
            Case CheckState.Unchecked
                If MouseIsOver Then
                    ButtonRenderer.DrawButton(pevent.Graphics, rec, Text, Font, Focused, Windows.Forms.VisualStyles.PushButtonState.Hot)
                Else
                    ButtonRenderer.DrawButton(pevent.Graphics, rec, Text, Font, Focused, Windows.Forms.VisualStyles.PushButtonState.Normal)
                End If
            Case CheckState.Indeterminate
                ButtonRenderer.DrawButton(pevent.Graphics, rec, Text, Font, Focused, Windows.Forms.VisualStyles.PushButtonState.Pressed)
            Case CheckState.Checked
                ' When checked, a red bar 4 pixels high runs along the bottom of the face. The
                ' face is then shortened by 4 so the bar stays visible below it.
                pevent.Graphics.FillRectangle(Brushes.Red, rec.Left, rec.Bottom - 4, rec.Width, 4)
                rec.Size = New Size(rec.Width, rec.Height - 4)
                ButtonRenderer.DrawButton(pevent.Graphics, rec, Text, Font, Focused, Windows.Forms.VisualStyles.PushButtonState.Pressed)
        End Select

        If time IsNot Nothing Then
            ' TotalMinutes is rounded to Integer. For example, 61.4 gives 61, which falls in the
            ' top band, while 20.6 gives 21, which falls in the green band. A time in the future
            ' gives a negative number and lands in Case Else.
            Dim ellapsed As Integer = (Now.Subtract(time.Value)).TotalMinutes
            Select Case ellapsed
                Case Is > 60
                    pevent.Graphics.FillEllipse(Brushes.PaleVioletRed, ClientRectangle.X, ClientRectangle.Y, 20, 20)
                    pevent.Graphics.DrawEllipse(Pens.DarkRed, ClientRectangle.X, ClientRectangle.Y, 20, 20)
                    pevent.Graphics.DrawString(ellapsed, mSmallFont, Brushes.Black, New RectangleF(ClientRectangle.X, ClientRectangle.Y, 20, 20), mCenter)
                Case Is > 40
                    pevent.Graphics.FillEllipse(Brushes.Yellow, ClientRectangle.X, ClientRectangle.Y, 20, 20)
                    pevent.Graphics.DrawEllipse(Pens.GreenYellow, ClientRectangle.X, ClientRectangle.Y, 20, 20)
                    pevent.Graphics.DrawString(ellapsed, mSmallFont, Brushes.Black, New RectangleF(ClientRectangle.X, ClientRectangle.Y, 20, 20), mCenter)
                Case Is > 20
                    pevent.Graphics.FillEllipse(Brushes.LightGreen, ClientRectangle.X, ClientRectangle.Y, 20, 20)
                    pevent.Graphics.DrawEllipse(Pens.Green, ClientRectangle.X, ClientRectangle.Y, 20, 20)
                    pevent.Graphics.DrawString(ellapsed, mSmallFont, Brushes.Black, New RectangleF(ClientRectangle.X, ClientRectangle.Y, 20, 20), mCenter)
                Case Else
                    pevent.Graphics.FillEllipse(Brushes.AliceBlue, ClientRectangle.X, ClientRectangle.Y, 20, 20)
                    pevent.Graphics.DrawEllipse(Pens.Blue, ClientRectangle.X, ClientRectangle.Y, 20, 20)
                    pevent.Graphics.DrawString(ellapsed, mSmallFont, Brushes.Black, New RectangleF(ClientRectangle.X, ClientRectangle.Y, 20, 20), mCenter)
            End Select

        End If
        ' MyBase.OnPaint is never called, so the standard button drawing is skipped. This call
        ' still passes the paint to Paint subscribers.
        MyBase.RaisePaintEvent(Nothing, pevent)
    End Sub
End Class
