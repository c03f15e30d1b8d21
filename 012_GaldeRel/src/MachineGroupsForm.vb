' Lets the user edit machine groups in a grid bound to a SmartList. Edits are committed with
' AcceptChanges only when the list reports IsValid; otherwise an error box is shown. Button1
' commits and closes, Button2 commits and stays open, and Button3 closes without committing.
Imports PELLANOR
Imports PCKBO
Public Class MachineGroupsForm
    Inherits Form

#Region " Variables "
    Private WithEvents MachineGroups As New PELLANOR.SmartList(Of MachineGroup)(True)
#End Region

    Private Sub MachineGroupsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Turned off before binding so the grid does not add its own columns from MachineGroup
        ' properties beside the ones GenerateColumns creates.
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = MachineGroups
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap1)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If MachineGroups.IsValid Then
            MachineGroups.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("Noen av maskingruppene har en feil", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If MachineGroups.IsValid Then
            MachineGroups.AcceptChanges()
            ' Returning instead of closing keeps the form open for further edits after a save.
            Return
        Else
            MessageBox.Show("Noen av maskingruppene har en feil", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
End Class
