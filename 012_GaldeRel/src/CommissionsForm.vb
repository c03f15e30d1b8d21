' Shows commissions in a filterable grid bound to a SmartList created on load. Button2 accepts
' pending changes and keeps the form open, Button1 accepts them and closes, and Button3 closes
' without accepting.
Imports PELLANOR
Imports PCKBO
Imports GARSATOR

Public Class CommissionsForm

    Private mCommissions As SmartList(Of Commission)



    Private Sub CommissionsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        mCommissions = New SmartList(Of Commission)(True)
        ' Automatic column generation is turned off before binding, so the grid's columns come
        ' from the GenerateColumns call below rather than from the bound type.
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mCommissions
        DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap1)
        DataGridViewRemap1.AutoFilter = True
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        mCommissions.AcceptChanges()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mCommissions.AcceptChanges()
        Me.Close()
    End Sub
End Class
