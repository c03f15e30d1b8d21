' Edits posting groups in a master-detail pair of grids that share one SmartList; the second grid
' shows the PostingGroupLines of the row selected in the first. Saving works as in the payment
' term form, so nothing is committed while any group is invalid.
Imports PELLANOR
Imports PCKBO
Imports GARSATOR

Public Class PostingGroupForm
    Dim mPostingGroups As SmartList(Of PostingGroup)
    Private Sub PostingGroupForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mPostingGroups = New SmartList(Of PCKBO.PostingGroup)(True)

        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mPostingGroups
        DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap1)

        DataGridViewRemap2.AutoGenerateColumns = False
        ' The same list object is bound here, so both grids share one binding position and the
        ' detail grid follows the current group in the first grid.
        DataGridViewRemap2.DataSource = mPostingGroups
        DataGridViewRemap2.DataMember = "PostingGroupLines"
        DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap2)

    End Sub

    ''' <summary>
    ''' Saves and closes the form.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If mPostingGroups.IsValid Then
            mPostingGroups.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("Kan ikke lagre da en av hovedgruppene har en feil", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Saves without closing.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If mPostingGroups.IsValid Then
            mPostingGroups.AcceptChanges()
        Else
            MessageBox.Show("Kan ikke lagre da en av hovedgruppene har en feil", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Closes without calling AcceptChanges.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
