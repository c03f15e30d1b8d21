Imports System.Runtime.CompilerServices

''' <summary>
''' The columns of a grid in display order, filtered by state, as
''' DataGridViewColumnCollection.GetFirstColumn/GetNextColumn give them. Mono has those two as
''' empty stubs (they always return Nothing), so the grids step through columns with these.
''' </summary>
Friend Module ColumnOrder

    <Extension>
    Friend Function FirstColumn(ByVal Columns As DataGridViewColumnCollection, ByVal IncludeFilter As DataGridViewElementStates, Optional ByVal ExcludeFilter As DataGridViewElementStates = DataGridViewElementStates.None) As DataGridViewColumn
        Return Ordered(Columns, IncludeFilter, ExcludeFilter).FirstOrDefault
    End Function

    <Extension>
    Friend Function NextColumn(ByVal Columns As DataGridViewColumnCollection, ByVal Start As DataGridViewColumn, ByVal IncludeFilter As DataGridViewElementStates, ByVal ExcludeFilter As DataGridViewElementStates) As DataGridViewColumn
        Return Ordered(Columns, IncludeFilter, ExcludeFilter).FirstOrDefault(Function(c) c.DisplayIndex > Start.DisplayIndex)
    End Function

    Private Function Ordered(ByVal Columns As DataGridViewColumnCollection, ByVal IncludeFilter As DataGridViewElementStates, ByVal ExcludeFilter As DataGridViewElementStates) As IEnumerable(Of DataGridViewColumn)
        Return Columns.Cast(Of DataGridViewColumn).
            Where(Function(c) (c.State And IncludeFilter) = IncludeFilter AndAlso (c.State And ExcludeFilter) = DataGridViewElementStates.None).
            OrderBy(Function(c) c.DisplayIndex)
    End Function
End Module
