Imports PELLANOR
Imports PCKBO

''' <summary>
''' Køen til nettbutikken: varene som er synlige på nett og har en annen saldo enn nettbutikken sist
''' fikk. Send sender saldoen til de valgte varene (alle når ingen er valgt).
''' </summary>
Public Class WebshopQueueForm

    ''' <summary>
    ''' mArticles and mLines are filled together in the same order. The code treats grid row i as
    ''' mArticles(i).
    ''' </summary>
    Private ReadOnly mArticles As New List(Of Article)
    Private ReadOnly mLines As New DataTable

    Public Sub New()
        InitializeComponent()
        mLines.Columns.Add("Varenr.", GetType(String))
        mLines.Columns.Add("Navn", GetType(String))
        mLines.Columns.Add("Saldo", GetType(Decimal))
    End Sub

    Private Sub WebshopQueueForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataGridView1.DataSource = mLines
        FillQueue()
    End Sub

    Private Sub FillQueue()
        mArticles.Clear()
        mLines.Rows.Clear()
        ' GetStockQueue fills mArticles and returns error text, which is empty when the queue was
        ' read without problems. On an error, that text replaces the count in Label1.
        Dim result = WebShop.GetStockQueue(mArticles)
        For Each a In mArticles
            mLines.Rows.Add(a.ArticleNo, a.Name, a.Stock)
        Next
        ' The selection is cleared so that pressing Send without choosing any rows sends every
        ' article.
        DataGridView1.ClearSelection()
        Label1.Text = If(result <> String.Empty, result, mArticles.Count & " varer venter på å bli sendt til nettbutikken")
        Button1.Enabled = mArticles.Count > 0
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Uses the indexes of the selected rows, or every index when none are selected. For
        ' example, three queued articles with nothing selected gives 0, 1 and 2.
        Dim rows = If(DataGridView1.SelectedRows.Count > 0, DataGridView1.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) r.Index), Enumerable.Range(0, mArticles.Count)).ToList
        Dim errors As New List(Of String)
        Cursor = Cursors.WaitCursor
        For Each i In rows
            ' There is one webshop call per article. A failure is recorded with its article number
            ' and the loop continues with the rest.
            Dim rs = WebShop.UpdateArticleStock(mArticles(i).ID)
            If rs <> String.Empty Then errors.Add(mArticles(i).ArticleNo & ": " & rs)
        Next
        Cursor = Cursors.Default
        If errors.Count > 0 Then MessageBox.Show(String.Join(vbCrLf, errors), "Feilmelding ved sending av saldo", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' The queue is read again, so articles whose stock was sent drop out and failed ones stay
        ' listed.
        FillQueue()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        FillQueue()
    End Sub
End Class
