' Finds articles whose latest purchase-order line of type 2 is older than a chosen number of
' months, shows them in a read-only grid, and deletes their rows from the eannos table. The load
' handler binds the grid to the shared OldArticles list. The first button fills that list, and the
' second deletes for the selected rows or, after confirmation, for every listed article. Deletion
' needs a filled list.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO
Imports System.Data.SqlClient

Public Class DeleteEanForm
    ''' <summary>
    ''' Shared by all handlers: filled by Button1, read by Button2, and the grid's data source.
    ''' </summary>
    Dim OldArticles As New SmartList(Of Article)

    Private Sub DeleteEanForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Blocks editing and adding, so grid rows only mirror what Fill loaded.
        OldArticles.AllowEdit = False
        OldArticles.AllowNew = False

        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = OldArticles
        ' Comma-separated property paths; dotted entries reach nested objects such as the
        ' manufacturer's name.
        DataGridViewMaker.GenerateColumns("ArticleNo,Name,SalesPrice,StockControl,Stock,Manufacturer.Name,LastPurchaseOrderLine.PurchaseDate", DataGridViewRemap1)

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim months As Integer
        ' Non-numeric input is rejected; zero or negative numbers pass.
        If Integer.TryParse(TextBox1.Text, months) = False Then
            MessageBox.Show("Du må angi et gyldig antall måneder", "Ugyldig antall måneder", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' For example, months = 6 puts the cutoff six months before now, written in the sortable
        ' "s" format. An article is listed only if its newest type-2 line is before that cutoff.
        OldArticles.Fill("ArticleId in (select articleid from purchaseorderlines where linetype=2 group by articleid having max(purchasedate)<'" & Now.AddMonths(-1 * months).ToString("s") & "')")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If OldArticles.Count = 0 Then
            MessageBox.Show("Det er ingen varer i lista.", "Ingen varer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' With no selected rows, the user may delete for the whole list instead.
        If DataGridViewRemap1.SelectedRows Is Nothing OrElse DataGridViewRemap1.SelectedRows.Count = 0 Then
            If MessageBox.Show("Du har ikke valgt noen rader. Ønsker du å slette strekkoder for alle varene i lista", "Slette alle?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                Dim mystatus As New Status("Sletter strekkoder")
                Using sqlconnection As New SqlConnection(Database.CurrentDatabase)
                    Using sqlcommand As New SqlCommand("Delete from eannos where articleid=@articleid", sqlconnection)
                        ' One parameter is created once and its value is replaced for each article
                        ' over a single open connection.
                        sqlcommand.Parameters.Add("articleid", SqlDbType.Int)
                        sqlconnection.Open()
                        For i As Integer = 0 To OldArticles.Count - 1
                            ' The count starts at 1, so the first of ten shows "1 av 10".
                            mystatus.DisplayText("Sletter strekkode " & i + 1 & " av " & OldArticles.Count)
                            sqlcommand.Parameters(0).Value = OldArticles(i).ID
                            sqlcommand.ExecuteNonQuery()
                        Next
                    End Using
                End Using
                mystatus.Unload()
                MessageBox.Show("Ferdig!", "Ferdig", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            If MessageBox.Show("Denne funksjonen sletter alle strekkoder tilhørende de markerte varene i lista. Det er ingen angremulighet. Er du sikker?", "Bekreft sletting", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Dim mystatus As New Status("Sletter strekkoder")
                Using sqlconnection As New SqlConnection(Database.CurrentDatabase)
                    Using sqlcommand As New SqlCommand("Delete from eannos where articleid=@articleid", sqlconnection)
                        sqlcommand.Parameters.Add("articleid", SqlDbType.Int)
                        sqlconnection.Open()
                        For i As Integer = 0 To DataGridViewRemap1.SelectedRows.Count - 1
                            mystatus.DisplayText("Sletter strekkode " & i + 1 & " av " & DataGridViewRemap1.SelectedRows.Count)
                            ' Each selected grid row's index picks the article at the same
                            ' position in OldArticles.
                            sqlcommand.Parameters(0).Value = OldArticles(DataGridViewRemap1.SelectedRows(i).Index).ID
                            sqlcommand.ExecuteNonQuery()
                        Next
                    End Using
                End Using
                mystatus.Unload()
                MessageBox.Show("Ferdig!", "Ferdig", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub
End Class
