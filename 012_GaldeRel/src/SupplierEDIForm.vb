' Edits supplier EDI records in a grid bound to a list created when the form loads. Two buttons
' call AcceptChanges only when the list reports itself valid, and otherwise show an error; one of
' them also closes the form, and a third closes without calling AcceptChanges.
Imports PELLANOR

Public Class SupplierEDIForm

    Private mSupplierEdis As SmartList(Of PCKBO.SupplierEdi)

    Private Sub SupplierEDIForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The list is created here rather than at declaration, so it stays Nothing until Load has
        ' run.
        mSupplierEdis = New SmartList(Of PCKBO.SupplierEdi)(True)
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mSupplierEdis
        GARSATOR.DataGridViewMaker.GenerateColumns("", DataGridView1)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mSupplierEdis.IsValid Then
            ' Does not close, so editing can continue after accepting.
            mSupplierEdis.AcceptChanges()
        Else
            MessageBox.Show("Noen av linjene har en feil", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If mSupplierEdis.IsValid Then
            mSupplierEdis.AcceptChanges()
            Close()
        Else
            MessageBox.Show("Noen av linjene har en feil", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
