' Shows projects in a grid bound to a list of Project, which Button6 fills from storage. Saving
' follows the same rule as the save buttons elsewhere: AcceptChanges runs only when IsValid is
' True. The grid's current row selects a project by using its index in the list, either for an
' Excel report that is opened afterwards or for a modal statistics dialog.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO
Public Class ProjectsForm
    Private mProjects As SmartList(Of Project)
    Private Sub DepartmentForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mProjects = New SmartList(Of Project)(True)
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mProjects
        ' Only these four Project properties get grid columns.
        DataGridViewMaker.GenerateColumns("ProjectNo,Name,Description,Description2", DataGridView1)
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mProjects.IsValid = True Then
            mProjects.AcceptChanges()
            Me.Close()
        Else
            MsgBox("En av prosjektene har en feil")
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If mProjects.IsValid = True Then
            mProjects.AcceptChanges()
        Else
            MsgBox("En av prosjektene har en feil")
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim s As New Status("Fyller liste")
        ' The condition holds for rows that have any status and for rows whose status is null, so
        ' no row is left out because of its status.
        mProjects.Fill("status=status or status is null")
        s.Unload()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If DataGridView1.CurrentRow IsNot Nothing Then
            Dim status As New Status("Genererer prosjektrapport til Excel...")
            ' Finally makes sure the status display is unloaded even if report generation or
            ' starting the file throws.
            Try
                Dim fileName As String
                ' The row index is used directly as the list position, which relies on the grid
                ' showing the bound list in its own order.
                fileName = PCKBO.Project.GenerateExcelFile(mProjects(DataGridView1.CurrentRow.Index))
                status.DisplayText("Starter Excel...")
                Process.Start(fileName)
            Finally
                status.Unload()
            End Try
        End If
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        If DataGridView1.CurrentRow IsNot Nothing Then
            ' Using disposes the dialog after ShowDialog returns, and ProjectID is set before the
            ' dialog is shown.
            Using f As New ProjectStatisticsForm()
                f.ProjectID = mProjects(DataGridView1.CurrentRow.Index).ID
                f.ShowDialog()
            End Using
        End If
    End Sub
End Class
