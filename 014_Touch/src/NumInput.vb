''' <summary>
''' Number entry dialog that focuses Answer on load and recentres on its parent after every resize.
''' OK hides the form instead of closing it, and Button7 reveals NewExNumPad1.
''' </summary>
Public Class NumInput

    Private Sub NumInput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Answer.Select()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Hide()
    End Sub

    Private Sub NumInput_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Me.CenterToParent()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        NewExNumPad1.Visible = True
    End Sub
End Class
