' Shows an editable grid of PCKBO.Unit records bound on Load, with buttons to save and close, save
' in place, or close without saving. Each save runs AcceptChanges only after IsValid passes.
Imports PELLANOR
Public Class UnitsForm
    Private mUnits As SmartList(Of PCKBO.Unit)

    Private Sub DepartmentForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mUnits = New SmartList(Of PCKBO.Unit)(True)
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mUnits
        ' An empty column list is passed here, unlike the "ID,Name" list used for the other grid.
        GARSATOR.DataGridViewMaker.GenerateColumns("", DataGridView1)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mUnits.IsValid Then
            mUnits.AcceptChanges()
            Me.Close()
        Else
            MsgBox("En av linjene har en feil")
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If mUnits.IsValid Then
            mUnits.AcceptChanges()
        Else
            MsgBox("En av linjene har en feil")
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
