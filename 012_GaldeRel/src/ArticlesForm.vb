Imports PELLANOR
Imports GARSATOR
Imports PCKBO

''' <summary>
''' Varelisten (Admin › Varer). Listen fylles med Hent; dobbeltklikk åpner varekortet, og Ny vare
''' åpner et tomt varekort. Varer som lagres på varekortet, vises med de nye verdiene.
''' </summary>
Public Class ArticlesForm

    Private mArticles As SmartList(Of Article)

    Private Sub ArticlesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mArticles = New SmartList(Of Article)
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mArticles
        DataGridViewMaker.GenerateColumns("ArticleNo,Name,FirstEanNo,MainGroup,Supplier,SupplierArticleNo,PurchasePrice,SalesPrice,Stock,Status", DataGridView1)
        DataGridViewCommands1.Firmname = Setup.SharedName
    End Sub

    ' Hent
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim S As New Status("Fyller liste")
        DataGridViewMaker.RefreshComboboxColumns(DataGridView1)
        If CheckBox1.Checked Then
            ' status=status tar med aktive og inaktive varer.
            mArticles.Fill("status=status")
        Else
            mArticles.Fill(String.Empty)
        End If
        S.Unload()
    End Sub

    ' Ny vare
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Using f As New ArticleForm2
            If f.ShowDialog(Me) = DialogResult.OK AndAlso f.EditArticle.ID > 0 Then
                mArticles.Add(New Article(f.EditArticle.ID))
            End If
        End Using
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.RowIndex < 0 OrElse e.RowIndex >= mArticles.Count Then Exit Sub
        Dim a = CType(DataGridView1.Rows(e.RowIndex).DataBoundItem, Article)
        Using f As New ArticleForm2
            f.EditArticle.ID = a.ID
            f.ShowDialog(Me)
        End Using
        ' Varekortet kan ha lagret (også med Lagre før Avbryt), så raden hentes på nytt.
        a.Refresh(True)
    End Sub

    ' Lukk
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

End Class
