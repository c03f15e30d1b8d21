' Fills a grid with command and description pairs read from three resource sets, lets the user
' narrow the rows by typing words that must all occur in the description, and hands the chosen row
' back to the caller. Load builds the rows, and the text box handler only changes row visibility,
' so no row is ever removed. Clicking the "Legg til" cell or double-clicking any cell stores the
' row's command and description in SelectedCommand and SelectedDescription, sets DialogResult to
' OK and closes the form. A caller using ShowDialog should read those two properties only when the
' result is OK.
Partial Public Class FavouritesHelpForm
    Public Property SelectedCommand As String
    Public Property SelectedDescription As String
    Private Sub FavouritesHelpForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim cc As String

        ' Keys are the prefix plus a two-digit index, so i = 7 looks up "c07". Keys whose command
        ' is missing or blank are skipped. The three loops use the prefixes c, cc and ccc against
        ' separate resource sets, and each row gets "Legg til" as its third cell, which is column
        ' 2.
        For i As Integer = 1 To 33
            cc = My.Resources.Favourite1Commands.ResourceManager.GetString("c" & i.ToString("00"))
            If (Not String.IsNullOrWhiteSpace(cc)) Then
                DataGridViewRemap1.Rows.Add(cc, My.Resources.Favourite1Description.ResourceManager.GetString("c" & i.ToString("00")), "Legg til")
            End If
        Next
        For i As Integer = 1 To 31
            cc = My.Resources.Favourite2Commands.ResourceManager.GetString("cc" & i.ToString("00"))
            If (Not String.IsNullOrWhiteSpace(cc)) Then
                DataGridViewRemap1.Rows.Add(cc, My.Resources.Favourite2Description.ResourceManager.GetString("cc" & i.ToString("00")), "Legg til")
            End If
        Next
        For i As Integer = 1 To 38
            cc = My.Resources.Favourite3Commands.ResourceManager.GetString("ccc" & i.ToString("00"))
            If (Not String.IsNullOrWhiteSpace(cc)) Then
                DataGridViewRemap1.Rows.Add(cc, My.Resources.Favourite3Description.ResourceManager.GetString("ccc" & i.ToString("00")), "Legg til")
            End If
        Next
        ' Focus goes to the search box so typing filters the grid at once.
        TextBox1.Select()
    End Sub

    Private Sub DataGridViewRemap1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewRemap1.CellContentClick
        ' Only column 2, the "Legg til" cell, accepts a row here, and RowIndex -1 (the header) is
        ' ignored.
        If ((e.ColumnIndex = 2) AndAlso (e.RowIndex >= 0)) Then
            SelectedCommand = DataGridViewRemap1.Rows(e.RowIndex).Cells(0).Value
            SelectedDescription = DataGridViewRemap1.Rows(e.RowIndex).Cells(1).Value
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' A row stays visible only if every space-separated word occurs in its description cell,
        ' ignoring case. For example, "abc def" hides any row lacking either "abc" or "def". Empty
        ' text splits into one empty word, which every description contains, so all rows show
        ' again.
        Dim words As String() = TextBox1.Text.Split(" "c)
        For Each dgrow As DataGridViewRow In DataGridViewRemap1.Rows
            Dim hide As Boolean = False
            For Each word As String In words
                If Not DirectCast(dgrow.Cells(1).Value, String).ToLower.Contains(word.ToLower) Then
                    hide = True
                    Exit For
                End If
            Next
            If (hide) Then
                dgrow.Visible = False
            Else
                dgrow.Visible = True
            End If
        Next
    End Sub
    Private Sub DataGridViewRemap1_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewRemap1.CellContentDoubleClick
        ' A double-click on any of the three columns of a data row accepts it, in the same way as
        ' the button cell.
        If ((e.ColumnIndex >= 0) AndAlso (e.ColumnIndex < 3) AndAlso (e.RowIndex >= 0)) Then
            SelectedCommand = DataGridViewRemap1.Rows(e.RowIndex).Cells(0).Value
            SelectedDescription = DataGridViewRemap1.Rows(e.RowIndex).Cells(1).Value
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub DataGridViewRemap1_CurrentCellChanged(sender As Object, e As EventArgs) Handles DataGridViewRemap1.CurrentCellChanged
        ' The two labels show the current row's command and description, and they are emptied when
        ' there is no current row.
        If ((DataGridViewRemap1.CurrentRow IsNot Nothing)) Then
            Label2.Text = DataGridViewRemap1.CurrentRow.Cells(0).Value
            Label3.Text = DataGridViewRemap1.CurrentRow.Cells(1).Value
        Else
            Label2.Text = String.Empty
            Label3.Text = String.Empty
        End If
    End Sub
End Class
