''' <summary>
''' Lager en krysstabell av rader (radnøkkel, kolonnenøkkel, verdi). Kolonne 0 ("Level") holder
''' radnøklene med typen gitt i Init; hver kolonnenøkkel blir en kolonne med navnet
''' kolonnenøkkel.ToString. Tomme celler er DBNull; like rad/kolonne-par summeres.
''' </summary>
Public Class PivotMaker
    Private mTable As DataTable

    Public ReadOnly Property Table As DataTable
        Get
            Return mTable
        End Get
    End Property

    ''' <summary>Begynner en ny tabell med radnøkler av typen RowType.</summary>
    Public Sub Init(ByVal RowType As Type)
        mTable = New DataTable
        mTable.Columns.Add("Level", RowType)
        mTable.PrimaryKey = {mTable.Columns(0)}
    End Sub

    ''' <summary>Values: radnøkkel, kolonnenøkkel, verdi.</summary>
    Public Sub AddRow(ByVal Values() As Object)
        Dim ColumnName As String = If(Values.Length > 2, Convert.ToString(Values(1)), "Value")
        If ColumnName = String.Empty Then ColumnName = " "
        Dim Value As Object = Values(Values.Length - 1)
        If Not mTable.Columns.Contains(ColumnName) Then mTable.Columns.Add(ColumnName, GetType(Decimal))
        Dim Row As DataRow = mTable.Rows.Find(Values(0))
        If Row Is Nothing Then
            Row = mTable.NewRow
            Row(0) = Values(0)
            mTable.Rows.Add(Row)
        End If
        If IsDBNull(Value) OrElse Value Is Nothing Then Exit Sub
        If IsDBNull(Row(ColumnName)) Then
            Row(ColumnName) = Value
        Else
            Row(ColumnName) = CDec(Row(ColumnName)) + CDec(Value)
        End If
    End Sub
End Class
