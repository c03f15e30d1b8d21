Imports System.ComponentModel

Public Class DataGridViewPasswordCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' While editing, the cell uses a masked text box, so the value is hidden both on screen and in
    ''' edit mode.
    ''' </summary>
    Public Overrides ReadOnly Property EditType As Type
        Get
            Return GetType(DataGridViewPasswordEditingControl)
        End Get
    End Property

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' The editor is loaded with the stored value, not the asterisks shown in the cell.
        MyBase.InitializeEditingControl(rowIndex, If(GetValue(rowIndex), String.Empty).ToString(), dataGridViewCellStyle)
        ' Mono's text box cell puts in its own text box as the editor (see MonoRuntime).
        CType(DataGridView.EditingControl, TextBox).PasswordChar = "*"c
    End Sub

    Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As TypeConverter, ByVal formattedValueTypeConverter As TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
        ' One asterisk is shown per character of the value, and Nothing shows as empty. The real
        ' value never reaches the base formatter.
        Return MyBase.GetFormattedValue(New String("*"c, If(value, String.Empty).ToString().Length), rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
    End Function
End Class
