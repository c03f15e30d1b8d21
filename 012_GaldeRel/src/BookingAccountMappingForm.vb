' Edits BookingAccountMapping entries in a grid bound to a list created along with the form.
' Button3 saves and keeps the form open, and Button1 saves and then closes. Both save only when
' the list is valid, and Button2 closes without saving.
Imports PCKBO

Public Class BookingAccountMappingForm
    Private mAccountMappings As New PELLANOR.SmartList(Of BookingAccountMapping)(True)

    Private Sub BookingAccountMappingForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mAccountMappings
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap1)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' If the list is invalid, nothing is saved and no message is shown.
        If mAccountMappings.IsValid Then
            mAccountMappings.AcceptChanges()
        End If


    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mAccountMappings.IsValid Then
            mAccountMappings.AcceptChanges()
            Me.Close()
        End If
    End Sub
End Class
