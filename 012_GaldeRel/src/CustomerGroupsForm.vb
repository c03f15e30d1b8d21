' Shows two lists of customer groups in two grids and commits edits to both together. Both grids
' are bound at load with columns made by DataGridViewMaker; one button accepts changes and closes,
' another accepts and stays open, and a third just closes.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Public Class CustomerGroupsForm

    Private mCustomerGroups As SmartList(Of CustomerGroup) = New SmartList(Of CustomerGroup)(True)
    Private mCustomerGroup2s As SmartList(Of CustomerGroup2) = New SmartList(Of CustomerGroup2)(True)

    Private Sub CustomerGroupForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Automatic columns are off, so the grid shows only the columns that GenerateColumns adds.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mCustomerGroups
        DataGridViewMaker.GenerateColumns(String.Empty, DataGridView1)

        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mCustomerGroup2s
        DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap1)
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Changes are accepted only when both lists are valid, so neither list is committed alone;
        ' AndAlso skips the second check once the first fails.
        If mCustomerGroups.IsValid AndAlso mCustomerGroup2s.IsValid Then
            mCustomerGroups.AcceptChanges()
            mCustomerGroup2s.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("Noe er galt med en av kundegruppene", "Kan ikke lagre kundegrupper", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' This is the same check as in Button1, but the form stays open.
        If mCustomerGroups.IsValid AndAlso mCustomerGroup2s.IsValid Then
            mCustomerGroups.AcceptChanges()
            mCustomerGroup2s.AcceptChanges()
        Else
            MessageBox.Show("Noe er galt med en av kundegruppene", "Kan ikke lagre kundegrupper", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
