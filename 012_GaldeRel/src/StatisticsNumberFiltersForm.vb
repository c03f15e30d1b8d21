' Builds one row of controls for each filter when the form loads: a label with the filter's name,
' a combo box of CompareOperator values and a text box, both bound to that filter, so edits write
' straight into the filter objects. Filters must be set before the form loads. One button closes
' the form and the other resets every filter.
Imports PELLANOR
Imports PCKBO

Public Class StatisticsNumberFiltersForm

    Private _Filters As List(Of StatisticsNumberFilter)
    Public Property Filters() As List(Of StatisticsNumberFilter)
        Get
            Return _Filters
        End Get
        Set(ByVal value As List(Of StatisticsNumberFilter))
            _Filters = value
        End Set
    End Property

    Private Sub StatisticsFiltersForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim top As Integer = 15
        Dim max As Integer = 0
        ' Every label gets the widest measured name, so all combo boxes start in one column.
        For Each FilterItem As StatisticsNumberFilter In Filters 'to get the width of the label
            Dim currentWidth As Integer = TextRenderer.MeasureText(FilterItem.Name, Me.Font).Width
            If currentWidth > max Then
                max = currentWidth
            End If
        Next

        For i As Integer = 0 To Filters.Count - 1
            Dim lbl As New Label
            lbl.Text = Filters(i).Name
            ' Rows are 40 pixels apart and each label sits 5 pixels lower than its row, so the
            ' third row starts at top 95 with its label at 100.
            lbl.Top = top + 5
            lbl.Left = 10
            lbl.Width = max
            Panel1.Controls.Add(lbl)

            Dim cbo As New ComboBox
            cbo.FormattingEnabled = True
            cbo.DropDownStyle = ComboBoxStyle.DropDownList
            cbo.DataSource = System.Enum.GetValues(GetType(CompareOperator))
            cbo.DataBindings.Add("SelectedItem", Filters(i), "CompareOperator")
            cbo.Top = top
            cbo.Left = lbl.Right + 12
            cbo.AutoSize = True
            Panel1.Controls.Add(cbo)

            Dim txt As New TextBox
            txt.DataBindings.Add("Text", Filters(i), "Value")
            txt.Tag = Filters(i)
            txt.Top = top
            txt.Left = cbo.Right + 12
            txt.Width = 70
            Panel1.Controls.Add(txt)

            top += 40
        Next
        CenterToParent()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Every filter is reset to Equal with an empty value.
        For i As Integer = 0 To Filters.Count - 1
            Filters(i).CompareOperator = CompareOperator.Equal
            Filters(i).Value = String.Empty
        Next
    End Sub
End Class
