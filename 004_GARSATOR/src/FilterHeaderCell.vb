''' <summary>
''' The grid's top-left header cell: a filter mark and the row count. (A top-left header cell:
''' Mono casts the grid's TopLeftHeaderCell to DataGridViewTopLeftHeaderCell on every mouse move.)
''' </summary>
Public Class FilterHeaderCell
    Inherits DataGridViewTopLeftHeaderCell

    ''' <summary>
    ''' Shared by every instance and built once in the shared constructor: text sits against the
    ''' right edge and is centered vertically.
    ''' </summary>
    Private Shared mRightAlign As StringFormat

    Shared Sub New()
        mRightAlign = New StringFormat()
        mRightAlign.Alignment = StringAlignment.Far
        mRightAlign.LineAlignment = StringAlignment.Center
    End Sub

    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal dataGridViewElementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, dataGridViewElementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
        ' The filter icon is drawn at a fixed 5,5 offset only when ToolTipText is non-empty, so
        ' setting that text is what turns the mark on.
        If Not String.IsNullOrEmpty(Me.ToolTipText) Then
            graphics.DrawImage(My.Resources.Filter, 5, 5)
        End If
        ' Three pixels are trimmed from the right so the count does not touch the cell's edge.
        Dim textBounds As New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width - 3, cellBounds.Height)
        ' RowCount includes the new-row placeholder when users may add rows; with 10 data rows it
        ' is 11, so 10 is shown.
        If Me.DataGridView.AllowUserToAddRows Then
            graphics.DrawString(CStr(Me.DataGridView.RowCount - 1), cellStyle.Font, Brushes.Black, textBounds, mRightAlign)
            Return
        End If
        graphics.DrawString(CStr(Me.DataGridView.RowCount), cellStyle.Font, Brushes.Black, textBounds, mRightAlign)
    End Sub
End Class
