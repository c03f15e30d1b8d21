' Text box that selects all its text when focus arrives by keyboard or by the first click, and can
' treat Enter as a move to the next control. mHasFocus records that focus has already been taken,
' so later clicks place the caret normally, and OnLeave resets it.
Imports System.ComponentModel

Public Class FocusTextbox
    Inherits System.Windows.Forms.TextBox

    Private mHasFocus As Boolean

    <DefaultValue(False), Description("Pressing enter selects next control")> _
    Public Property EnterAsTab() As Boolean

    Protected Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(mevent)
        ' Only the first click after focus selects everything, and not when the click dragged out
        ' a selection of its own.
        If Not mHasFocus AndAlso Me.SelectionLength = 0 Then
            Me.SelectAll()
        End If
        mHasFocus = True
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        ' Focus gained by a mouse press is handled in OnMouseUp, after the click has set the
        ' caret.
        If MouseButtons = Windows.Forms.MouseButtons.None Then
            mHasFocus = True
            Me.SelectAll()
        End If
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        MyBase.OnLeave(e)
        mHasFocus = False
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim rc As Boolean
        rc = MyBase.ProcessCmdKey(msg, keyData)
        ' Enter is taken only if the base class did not already handle it, and returning True
        ' keeps the key from reaching the text.
        If Me.EnterAsTab AndAlso Not rc AndAlso keyData = Windows.Forms.Keys.Enter Then
            If Me.Parent IsNot Nothing Then Me.Parent.SelectNextControl(Me, True, True, True, True)
            Return True
        End If
        Return rc
    End Function
End Class
