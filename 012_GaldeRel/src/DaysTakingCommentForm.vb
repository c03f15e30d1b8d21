' Collects a free-text comment; when a caller has set DaysTaking first, it can also store that
' comment on it and print it. Closing with an empty comment requires a Yes confirmation.
Option Explicit On

Public Class DaysTakingCommentForm
    Public Property DaysTaking As PCKBO.DaysTaking
    Private Sub DaysTakingCommentForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        CenterToParent()
    End Sub

    Private Sub NoFucusButton1_Click(sender As Object, e As EventArgs) Handles NoFucusButton1.Click
        NewExNumPad1.Visible = True
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If String.IsNullOrWhiteSpace(TextBox1.Text) Then
            ' Answering No keeps the form open so a comment can still be written.
            If MessageBox.Show("Du har ikke skrevet noen kommentar. Fortsette?", "Ingen kommentar", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then Exit Sub
        End If

        Me.Close()
    End Sub

    Private Sub DaysTakingCommentForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If DaysTaking IsNot Nothing Then
            ' Printing needs DaysTaking, so the print button appears only when it was set before
            ' load.
            Button2.Visible = True
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DaysTaking.Comment = TextBox1.Text
        Dim printer As New PCKBO.PrintDaysTaking With {
            .DaysTaking = DaysTaking
            }
        printer.Print(True, True)
    End Sub
End Class
