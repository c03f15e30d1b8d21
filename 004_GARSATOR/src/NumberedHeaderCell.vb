''' <summary>
''' Numbers each DataGridView row header by drawing its one-based index, right-aligned and
''' vertically centred, on top of the base header painting. A shared StringFormat is built once and
''' supplies that alignment to every cell. Rows with error text get a wider right margin so the
''' number clears the error icon.
''' </summary>
Public Class NumberedHeaderCell
    Inherits DataGridViewRowHeaderCell

    Private Shared mRightAlign As StringFormat

    Shared Sub New()
        mRightAlign = New StringFormat()
        mRightAlign.Alignment = StringAlignment.Far
        mRightAlign.LineAlignment = StringAlignment.Center
    End Sub

    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        ' Painting the base first lays down the background, borders and any error icon, so the
        ' number drawn afterwards stays on top of them.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
        ' The new-row placeholder gets no number.
        If Me.DataGridView.NewRowIndex <> rowIndex Then
            Dim textBounds As Rectangle
            If String.IsNullOrEmpty(errorText) Then
                ' Without an error, the text box ends 3 pixels short of the cell's right edge, so
                ' in a 41-pixel-wide header the number's right edge sits 38 pixels in.
                textBounds = New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width - 3, cellBounds.Height)
            Else
                ' Leaves 20 pixels on the right so the number does not overlap the error icon.
                textBounds = New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width - 20, cellBounds.Height)
            End If
            ' rowIndex is zero-based, so the first row shows "1".
            graphics.DrawString(CStr(rowIndex + 1), cellStyle.Font, Brushes.Black, textBounds, mRightAlign)
        End If
    End Sub
End Class
