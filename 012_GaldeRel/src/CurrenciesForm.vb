Imports PELLANOR
Imports GARSATOR
Imports PCKBO

''' <summary>
''' Valutaregisteret. Åpnes fra Admin og som "(Ny)" i valutavalget på kundekortet; der fylles
''' listen på nytt når vinduet lukkes.
''' </summary>
Public Class CurrenciesForm

    ''' <summary>
    ''' The grid edits this list directly. Nothing is written until AcceptChanges is called by
    ''' Button2 or Button3.
    ''' </summary>
    Private WithEvents Currencies As New SmartList(Of Currency)(True)

    Private Sub CurrenciesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Auto-generation is turned off before the data source is set, so the grid gets only the
        ' columns that GenerateColumns adds.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = Currencies
        DataGridViewMaker.GenerateColumns(String.Empty, DataGridView1)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Saves and closes only when the whole list passes IsValid. Otherwise the form stays open
        ' with the edits kept, so the user can correct them.
        If Currencies.IsValid Then
            Currencies.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("En av valutaene mangler navn eller ISO-kode", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Makes the same check and save as Button2, but keeps the form open for more editing.
        If Currencies.IsValid Then
            Currencies.AcceptChanges()
        Else
            MessageBox.Show("En av valutaene mangler navn eller ISO-kode", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
