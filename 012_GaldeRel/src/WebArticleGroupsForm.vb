''' <summary>
''' Lets the user edit three levels of web article groups, each held in its own list that feeds one
''' grid and one description text box. Load creates and binds the lists, and Shown then closes the
''' form when web groups are switched off in the shop setup. Button1 commits all three lists only
''' when every one is valid, while Button2 closes without calling AcceptChanges.
''' </summary>
Public Class WebArticleGroupsForm
    Private mWebArticleGroup1s As PELLANOR.SmartList(Of PCKBO.WebArticleGroup1)
    Private mWebArticleGroup2s As PELLANOR.SmartList(Of PCKBO.WebArticleGroup2)
    Private mWebArticleGroup3s As PELLANOR.SmartList(Of PCKBO.WebArticleGroup3)

    Private Sub WebArticleGroupsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mWebArticleGroup1s = New PELLANOR.SmartList(Of PCKBO.WebArticleGroup1)(True)
        mWebArticleGroup2s = New PELLANOR.SmartList(Of PCKBO.WebArticleGroup2)(True)
        mWebArticleGroup3s = New PELLANOR.SmartList(Of PCKBO.WebArticleGroup3)(True)

        ' With auto-generation off, each grid shows only the columns that the GenerateColumns
        ' calls below add.
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap2.AutoGenerateColumns = False
        DataGridViewRemap3.AutoGenerateColumns = False

        DataGridViewRemap1.DataSource = mWebArticleGroup1s
        DataGridViewRemap2.DataSource = mWebArticleGroup2s
        DataGridViewRemap3.DataSource = mWebArticleGroup3s

        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap1)
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap2)
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap3)

        ' Each text box is bound to the same list object as its grid, so it follows the grid's
        ' current row.
        TextBox1.DataBindings.Add("Text", mWebArticleGroup1s, "Description")
        TextBox2.DataBindings.Add("Text", mWebArticleGroup2s, "Description")
        TextBox3.DataBindings.Add("Text", mWebArticleGroup3s, "Description")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' AndAlso stops at the first invalid list, so no list is accepted unless all three pass.
        If mWebArticleGroup1s.IsValid AndAlso mWebArticleGroup2s.IsValid AndAlso mWebArticleGroup3s.IsValid Then
            mWebArticleGroup1s.AcceptChanges()
            mWebArticleGroup2s.AcceptChanges()
            mWebArticleGroup3s.AcceptChanges()

            Close()
        Else
            MessageBox.Show("Noe er galt")
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub WebArticleGroupsForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If PCKBO.WebShop.GetUseWebArticleGroups = False Then
            MessageBox.Show("Webgrupper er ikke aktivert i systemet." & vbCrLf & "Dersom du ønsker å bruke webgrupper istedet for varegrupper som kategorier på nett, så velg dette inne i webshopoppsett")
            Me.Close()
        End If
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown, TextBox2.KeyDown, TextBox3.KeyDown
        ' The match is exact, so Ctrl+Shift+A is not caught, and SuppressKeyPress keeps the
        ' keystroke from reaching the box.
        If e.KeyData = (Keys.Control Or Keys.A) Then ' Select all
            DirectCast(sender, TextBox).SelectAll()
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub
End Class
