Imports PELLANOR
Imports GARSATOR

''' <summary>
''' Velger hva statistikken skal begrenses til: én linje per StatisticsFilter(Of T) i Filters, med
''' det som er valgt, en knapp som åpner søket (flere kan velges) og en knapp som fjerner valget.
''' Endringene skrives rett i filtrene.
''' </summary>
Public Class StatisticsFiltersForm

    ''' <summary>
    ''' Each item is a StatisticsFilter(Of T) with a different T, so the items are handled
    ''' late-bound as Object.
    ''' </summary>
    Public Property Filters As ArrayList

    Private Sub StatisticsFiltersForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim top As Integer = 8
        For Each Filter As Object In Filters
            Dim lbl As New Label With {.Text = Filter.Name, .Left = 8, .Top = top + 4, .Width = 130}
            Dim txt As New TextBox With {.ReadOnly = True, .Left = 140, .Top = top, .Width = 230, .Tag = Filter}
            ' The buttons' Tag holds the text box, and the text box's Tag holds the filter. The
            ' handlers follow this chain to reach the filter.
            Dim Choose As New Button With {.Text = "...", .Left = 374, .Top = top - 1, .Width = 30, .Tag = txt}
            Dim Clear As New Button With {.Text = "X", .Left = 406, .Top = top - 1, .Width = 26, .Tag = txt}
            AddHandler Choose.Click, AddressOf Choose_Click
            AddHandler Clear.Click, AddressOf Clear_Click
            Panel1.Controls.AddRange(New Control() {lbl, txt, Choose, Clear})
            ShowFilter(txt)
            ' Each filter row takes 28 px.
            top += 28
        Next
    End Sub

    ''' <summary>
    ''' Viser valget: navnene i listen, ellers Fra-verdien.
    ''' </summary>
    Private Sub ShowFilter(ByVal txt As TextBox)
        Dim Filter As Object = txt.Tag
        Dim Names As New List(Of String)
        For Each Item As Object In Filter.List
            Names.Add(Item.ToString)
        Next
        ' From is shown only when the list is empty and its ID is above 0. This matches the order
        ' in which the filter builds its SQL condition.
        If Names.Count = 0 AndAlso Filter.From.ID > 0 Then Names.Add(Filter.From.ToString)
        txt.Text = Join(Names.ToArray, ", ")
    End Sub

    Private Sub Choose_Click(sender As Object, e As EventArgs)
        Dim txt As TextBox = sender.Tag
        Dim Filter As Object = txt.Tag
        ' Using disposes the search form after it closes.
        Using Search As Form = Filter.GetSearch()
            CObj(Search).SelectionMode = SmartSearchRowSelectEnum.MultiRow
            ' The filter changes only on OK with a selection. In that case From is cleared and the
            ' list is replaced with the chosen items, while Cancel leaves the filter untouched.
            If Search.ShowDialog(Me) = DialogResult.OK AndAlso CObj(Search).SelectedItems IsNot Nothing Then
                Filter.From.Clear()
                Filter.List.Clear()
                For Each Item As Object In CObj(Search).SelectedItems
                    Filter.List.Add(Item)
                Next
            End If
        End Using
        ' The text is refreshed whether or not the search changed anything.
        ShowFilter(txt)
    End Sub

    Private Sub Clear_Click(sender As Object, e As EventArgs)
        Dim txt As TextBox = sender.Tag
        txt.Tag.From.Clear()
        txt.Tag.List.Clear()
        ShowFilter(txt)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Closing writes nothing extra, because every change has already gone straight into the
        ' filters.
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Only the text boxes carry a filter in their Tag, so matching them clears every filter
        ' exactly once.
        For Each c As Control In Panel1.Controls
            If TypeOf c Is TextBox Then
                c.Tag.From.Clear()
                c.Tag.List.Clear()
                ShowFilter(CType(c, TextBox))
            End If
        Next
    End Sub
End Class
