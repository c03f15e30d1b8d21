''' <summary>
''' Shows the label that matches the mode chosen in ComboBox1 next to TextBox1, and Button7 reveals
''' NewExNumPad1.
''' </summary>
Public Class SnSeriesForm
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        NewExNumPad1.Visible = True
    End Sub

    Private Sub SnSeriesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Selecting index 0 on load raises SelectedIndexChanged, so the start-number label is
        ' shown from the start.
        ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Select Case ComboBox1.SelectedIndex
            Case 0
                StartNoLabel.Visible = True
                NoOfDigitsLabel.Visible = False
                NoOfCharsLabel.Visible = False
            Case 1
                StartNoLabel.Visible = False
                NoOfDigitsLabel.Visible = True
                NoOfCharsLabel.Visible = False
            ' Indexes 2 and 3 share the character-count label; any other index leaves label
            ' visibility unchanged.
            Case 2, 3
                StartNoLabel.Visible = False
                NoOfDigitsLabel.Visible = False
                NoOfCharsLabel.Visible = True
        End Select

        ' Focus goes back to TextBox1 after each mode change.
        TextBox1.Select()
    End Sub
End Class
