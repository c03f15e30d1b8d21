' Edits two lists in one dialog: customer discounts in DataGridView1, and combo discounts with
' their lines as a master-detail pair in DataGridViewRemap1 and DataGridViewRemap2. Both remap
' grids bind to the same combo list, and the form's BindingContext gives them one shared
' CurrencyManager, so the line grid follows the combo row the user selects. Articles reach the
' current combo's lines through a search dialog or a scanned code, and an article already present
' is skipped. Saving checks both lists before accepting either one, then calls
' ComboDiscount.SetToRefresh.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Public Class CustomerDiscountForm
    Private mCustomerDiscounts As New SmartList(Of CustomerDiscount)(True)
    ''' <summary>
    ''' Assigned only in the Load handler, so the save and add handlers depend on Load having run
    ''' first.
    ''' </summary>
    Private mComboDiscounts As SmartList(Of ComboDiscount)

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' AutoGenerateColumns is turned off before each DataSource is set, so a grid shows only the
    ''' columns that DataGridViewMaker.GenerateColumns creates.
    ''' </summary>
    Private Sub CustomerDiscountForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mCustomerDiscounts
        DataGridViewMaker.GenerateColumns("", DataGridView1)

        mComboDiscounts = New SmartList(Of ComboDiscount)(True)
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mComboDiscounts
        DataGridViewMaker.GenerateColumns("", DataGridViewRemap1)

        DataGridViewRemap2.AutoGenerateColumns = False
        DataGridViewRemap2.DataSource = mComboDiscounts
        ' Same DataSource as DataGridViewRemap1 plus this DataMember, so this grid shows the
        ' ComboDiscountLines of whichever combo discount is current in the first remap grid.
        DataGridViewRemap2.DataMember = "ComboDiscountLines"
        DataGridViewMaker.GenerateColumns("", DataGridViewRemap2)
    End Sub

    ''' <summary>
    ''' Save and close. If either list fails IsValid, an error box appears and AcceptChanges is
    ''' called on neither list.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Not mCustomerDiscounts.IsValid Then
            MessageBox.Show("Det er en feil på en av kunderabattene", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If Not mComboDiscounts.IsValid Then
            MessageBox.Show("Det er en feil på en av plukk og miks definisjonene", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        mCustomerDiscounts.AcceptChanges()
        mComboDiscounts.AcceptChanges()
        ' Runs only after both AcceptChanges calls have returned.
        ComboDiscount.SetToRefresh()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same checks and accept steps as Button2, but the form stays open.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Not mCustomerDiscounts.IsValid Then
            MessageBox.Show("Det er en feil på en av kunderabattene", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If Not mComboDiscounts.IsValid Then
            MessageBox.Show("Det er en feil på en av plukk og miks definisjonene", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        mCustomerDiscounts.AcceptChanges()
        mComboDiscounts.AcceptChanges()
        ComboDiscount.SetToRefresh()
    End Sub

    ''' <summary>
    ''' Sorts customer discounts on eight keys, all descending, where list order sets priority. For
    ''' example, two rows with equal Article.Id are ordered by ArticleGroup2.Id, and only then by
    ''' ArticleGroup.Id.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim sorts As New List(Of ComponentModel.ListSortDescription)
        ' Find is called with ignoreCase True, so "Article.Id" also matches a descriptor named
        ' with a different letter case.
        Dim lpArticleId = mCustomerDiscounts.GetItemProperties(Nothing).Find("Article.Id", True)
        Dim lpArticleGroup2Id = mCustomerDiscounts.GetItemProperties(Nothing).Find("ArticleGroup2.Id", True)
        Dim lpArticleGroupId = mCustomerDiscounts.GetItemProperties(Nothing).Find("ArticleGroup.Id", True)
        Dim lpManufacturerId = mCustomerDiscounts.GetItemProperties(Nothing).Find("Manufacturer.Id", True)
        Dim lpCustomerId = mCustomerDiscounts.GetItemProperties(Nothing).Find("Customer.Id", True)
        Dim lpCustomerGroupId = mCustomerDiscounts.GetItemProperties(Nothing).Find("CustomerGroup.Id", True)
        Dim lpPriceType = mCustomerDiscounts.GetItemProperties(Nothing).Find("PriceType", True)
        Dim lpDiscount = mCustomerDiscounts.GetItemProperties(Nothing).Find("Discount", True)

        sorts.Add(New ComponentModel.ListSortDescription(lpArticleId, ComponentModel.ListSortDirection.Descending))
        sorts.Add(New ComponentModel.ListSortDescription(lpArticleGroup2Id, ComponentModel.ListSortDirection.Descending))
        sorts.Add(New ComponentModel.ListSortDescription(lpArticleGroupId, ComponentModel.ListSortDirection.Descending))
        sorts.Add(New ComponentModel.ListSortDescription(lpManufacturerId, ComponentModel.ListSortDirection.Descending))

        sorts.Add(New ComponentModel.ListSortDescription(lpCustomerId, ComponentModel.ListSortDirection.Descending))
        sorts.Add(New ComponentModel.ListSortDescription(lpCustomerGroupId, ComponentModel.ListSortDirection.Descending))
        sorts.Add(New ComponentModel.ListSortDescription(lpPriceType, ComponentModel.ListSortDirection.Descending))
        sorts.Add(New ComponentModel.ListSortDescription(lpDiscount, ComponentModel.ListSortDirection.Descending))

        mCustomerDiscounts.ApplySort(New ComponentModel.ListSortDescriptionCollection(sorts.ToArray))
    End Sub

    ''' <summary>
    ''' Opens an article search. Each selected article whose ID is not yet on the current combo's
    ''' lines gets a new line.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Using searcher As New SmartSearch(Of PCKBO.Article)
            searcher.Controls("DataGridView1").Tag = Me.Name
            searcher.StandardColumns = "ArticleNo,Name,SalesPrice,MainGroup.Name,ArticleGroup2.Name,ArticleGroup3.Name"
            searcher.ShowDialog()
            If searcher.DialogResult = DialogResult.OK AndAlso searcher.SelectedItems.Count > 0 Then
                ' This is the same CurrencyManager that drives DataGridViewRemap2, so its List
                ' holds the lines of the selected combo discount. TryCast yields Nothing rather
                ' than throwing.
                Dim cms = TryCast(BindingContext.Item(mComboDiscounts, "ComboDiscountLines"), CurrencyManager)
                If cms IsNot Nothing Then
                    Dim lines As SmartList(Of ComboDiscountLine) = CType(cms.List, SmartList(Of ComboDiscountLine))
                    ' Selections are walked from last to first. Each one is checked by a linear
                    ' scan of the lines. For example, selecting articles 5 and 7 when a line for 7
                    ' exists adds only 5.
                    For i = searcher.SelectedItems.Count - 1 To 0 Step -1
                        Dim exists As Boolean = False
                        For Each line As ComboDiscountLine In lines
                            If line.Article.ID = searcher.SelectedItems(i).ID Then
                                exists = True
                                Exit For
                            End If
                        Next
                        If Not exists Then
                            Dim nyLinje = lines.AddNew()
                            ' The new line receives only the article ID; its other values stay as
                            ' AddNew left them.
                            nyLinje.Article.ID = searcher.SelectedItems(i).ID
                        End If
                    Next
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' On Enter, the text is first tried as a GTIN-13 barcode through EanNo.Fetch. If that fails,
    ''' it is tried as an article number, where an ID above zero counts as found.
    ''' </summary>
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim cms = TryCast(BindingContext.Item(mComboDiscounts, "ComboDiscountLines"), CurrencyManager)
            If cms IsNot Nothing Then
                Dim lines As SmartList(Of ComboDiscountLine) = CType(cms.List, SmartList(Of ComboDiscountLine))
                Dim articleId As Integer
                Dim ean As New EanNo
                If ean.Fetch(EanNo.GetGTIN13WhereClause(TextBox1.Text)) Then
                    articleId = ean.Article.ID
                Else
                    Dim foundArticle As New PCKBO.Article(TextBox1.Text)
                    If foundArticle.ID > 0 Then
                        articleId = foundArticle.ID
                    Else
                        MessageBox.Show(String.Format("Fant ingen vare med strekkode eller vaarenummer lik {0}", TextBox1.Text), "Ikke funnet", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' Leaves the text selected so the next scan replaces it.
                        TextBox1.SelectAll()
                        Exit Sub
                    End If
                End If
                Dim exists As Boolean = False
                For Each line As ComboDiscountLine In lines
                    If line.Article.ID = articleId Then
                        exists = True
                        Exit For
                    End If
                Next
                ' As in Button5, an article already on a line is not added again. The textbox is
                ' cleared either way.
                If Not exists Then
                    Dim nyLinje = lines.AddNew()
                    nyLinje.Article.ID = articleId
                End If
                TextBox1.Clear()
            Else
                MessageBox.Show("Du må ha en aktiv definisjon for å kunne skanne inn varer", "Kan ikke skanne inn", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TextBox1.SelectAll()
            End If
        End If
    End Sub
End Class
