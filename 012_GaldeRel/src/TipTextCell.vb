' A grid text cell that, for rows bound to a PCKBO.CashPayment with a nonzero Tip, paints the
' payment's Name followed by a smaller, indented second line that shows the tip through a
' localized format string. Rows without such a payment use the normal text-cell painting.
' GetPreferredSize matches Paint by asking for enough height to fit both lines whenever a tip is
' present.
Imports System.Windows.Forms

Public Class TipTextCell
    Inherits DataGridViewTextBoxCell

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        Dim p = TryCast(Me.DataGridView.Rows(rowIndex).DataBoundItem, PCKBO.CashPayment)
        If p Is Nothing OrElse p.Tip = 0 Then
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
            Return
        End If

        ' Xor flips the ContentForeground flag, so the base call draws background, border and
        ' selection without its usual text, which is painted below instead.
        Dim newParts As DataGridViewPaintParts = paintParts Xor DataGridViewPaintParts.ContentForeground
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, newParts)

        ' Shrink the cell bounds to the area inside the borders before placing any text.
        Dim borderWidths As Rectangle = Me.BorderWidths(advancedBorderStyle)
        Dim rect As Rectangle = cellBounds
        rect.Offset(borderWidths.X, borderWidths.Y)
        rect.Width = rect.Width - borderWidths.Right
        rect.Height = rect.Height - borderWidths.Bottom
        ' If the cell has a style with padding, the bounds need to be adjusted to deal with the padding. 
        If cellStyle.Padding <> System.Windows.Forms.Padding.Empty Then
            ' In right-to-left grids the leading padding is on the right, so the offset uses
            ' Padding.Right instead of Padding.Left.
            If Me.DataGridView.RightToLeft <> RightToLeft.No Then
                rect.Offset(cellStyle.Padding.Right, cellStyle.Padding.Top)
            Else
                rect.Offset(cellStyle.Padding.Left, cellStyle.Padding.Top)
            End If
            rect.Width = rect.Width - cellStyle.Padding.Horizontal
            rect.Height = rect.Height - cellStyle.Padding.Vertical
        End If
        ' Text starts 1 px lower when wrapping and 2 px lower otherwise; with wrapping off the
        ' height loses 3 px (offset 2 plus 1).
        Dim glyphOffset = If(cellStyle.WrapMode = DataGridViewTriState.True, 1, 2)
        rect.Offset(0, glyphOffset)
        rect.Width = rect.Width - 0
        rect.Height = rect.Height - (glyphOffset + 1)


        ' Borders and padding may leave no room, and then nothing more is drawn.
        If rect.Width > 0 AndAlso rect.Height > 0 Then
            TextRenderer.DrawText(graphics, p.Name, cellStyle.Font, rect, If(Me.Selected, cellStyle.SelectionForeColor, cellStyle.ForeColor), TextFormatFlags.WordEllipsis)
            ' The second line starts one font line lower and is indented 10 px, for example 15 px
            ' down for a font 15 px high.
            rect.Offset(10, CInt(cellStyle.Font.GetHeight(graphics)))
            rect.Width = rect.Width - 10
            rect.Height = CInt(rect.Height - cellStyle.Font.GetHeight(graphics))
            ' The tip uses 80% of the cell font size, for example 8pt for a 10pt font; the Using
            ' block disposes the temporary font.
            Using smallFont As New Font(cellStyle.Font.FontFamily, CSng(cellStyle.Font.Size * 0.8))
                TextRenderer.DrawText(graphics, String.Format(My.Resources.LocalizedFormStrings.CashOrderPaymentForm_AddedTipText, p.Tip.ToString(My.Resources.LocalizedStrings.DefaultNumberFormat)), smallFont, rect, If(Me.Selected, cellStyle.SelectionForeColor, cellStyle.ForeColor), TextFormatFlags.WordEllipsis)
            End Using
        End If
    End Sub

    Protected Overrides Function GetPreferredSize(graphics As System.Drawing.Graphics, cellStyle As System.Windows.Forms.DataGridViewCellStyle, rowIndex As Integer, constraintSize As System.Drawing.Size) As System.Drawing.Size
        Dim p = TryCast(Me.DataGridView.Rows(rowIndex).DataBoundItem, PCKBO.CashPayment)
        If p Is Nothing OrElse p.Tip = 0 Then
            ' Rows without a tip ask for zero width and the row template's height.
            Return New Size(0, Me.DataGridView.RowTemplate.Height)
        ElseIf constraintSize.Width > 0 AndAlso constraintSize.Height = 0 Then

            ' When the width is fixed and the height is open, the requested height is both line
            ' heights plus 5 px of spacing.
            Using smallFont As New Font(cellStyle.Font.FontFamily, CSng(cellStyle.Font.Size * 0.8))
                Return New Size(0, CInt(cellStyle.Font.GetHeight(graphics) + smallFont.GetHeight(graphics) + 5))
            End Using
        Else
            ' Every other constraint combination falls back to the base size calculation.
            Return MyBase.GetPreferredSize(graphics, cellStyle, rowIndex, constraintSize)
        End If
    End Function
End Class
