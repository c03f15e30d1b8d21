''' <summary>
''' Turns clicks on any control added to Panel1 into keystrokes taken from that control's Tag, and
''' brings the pad to the front whenever it becomes visible.
''' </summary>
Public Class NewNumPad
    Private Sub AddText(sender As Object, e As EventArgs)
        If sender.tag IsNot Nothing Then
            ' SendKeys interprets the Tag as key codes, so characters such as +, ^, % and ~ need
            ' braces to be typed literally.
            SendKeys.Send(sender.tag)
        End If
    End Sub

    Private Sub keyboard_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = True Then
            Me.BringToFront()
        End If
    End Sub

    Private Sub Panel1_ControlAdded(sender As Object, e As ControlEventArgs) Handles Panel1.ControlAdded
        AddHandler e.Control.Click, AddressOf AddText
    End Sub
End Class
