' Lets the user edit a list of ArticleStockLookup entries in a grid and save them. It can also
' create a database login so that stock can be looked up from outside. The list is created on Load
' and bound to the grid with four generated columns. The save button stores the list only when it
' reports itself valid, and the cancel button closes without saving. The login button does not
' touch the list and works on CurrentDatabase.
Imports PELLANOR.Database
Imports PELLANOR
Imports PCKBO
Public Class ArticleStockLookupForm
    Private mLookups As SmartList(Of ArticleStockLookup)

    Private Sub ArticleStockLookupForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The list is first created here, so the button handlers rely on Load having run; turning
        ' off automatic columns keeps only the four named columns in the grid.
        mLookups = New SmartList(Of ArticleStockLookup)(True)
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mLookups
        GARSATOR.DataGridViewMaker.GenerateColumns("Name,Phone,Server,Database", DataGridView1)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If MessageBox.Show("Dette oppretter login i basen, slik at andre kan slå opp saldoer her." & vbNewLine & vbNewLine & _
                           "Husk å åpne port 1433 i firewall samt å evt route denne porten til sql serveren." & vbNewLine & _
                           "Funksjonen krever også at man kan nå sql server fra nett med feks en fast IP-Adresse",
                           "Åpne oppslag", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.OK Then
            'Add db user
            Dim rc As String = AddDbUser("PCKasl", "<DB_PASSWORD>", False, CurrentDatabase)
            ' AddDbUser returns an empty string on success; any other text is shown to the user as
            ' the reason it failed.
            If rc <> String.Empty Then
                MessageBox.Show("Kunne ikke opprette login for vareoppslag" & vbNewLine & vbNewLine & rc, "Feil")
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' An invalid list keeps the form open so the user can correct the rows.
        If mLookups.IsValid Then
            mLookups.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("Noe er galt med en av føringene", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
