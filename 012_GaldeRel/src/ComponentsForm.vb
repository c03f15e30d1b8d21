' Edits one article and the articles it is built from. A constructor either creates a new article
' or takes an existing one. Load binds the header controls to that article's properties and fills
' the grid with columns over its Components list. Buttons save the article once it is valid, or
' close the form. F12 in the article-number box or in the grid opens a SmartSearch dialog that
' picks an article by ID. The grid's "Show" button opens a nested ComponentsForm on the same
' component article object that this form lists.
Imports PCKBO
Imports PELLANOR
Imports GARSATOR
Public Class ComponentsForm


    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        mMainArticle = New Article
    End Sub

    ''' <summary>
    ''' Me.New() runs first, so InitializeComponent is called and a temporary Article is created and
    ''' then replaced. The read-only TextBox1 also makes SearchArticle return early, so an article
    ''' passed in here cannot be switched to another ID.
    ''' </summary>
    Sub New(ByVal InitialArticle As Article)
        Me.New()
        Me.mMainArticle = InitialArticle
        Me.TextBox1.ReadOnly = True
    End Sub


    ''' <summary>
    ''' Lets the caller read the edited article after the dialog closes.
    ''' </summary>
    Public ReadOnly Property MainArticle() As Article
        Get
            Return Me.mMainArticle
        End Get
    End Property
    Private WithEvents mMainArticle As Article

    Private Sub ComponentsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.mMainArticle.SetDenyCreate(True)
        Me.TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", mMainArticle, "ArticleNo"))
        Me.TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", mMainArticle, "Name"))
        ' Formatting is on, changes go back to the article on validation, null shows as 0, and "n"
        ' gives culture group separators with two decimals.
        Me.TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", mMainArticle, "NetPrice", True, DataSourceUpdateMode.OnValidation, 0, "n"))
        Me.TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.mMainArticle, "PurchasePrice"))
        Me.TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Text", mMainArticle, "ComponentCost", True, DataSourceUpdateMode.OnValidation, Nothing, "n"))
        Me.TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", mMainArticle, "ComponentPrice", True, DataSourceUpdateMode.OnValidation, Nothing, "n"))
        Me.TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", mMainArticle, "ComponentNetIncome", True, DataSourceUpdateMode.OnValidation, Nothing, "n"))
        ' "0.0" shows one decimal, e.g. 23.456 is displayed as 23.5.
        Me.TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Text", mMainArticle, "ComponentNetCoverage", True, DataSourceUpdateMode.OnValidation, Nothing, "0.0"))
        ' OnPropertyChanged writes each toggle at once, while CheckBox2 uses the default binding,
        ' which writes on validation.
        Me.CheckBox1.DataBindings.Add(New Binding("Checked", mMainArticle, "SellAsComponents", False, DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckBox2.DataBindings.Add(New Binding("Checked", mMainArticle, "SplitComponent"))

        ' With auto-generation off, only the columns defined below appear, and they bind by
        ' DataPropertyName.
        Me.DataGridView1.AutoGenerateColumns = False
        With Me.DataGridView1.Columns
            ' Add returns the new column's index, which Item uses; the later With blocks find the
            ' same column again by its name.
            With .Item(.Add("ArticleNo", "Artikkelnr"))
                ' The dotted path takes the value from the Article held by each component row.
                .DataPropertyName = "Article.ArticleNo"
            End With
            With .Item("ArticleNo")
                .Width = 60
                .DefaultCellStyle.DataSourceNullValue = String.Empty
            End With
            With .Item(.Add("ArticleName", "Navn"))
                .DataPropertyName = "Article.Name"
            End With
            With .Item("ArticleName")
                .Width = 150
                .DefaultCellStyle.DataSourceNullValue = String.Empty
            End With
            With .Item(.Add("Count", "Antall"))
                .DataPropertyName = "Count"
            End With
            With .Item("Count")
                .Width = 50
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .DefaultCellStyle.DataSourceNullValue = Nothing
                ' Shows up to six decimals without trailing zeros, e.g. 2.5 appears as "2.5" and 3
                ' as "3".
                .DefaultCellStyle.Format = "0.######"
            End With

            With .Item(.Add("CalculatedCost", "Kost"))
                .DataPropertyName = "Article.ComponentCost"
            End With
            With .Item("CalculatedCost")
                .Width = 60
                .DefaultCellStyle.Format = "n"
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .DefaultCellStyle.DataSourceNullValue = Nothing

            End With
            With .Item(.Add("NetPrice", "Utpris"))
                .DataPropertyName = "Article.NetPrice"
            End With
            With .Item("NetPrice")
                .Width = 60
                .DefaultCellStyle.Format = "n"
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .DefaultCellStyle.DataSourceNullValue = Nothing
            End With

            ' Every row's button shows the fixed text "B"; clicks are matched by the column name
            ' "Show" in CellContentClick.
            Dim ShowButtonColumn As New DataGridViewButtonColumn
            With ShowButtonColumn
                .Name = "Show"
                .HeaderText = "Består av"
                .Text = "B"
                .Width = 30
                .UseColumnTextForButtonValue = True
            End With
            .Add(ShowButtonColumn)
        End With

        ' The data source is set after the columns exist, so their DataPropertyName values are
        ' used instead of generated columns.
        Me.DataGridView1.DataSource = mMainArticle.Components
    End Sub
    ''' <summary>
    ''' Saves and keeps the form open; an invalid article shows its Error text and nothing is saved.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Me.mMainArticle.IsValid Then
            Me.mMainArticle.Save()
        Else
            MessageBox.Show(Me.mMainArticle.Error, "Feilmelding", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End If
    End Sub

    ''' <summary>
    ''' Same check as Button1, but the form closes after a successful save.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Me.mMainArticle.IsValid Then
            Me.mMainArticle.Save()
            Me.Close()
        Else
            MessageBox.Show(Me.mMainArticle.Error, "Feilmelding", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End If
    End Sub

    ''' <summary>
    ''' Closes without saving; edits already pushed through the bindings remain on the article
    ''' object.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.F12
                e.SuppressKeyPress = True
                e.Handled = True
                SearchArticle()
        End Select
    End Sub

    ''' <summary>
    ''' Only the article's ID changes, so the bindings made in Load stay attached to the same
    ''' instance.
    ''' </summary>
    Private Sub SearchArticle()
        If Me.TextBox1.ReadOnly Then Return
        Using dlg As New SmartSearch(Of Article)
            dlg.Controls("DataGridView1").Tag = Me.Name
            dlg.ShowDialog()
            If dlg.DialogResult = DialogResult.OK Then
                Me.mMainArticle.ID = dlg.SelectedItem.ID
            End If
        End Using
    End Sub

    ''' <summary>
    ''' With no current row, AddNew creates a component and gives its article the chosen ID.
    ''' Otherwise the current row's index selects the component in Components. For the grid's new
    ''' row, EndNew commits the pending item at that index.
    ''' </summary>
    Private Sub SearchComponentArticle()
        Using dlg As New SmartSearch(Of Article)
            dlg.Controls("DataGridView1").Tag = Me.Name
            dlg.ShowDialog()
            If dlg.DialogResult = Windows.Forms.DialogResult.OK Then
                If Me.DataGridView1.CurrentRow Is Nothing Then
                    Me.mMainArticle.Components.AddNew.Article.ID = dlg.SelectedItem.ID
                Else
                    Me.mMainArticle.Components.Item(Me.DataGridView1.CurrentRow.Index).Article.ID = dlg.SelectedItem.ID
                    If Me.DataGridView1.CurrentRow.IsNewRow Then
                        Me.MainArticle.Components.EndNew(Me.DataGridView1.CurrentRow.Index)
                    End If
                End If
            End If
        End Using
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        SearchArticle()
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        If Me.DataGridView1.Columns(e.ColumnIndex).Name = "Show" Then
            ' Rejects header clicks (-1) and the grid's new row, whose index equals Count.
            If e.RowIndex >= 0 AndAlso e.RowIndex < Me.mMainArticle.Components.Count Then
                Using cf As New ComponentsForm(Me.mMainArticle.Components(e.RowIndex).Article)
                    ' A modal form closed by Close() without a DialogResult returns Cancel, so
                    ' closing the nested form that way refreshes the component's article.
                    If cf.ShowDialog = DialogResult.Cancel Then
                        Me.mMainArticle.Components(e.RowIndex).Article.Refresh(True)
                    End If

                End Using

            End If
        End If
    End Sub

    ''' <summary>
    ''' The grid reuses its editing controls, so the handler is removed before it is added;
    ''' otherwise one F12 would start several searches.
    ''' </summary>
    Private Sub DataGridView1_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        RemoveHandler e.Control.KeyDown, AddressOf Edit_Keydown
        AddHandler e.Control.KeyDown, AddressOf Edit_Keydown
    End Sub

    Private Sub Edit_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.F12
                e.Handled = True
                e.SuppressKeyPress = True
                SearchComponentArticle()
        End Select
    End Sub

    ''' <summary>
    ''' Handles F12 when no cell is being edited; Edit_Keydown handles it inside an open cell
    ''' editor.
    ''' </summary>
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.F12
                e.Handled = True
                e.SuppressKeyPress = True
                SearchComponentArticle()
        End Select
    End Sub


    ''' <summary>
    ''' Shows a separate grid of Component items in GenericDataGridForm. DefaultColumns lists
    ''' property paths, separated by commas, that include fields of each component's parent article.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim SL = New SmartList(Of Component)(True)
        Using GDGF = New GARSATOR.GenericDataGridForm
            GDGF.Items = SL
            GDGF.DefaultColumns = "Parent.Name,Parent.SalesPrice,Parent.NetPrice,Parent.ComponentNetIncome,Parent.ComponentNetCoverage,Article.ArticleNo,Article.Name,Count,CalculatedCost"
            GDGF.ShowDialog()
        End Using


    End Sub
End Class
