Imports System.ComponentModel

Partial Class DataGridViewRemap

    ''' <summary>
    ''' Mono's combo box cell parses the chosen text with the value type's converter ("Kari is not a
    ''' valid value for Int32") and shows the value itself (the ID), where .NET looks both up in the
    ''' list through ValueMember and DisplayMember. On Mono a combo box column with a ValueMember gets
    ''' a cell that does the look-up, also in the rows already in the grid.
    ''' </summary>
    Protected Overrides Sub OnColumnAdded(e As DataGridViewColumnEventArgs)
        Dim template = TryCast(e.Column.CellTemplate, DataGridViewComboBoxCell)
        If IsMono AndAlso template IsNot Nothing AndAlso template.GetType Is GetType(DataGridViewComboBoxCell) AndAlso Not String.IsNullOrEmpty(template.ValueMember) Then
            e.Column.CellTemplate = New ValueMemberComboBoxCell With {.DataSource = template.DataSource, .DisplayMember = template.DisplayMember, .ValueMember = template.ValueMember, .DisplayStyleForCurrentCellOnly = template.DisplayStyleForCurrentCellOnly}
            For Each row As DataGridViewRow In Rows
                row.Cells(e.Column.Index) = CType(e.Column.CellTemplate.Clone, DataGridViewCell)
            Next
        End If
        MyBase.OnColumnAdded(e)
    End Sub

    Private Class ValueMemberComboBoxCell
        Inherits DataGridViewComboBoxCell

        ''' <summary>The list's item whose member has the value (as text when asText), or Nothing.</summary>
        Private Function FindItem(ByVal member As String, ByVal value As Object, ByVal asText As Boolean) As Object
            If DataSource Is Nothing Then Return Nothing
            For Each item As Object In CType(ListBindingHelper.GetList(DataSource, Nothing), IEnumerable)
                Dim p = TypeDescriptor.GetProperties(item).Find(member, True)
                If p IsNot Nothing AndAlso If(asText, Object.Equals(CStr(p.GetValue(item)), CStr(value)), Object.Equals(p.GetValue(item), value)) Then Return item
            Next
            Return Nothing
        End Function

        Public Overrides Function ParseFormattedValue(formattedValue As Object, cellStyle As DataGridViewCellStyle, formattedValueTypeConverter As TypeConverter, valueTypeConverter As TypeConverter) As Object
            Dim item = FindItem(If(String.IsNullOrEmpty(DisplayMember), ValueMember, DisplayMember), formattedValue, True)
            If item IsNot Nothing Then Return TypeDescriptor.GetProperties(item).Find(ValueMember, True).GetValue(item)
            Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
        End Function

        Protected Overrides Function GetFormattedValue(value As Object, rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, valueTypeConverter As TypeConverter, formattedValueTypeConverter As TypeConverter, context As DataGridViewDataErrorContexts) As Object
            Dim item = If(String.IsNullOrEmpty(DisplayMember), Nothing, FindItem(ValueMember, value, False))
            If item IsNot Nothing Then Return CStr(TypeDescriptor.GetProperties(item).Find(DisplayMember, True).GetValue(item))
            Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
        End Function
    End Class
End Class
