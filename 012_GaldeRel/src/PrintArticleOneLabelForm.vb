' Collects label quantities for one article and prints them. The constructor builds a
' PrintArticleLabel: for a size/colour article it holds one ArticleLabel per SizeColor, edited in
' the grid; otherwise it holds a single label whose Count is bound to TextBox1. Load fills the
' printer and layout lists, and Button1 sends the labels to the chosen printer and layout, then
' closes the form.
Imports System.ComponentModel
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Public Class PrintArticleOneLabelForm
    Private mArticle As Article
    Private mPrintArticle As PrintArticleLabel

    Public Sub New(ByVal article As Article)

        ' This call is required by the designer.
        InitializeComponent()

        ' The branch hides the text box or the grid, so only the control that matches the label
        ' setup is shown.
        mArticle = article

        'Legg opp totalantall
        If mArticle.UseSizeColor AndAlso mArticle.SizeColors.Count > 0 Then
            'Vare med størrelse/farge
            TextBox1.Visible = False
            Label1.Visible = False

            'Sett opp utskrift
            mPrintArticle = New PrintArticleLabel
            For Each item As SizeColor In mArticle.SizeColors
                Dim articleLabel As ArticleLabel = mPrintArticle.ArticleLabels.AddNew
                articleLabel.Article.ID = mArticle.ID
                articleLabel.SetSizeColor(item)
                ' Every size/colour label starts at zero, so only the rows the user fills in get a
                ' quantity.
                articleLabel.Count = 0
            Next

            'Legg opp utskriftsdata
            DataGridViewRemap1.AutoGenerateColumns = False
            ' AutoGenerateColumns is turned off before binding, so only the three columns named
            ' below appear.
            DataGridViewRemap1.DataSource = mPrintArticle.ArticleLabels
            DataGridViewMaker.GenerateColumns("SizeColor,Count,SuggestStock", DataGridViewRemap1)
        Else
            'Gammel vare
            DataGridViewRemap1.Visible = False

            'Sett opp utskrift
            mPrintArticle = New PrintArticleLabel
            mPrintArticle.ArticleLabels.AddNew()
            mPrintArticle.ArticleLabels(0).Article.ID = mArticle.ID
            ' Binding with formatting enabled raises BindingComplete on parse errors, and
            ' BindingComplete shows them to the user.
            AddHandler TextBox1.DataBindings.Add("Text", mPrintArticle.ArticleLabels(0), "Count", True).BindingComplete, AddressOf BindingComplete
            TextBox1.SelectAll()
        End If
    End Sub

    Private Sub PrintArticleOneLabelForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Skrivere
        ComboBox1.Items.Add("Etikettskriver")
        Try
            For i As Integer = 0 To Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
                ComboBox1.Items.Add(Drawing.Printing.PrinterSettings.InstalledPrinters.Item(i))
            Next
        Catch ex As Exception
            ComboBox1.Items.Add(My.Resources.LocalizedFormStrings.SetupForm_PrinterError)
        End Try
        ' Index 0 is the label printer entry; Button1_Click relies on this position.
        ComboBox1.SelectedIndex = 0

        'Etiketter
        Dim sl As New SmartList(Of LabelLayout)(True)
        sl.ApplySort(TypeDescriptor.GetProperties(GetType(LabelLayout)).Find("Name", True), ListSortDirection.Ascending)
        ComboBox2.DisplayMember = "Name"
        ComboBox2.ValueMember = "ID"
        ComboBox2.DataSource = sl
        ' Preselects the layout whose ID is stored in the setup.
        ComboBox2.SelectedValue = Setup.GetArticleLabelLayoutId()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'Skriv ut varenummeretiketter
        If ComboBox1.SelectedIndex = 0 Then
            ' The first entry maps to the shared label printer; any other entry is passed on by
            ' its printer name.
            mPrintArticle.PrintLabels(Setup.SharedLabelPrinter, DirectCast(ComboBox2.SelectedItem, LabelLayout), False, False, False)
        Else
            mPrintArticle.PrintLabels(CStr(ComboBox1.SelectedItem), DirectCast(ComboBox2.SelectedItem, LabelLayout), False, False, False)
        End If

        'Lukk skjema
        Me.Close()
    End Sub

    Private Sub BindingComplete(ByVal sender As Object, ByVal e As BindingCompleteEventArgs)
        If e.BindingCompleteState <> BindingCompleteState.Success Then
            MessageBox.Show(e.ErrorText, "Ikke gyldig verdi", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If TypeOf e.Binding.Control Is TextBox Then
                ' ReadValue puts the stored Count back in the text box, dropping the invalid
                ' input.
                e.Binding.ReadValue()
                DirectCast(e.Binding.Control, TextBox).SelectAll()
            End If
        End If
    End Sub

    Private Sub DataGridViewRemap1_CellErrorTextNeeded(sender As Object, e As DataGridViewCellErrorTextNeededEventArgs) Handles DataGridViewRemap1.CellErrorTextNeeded
        If TypeOf DataGridViewRemap1.CurrentCell Is DataGridViewCheckBoxCell Then
            ' Commits a pending check-box edit whenever the grid asks for error text, so a toggled
            ' value reaches the bound label without leaving the cell.
            DataGridViewRemap1.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        For Each articleLabel As ArticleLabel In mPrintArticle.ArticleLabels
            ' Overwrites the SuggestStock of each label, including any values set one by one in
            ' the grid.
            articleLabel.SuggestStock = CheckBox1.Checked
        Next
    End Sub
End Class
