Public Class ArticleGroup3Form
    ''' <summary>
    ''' Created with the form, so the list already exists when Load binds it.
    ''' </summary>
    Private ArticleGroup3s As New PELLANOR.SmartList(Of PCKBO.ArticleGroup3)(True)

    Private Sub ArticleGroup3Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Set before DataSource, so the grid does not add a column for every ArticleGroup3
        ' property.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = ArticleGroup3s
        GARSATOR.DataGridViewMaker.GenerateColumns("ID,Name,ArticleGroup3No", DataGridView1)

    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' AcceptChanges runs only when every group passes. Otherwise the window stays open.
        If ArticleGroup3s.IsValid Then
            ArticleGroup3s.AcceptChanges()
            Me.Close()
        Else
            MsgBox("Noe er galt med en av gruppene")
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If ArticleGroup3s.IsValid Then
            ArticleGroup3s.AcceptChanges()
        Else
            MsgBox("Noe er galt med en av gruppene")
        End If
    End Sub


    ''' <summary>
    ''' Closes without calling AcceptChanges.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
