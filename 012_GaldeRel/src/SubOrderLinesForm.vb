' Lists a set of order lines in a read-only grid. The user can open a detail dialog for the
' current line, or drill into that line's own sub-lines, which opens another instance of this form
' modally and can repeat to any depth. SubOrderLines must be set before the form loads. Each grid
' row index is used directly as a list index.
Imports PCKBO

Public Class SubOrderLinesForm

    Private mSubOrderLines As PELLANOR.SmartList(Of OrderLine)

    Property SubOrderLines() As PELLANOR.SmartList(Of OrderLine)
        Get
            Return Me.mSubOrderLines
        End Get
        Set(ByVal value As PELLANOR.SmartList(Of OrderLine))
            mSubOrderLines = value
        End Set
    End Property

    Private Sub SubOrderLinesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.ReadOnly = True
        DataGridView1.DataSource = mSubOrderLines

        ' Columns are generated from the comma-separated property names after the list is bound,
        ' and disabled auto-generation keeps every other property out of the grid.
        GARSATOR.DataGridViewMaker.GenerateColumns("ArticleNo,Description,Count,NetPrice,NetAmount,Cost,AvailiableStock,InStock", DataGridView1)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If DataGridView1.CurrentRow IsNot Nothing Then
            Using aOrderlineInfo As New OrderlineInfo
                aOrderlineInfo.OrderLine = mSubOrderLines(DataGridView1.CurrentRow.Index)
                aOrderlineInfo.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' RowEnter shows this button only when the current line has sub-lines, and this count
        ' check repeats that condition before the nested form opens.
        If mSubOrderLines(DataGridView1.CurrentRow.Index).SubOrderLines.Count > 0 Then
            Using aSubOrderLinesForm As New SubOrderLinesForm
                aSubOrderLinesForm.SubOrderLines = mSubOrderLines(DataGridView1.CurrentRow.Index).SubOrderLines
                aSubOrderLinesForm.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub DataGridView1_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        ' The index is checked against the list bounds before the list is indexed. For example,
        ' with 3 lines a RowEnter for index 3 hides the button instead of reading past the end.
        If e.RowIndex >= 0 AndAlso e.RowIndex <= mSubOrderLines.Count - 1 AndAlso mSubOrderLines(e.RowIndex).SubOrderLines.Count > 0 Then
            Button3.Visible = True
        Else
            Button3.Visible = False
        End If
    End Sub
End Class
