' Lets the user edit ShippingMethod records in a bound grid. Edits are accepted only when the list
' is valid. One button accepts and closes, one accepts and stays open, and one closes without
' accepting.
Imports GARSATOR
Imports PELLANOR
Imports PCKBO
Public Class ShippingMethodsForm
    ''' <summary>
    ''' Created at field initialization, so the list exists before Load binds it to the grid.
    ''' </summary>
    Private ShippingMethods As New SmartList(Of ShippingMethod)(True)
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = ShippingMethods
        DataGridViewMaker.GenerateColumns("ID,Name", DataGridView1)
    End Sub
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' On failure nothing is accepted and the form stays open.
        If ShippingMethods.IsValid() Then
            ShippingMethods.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("Noe er galt med en av leveringsmåtene", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        If ShippingMethods.IsValid() Then
            ShippingMethods.AcceptChanges()
        Else
            MessageBox.Show("Noe er galt med en av leveringsmåtene", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Closes without calling AcceptChanges.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
