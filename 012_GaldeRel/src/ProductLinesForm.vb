''' <summary>
''' Lets the user edit product lines in a grid bound to a SmartList created on form load, showing
''' only the ProductLineNo and Name columns. Both save buttons check IsValid on the whole list
''' first, so one invalid row blocks AcceptChanges and shows a message. Button1 closes after saving,
''' Button2 stays open, and Button3 closes without saving.
''' </summary>
Public Class ProductLinesForm
    Private mProductLines As PELLANOR.SmartList(Of PCKBO.ProductLine)

    Private Sub ProductLinesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mProductLines = New PELLANOR.SmartList(Of PCKBO.ProductLine)(True)
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mProductLines
        GARSATOR.DataGridViewMaker.GenerateColumns("ProductLineNo,Name", DataGridView1)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mProductLines.IsValid Then
            mProductLines.AcceptChanges()
            Me.Close()
        Else
            MsgBox("En av produktseriene har en feil")
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If mProductLines.IsValid Then
            mProductLines.AcceptChanges()
        Else
            MsgBox("En av produktseriene har en feil")
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
