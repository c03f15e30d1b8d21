' Lets the user edit thirteen parallel category lists, each bound to its own grid and captioned
' from metadata on the matching Article property. The Load handler creates the lists and binds
' each one to DataGridViewRemap1 to 13. It then has GARSATOR.DataGridViewMaker set up each grid's
' columns and fills Label1 to 13. The Button1/Button3 handler accepts changes in all lists only
' when every list reports IsValid; Button1 then closes the form, while Button3 keeps it open.
' Button2 closes without calling AcceptChanges, and the click handlers rely on Load having
' assigned the list fields first.
Imports System.ComponentModel

Public Class ArticleCategoriesForm
    ''' <summary>
    ''' There is one list per category level, numbered 1 to 13 to match DataGridViewRemapN and
    ''' LabelN. Dim at class level makes these fields Private, and they stay Nothing until the Load
    ''' handler assigns them.
    ''' </summary>
    Dim mArticleCategories1 As PELLANOR.SmartList(Of PCKBO.ArticleCategory1)
    Dim mArticleCategories2 As PELLANOR.SmartList(Of PCKBO.ArticleCategory2)
    Dim mArticleCategories3 As PELLANOR.SmartList(Of PCKBO.ArticleCategory3)
    Dim mArticleCategories4 As PELLANOR.SmartList(Of PCKBO.ArticleCategory4)
    Dim mArticleCategories5 As PELLANOR.SmartList(Of PCKBO.ArticleCategory5)
    Dim mArticleCategories6 As PELLANOR.SmartList(Of PCKBO.ArticleCategory6)
    Dim mArticleCategories7 As PELLANOR.SmartList(Of PCKBO.ArticleCategory7)
    Dim mArticleCategories8 As PELLANOR.SmartList(Of PCKBO.ArticleCategory8)
    Dim mArticleCategories9 As PELLANOR.SmartList(Of PCKBO.ArticleCategory9)
    Dim mArticleCategories10 As PELLANOR.SmartList(Of PCKBO.ArticleCategory10)
    Dim mArticleCategories11 As PELLANOR.SmartList(Of PCKBO.ArticleCategory11)
    Dim mArticleCategories12 As PELLANOR.SmartList(Of PCKBO.ArticleCategory12)
    Dim mArticleCategories13 As PELLANOR.SmartList(Of PCKBO.ArticleCategory13)

    Private Sub ArticleCategoriesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Every list is built with the same True constructor argument, and a new instance is
        ' assigned on each Load, so these fields hold no object from before the form loaded.
        mArticleCategories1 = New PELLANOR.SmartList(Of PCKBO.ArticleCategory1)(True)
        mArticleCategories2 = New PELLANOR.SmartList(Of PCKBO.ArticleCategory2)(True)
        mArticleCategories3 = New PELLANOR.SmartList(Of PCKBO.ArticleCategory3)(True)
        mArticleCategories4 = New PELLANOR.SmartList(Of PCKBO.ArticleCategory4)(True)
        mArticleCategories5 = New PELLANOR.SmartList(Of PCKBO.ArticleCategory5)(True)
        mArticleCategories6 = New PELLANOR.SmartList(Of PCKBO.ArticleCategory6)(True)
        mArticleCategories7 = New PELLANOR.SmartList(Of PCKBO.ArticleCategory7)(True)
        mArticleCategories8 = New PELLANOR.SmartList(Of PCKBO.ArticleCategory8)(True)
        mArticleCategories9 = New PELLANOR.SmartList(Of PCKBO.ArticleCategory9)(True)
        mArticleCategories10 = New PELLANOR.SmartList(Of PCKBO.ArticleCategory10)(True)
        mArticleCategories11 = New PELLANOR.SmartList(Of PCKBO.ArticleCategory11)(True)
        mArticleCategories12 = New PELLANOR.SmartList(Of PCKBO.ArticleCategory12)(True)
        mArticleCategories13 = New PELLANOR.SmartList(Of PCKBO.ArticleCategory13)(True)

        ' Turning AutoGenerateColumns off before DataSource is assigned stops binding from
        ' creating one column per public property of the bound item type.
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap2.AutoGenerateColumns = False
        DataGridViewRemap3.AutoGenerateColumns = False
        DataGridViewRemap4.AutoGenerateColumns = False
        DataGridViewRemap5.AutoGenerateColumns = False
        DataGridViewRemap6.AutoGenerateColumns = False
        DataGridViewRemap7.AutoGenerateColumns = False
        DataGridViewRemap8.AutoGenerateColumns = False
        DataGridViewRemap9.AutoGenerateColumns = False
        DataGridViewRemap10.AutoGenerateColumns = False
        DataGridViewRemap11.AutoGenerateColumns = False
        DataGridViewRemap12.AutoGenerateColumns = False
        DataGridViewRemap13.AutoGenerateColumns = False

        ' Each grid is bound straight to its list, so edits made in the grid act on that list's
        ' items, which IsValid and AcceptChanges in the click handler later work on.
        DataGridViewRemap1.DataSource = mArticleCategories1
        DataGridViewRemap2.DataSource = mArticleCategories2
        DataGridViewRemap3.DataSource = mArticleCategories3
        DataGridViewRemap4.DataSource = mArticleCategories4
        DataGridViewRemap5.DataSource = mArticleCategories5
        DataGridViewRemap6.DataSource = mArticleCategories6
        DataGridViewRemap7.DataSource = mArticleCategories7
        DataGridViewRemap8.DataSource = mArticleCategories8
        DataGridViewRemap9.DataSource = mArticleCategories9
        DataGridViewRemap10.DataSource = mArticleCategories10
        DataGridViewRemap11.DataSource = mArticleCategories11
        DataGridViewRemap12.DataSource = mArticleCategories12
        DataGridViewRemap13.DataSource = mArticleCategories13

        ' Columns are set up by GARSATOR.DataGridViewMaker.GenerateColumns after each grid already
        ' has its DataSource, with String.Empty as the first argument for all thirteen grids.
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap1)
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap2)
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap3)
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap4)
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap5)
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap6)
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap7)
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap8)
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap9)
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap10)
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap11)
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap12)
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap13)

        ' The caption is the Name of the PCKBOAttribute on Article's ArticleCategory1 property,
        ' and Find's True argument makes the name match case-insensitive. Find returns Nothing
        ' when no property matches, which makes the chained call throw, so each ArticleCategoryN
        ' property must exist and carry a PCKBOAttribute for the form to load. The same lookup
        ' repeats for labels 2 to 13.
        Label1.Text = DirectCast(TypeDescriptor.GetProperties(GetType(PCKBO.Article)).
            Find("ArticleCategory1", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Label2.Text = DirectCast(TypeDescriptor.GetProperties(GetType(PCKBO.Article)).
            Find("ArticleCategory2", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Label3.Text = DirectCast(TypeDescriptor.GetProperties(GetType(PCKBO.Article)).
            Find("ArticleCategory3", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Label4.Text = DirectCast(TypeDescriptor.GetProperties(GetType(PCKBO.Article)).
            Find("ArticleCategory4", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Label5.Text = DirectCast(TypeDescriptor.GetProperties(GetType(PCKBO.Article)).
            Find("ArticleCategory5", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Label6.Text = DirectCast(TypeDescriptor.GetProperties(GetType(PCKBO.Article)).
            Find("ArticleCategory6", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Label7.Text = DirectCast(TypeDescriptor.GetProperties(GetType(PCKBO.Article)).
            Find("ArticleCategory7", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Label8.Text = DirectCast(TypeDescriptor.GetProperties(GetType(PCKBO.Article)).
            Find("ArticleCategory8", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Label9.Text = DirectCast(TypeDescriptor.GetProperties(GetType(PCKBO.Article)).
            Find("ArticleCategory9", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Label10.Text = DirectCast(TypeDescriptor.GetProperties(GetType(PCKBO.Article)).
            Find("ArticleCategory10", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Label11.Text = DirectCast(TypeDescriptor.GetProperties(GetType(PCKBO.Article)).
            Find("ArticleCategory11", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Label12.Text = DirectCast(TypeDescriptor.GetProperties(GetType(PCKBO.Article)).
            Find("ArticleCategory12", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
        Label13.Text = DirectCast(TypeDescriptor.GetProperties(GetType(PCKBO.Article)).
            Find("ArticleCategory13", True).Attributes(GetType(PCKBO.PCKBOAttribute)), PCKBO.PCKBOAttribute).Name
    End Sub

    ''' <summary>
    ''' Button1 and Button3 share this handler, and sender tells them apart once the changes are
    ''' accepted.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click, Button3.Click
        ' AndAlso stops at the first list whose IsValid is False, so later lists are not queried,
        ' and any invalid list blocks AcceptChanges on all thirteen. For example, if only list 7
        ' is invalid, lists 8 to 13 are never checked and no list accepts its changes.
        If mArticleCategories1.IsValid AndAlso mArticleCategories2.IsValid AndAlso mArticleCategories3.IsValid AndAlso
            mArticleCategories4.IsValid AndAlso mArticleCategories5.IsValid AndAlso mArticleCategories6.IsValid AndAlso
            mArticleCategories7.IsValid AndAlso mArticleCategories8.IsValid AndAlso mArticleCategories9.IsValid AndAlso
            mArticleCategories10.IsValid AndAlso mArticleCategories11.IsValid AndAlso mArticleCategories12.IsValid AndAlso
            mArticleCategories13.IsValid Then
            ' This branch is reached only after all thirteen lists passed IsValid, and
            ' AcceptChanges then runs on them in order from 1 to 13.
            mArticleCategories1.AcceptChanges()
            mArticleCategories2.AcceptChanges()
            mArticleCategories3.AcceptChanges()
            mArticleCategories4.AcceptChanges()
            mArticleCategories5.AcceptChanges()
            mArticleCategories6.AcceptChanges()
            mArticleCategories7.AcceptChanges()
            mArticleCategories8.AcceptChanges()
            mArticleCategories9.AcceptChanges()
            mArticleCategories10.AcceptChanges()
            mArticleCategories11.AcceptChanges()
            mArticleCategories12.AcceptChanges()
            mArticleCategories13.AcceptChanges()
            ' Only Button1 closes the form after a successful accept; Button3 accepts and leaves
            ' the form open for further edits.
            If sender Is Button1 Then
                Me.Close()
            End If
        Else
            ' On invalid input every list stays unaccepted and the form stays open, and the
            ' message does not say which list failed.
            MessageBox.Show("Noe er galt")
        End If
    End Sub

    ''' <summary>
    ''' The form closes without calling AcceptChanges on any list, so pending edits are not accepted
    ''' here.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
