Public Class MultiCheckboxCell
    Inherits DataGridViewTextBoxCell
    Public Overrides ReadOnly Property EditType() As Type
        Get
            'Return the type of the editing control that MultiCheckboxCell uses.
            Return GetType(MultiCheckboxEditingControl)
        End Get
    End Property

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' Set the value of the editing control to the current cell value.
        If Not IsMono Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' The raw cell Value is passed, not the formatted text, because the editing control needs
        ' the enum type to list its members.
        CType(DataGridView.EditingControl, MultiCheckboxEditingControl).Value = Me.Value
    End Sub

    Public Overrides Sub DetachEditingControl()
        ' The grid reuses one editing control for every cell, so its items are cleared here.
        ' Otherwise the next cell's items would be added after these.
        CType(DataGridView.EditingControl, MultiCheckboxEditingControl).Clear()
        MyBase.DetachEditingControl()
    End Sub
End Class
