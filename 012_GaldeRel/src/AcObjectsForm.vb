' Shows a list of AcObject items in a grid with AcObjectNo and Name columns, and commits edits
' only when the list reports itself valid.
Imports PCKBO
Imports GARSATOR

Public Class AcObjectsForm
    Private mAcObjects As PELLANOR.SmartList(Of AcObject)

    Private Sub DepartmentForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        mAcObjects = New PELLANOR.SmartList(Of AcObject)(True)
        ' Turned off before binding so the grid shows only the columns GenerateColumns creates.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mAcObjects
        DataGridViewMaker.GenerateColumns("AcObjectNo,Name", DataGridView1)
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' If the list is invalid, changes stay uncommitted and the form stays open.
        If mAcObjects.IsValid Then
            mAcObjects.AcceptChanges()
            Me.Close()
        Else
            MsgBox("En av objektene har en feil")
        End If
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If mAcObjects.IsValid Then
            mAcObjects.AcceptChanges()
        Else
            MsgBox("En av objektene har en feil")
        End If
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' Closes without calling AcceptChanges.
        Me.Close()
    End Sub
End Class
