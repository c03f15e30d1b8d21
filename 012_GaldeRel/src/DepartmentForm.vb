' Shows a grid of departments bound to a SmartList and commits edits with AcceptChanges only when
' the list reports itself valid. Button1 commits and closes, Button2 commits and stays open, and
' Button3 closes without calling AcceptChanges.
Imports PELLANOR
Imports PCKBO

Public Class DepartmentForm
    Dim mDepartments As SmartList(Of Department)
    Private Sub DepartmentForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mDepartments = New SmartList(Of Department)(True)
        ' Turned off before binding so the grid does not build its own columns, which come from
        ' the GenerateColumns call instead.
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.DataSource = mDepartments
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridView1)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If (mDepartments.IsValid) Then
            mDepartments.AcceptChanges()
            Me.Close()
        Else
            ' On invalid input nothing is committed and the form stays open.
            MsgBox("En av avdelingene har en feil")
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If (mDepartments.IsValid) Then
            mDepartments.AcceptChanges()
        Else
            MsgBox("En av avdelingene har en feil")
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
