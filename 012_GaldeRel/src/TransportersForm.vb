' Edits transporter records in a grid bound to a list created with the form. The save button calls
' AcceptChanges and closes only when the list reports itself valid, and otherwise shows an error
' and stays open.
Imports PELLANOR

Public Class TransportersForm

    Dim mTransporters As New SmartList(Of PCKBO.Transporter)(True)

    Private Sub TransportersForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Automatic columns are turned off so that GenerateColumns supplies the grid's columns.
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mTransporters
        GARSATOR.DataGridViewMaker.GenerateColumns("", DataGridViewRemap1)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mTransporters.IsValid Then
            mTransporters.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("En av transportørene har en feil", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
End Class
