' Shows articles in a grid and prints labels for the selected rows, all with one quantity typed
' into a text box. Loading binds a SmartList of articles to the grid with a fixed set of generated
' columns. The print button maps each selected row back to the list by its grid row index, so the
' grid's row order must match the list's order.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO
Public Class ArticleLabelForm
    Private mArticles As SmartList(Of Article)

    Private Sub ArticleLabelForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mArticles = New SmartList(Of Article)(True)


        ' With automatic columns turned off, only the columns named in the comma-separated list
        ' are shown.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mArticles
        GARSATOR.DataGridViewMaker.GenerateColumns( _
                        "ArticleNo,Name,SalesPrice,PurchasePrice,MainGroup,ArticleGroup2", DataGridView1)

    End Sub


    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim printArticleLabels As New PrintArticleLabel()
            Dim quantity As Integer
            ' A non-numeric quantity stops here, before any label is queued or printed.
            If Not Integer.TryParse(TextBox1.Text, quantity) Then
                MsgBox("Ugyldig antall")
                Exit Sub
            End If
            ' Each selected article gets one ArticleLabel, and every label carries the same
            ' quantity.
            For i As Integer = 0 To DataGridView1.SelectedRows.Count - 1
                printArticleLabels.ArticleLabels.Add(New ArticleLabel( _
                            mArticles(DataGridView1.SelectedRows(i).Index), _
                            quantity))

            Next
            printArticleLabels.PrintLabels(Setup.SharedLabelPrinter, _
                 New LabelLayout(Setup.GetArticleLabelLayoutId), False)
        Else
            MsgBox("Du har ikke valgt noen varer")
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
