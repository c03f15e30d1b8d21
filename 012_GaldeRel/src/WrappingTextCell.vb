' Draws a DataGridView text cell as two texts, one above the other, when its row is bound to an
' OrderLine whose Info is not blank: the Description on top, and the Info indented beneath it.
' Paint and GetPreferredSize use the same guard, so any other row is drawn and sized by the
' standard text box cell. GetPreferredSize adds the same top separation plus one pixel that Paint
' removes from the content area, so an autosized row height matches the drawn layout. The
' alignment helper builds TextFormatFlags from a style's alignment, text direction and wrap mode.
Imports PCKBO
Public Class WrappingTextCell
    Inherits DataGridViewTextBoxCell

    Public Sub New()
        MyBase.New()
    End Sub


    Protected Overrides Sub Paint(
   graphics As System.Drawing.Graphics,
   clipBounds As System.Drawing.Rectangle,
   cellBounds As System.Drawing.Rectangle,
   rowIndex As Integer,
   cellState As System.Windows.Forms.DataGridViewElementStates,
   value As Object,
   formattedValue As Object,
   errorText As String,
   cellStyle As System.Windows.Forms.DataGridViewCellStyle,
   advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle,
   paintParts As System.Windows.Forms.DataGridViewPaintParts)

        ' Rows that are not bound to an OrderLine, or whose Info is null, empty or whitespace, are
        ' painted entirely by the base cell and get no second text.
        Dim d = TryCast(Me.DataGridView.Rows(rowIndex).DataBoundItem, OrderLine)
        If d Is Nothing OrElse String.IsNullOrWhiteSpace(d.Info) Then
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState,
             value, formattedValue, errorText, cellStyle, advancedBorderStyle,
             paintParts)
            Return
        End If

        'First: Print the normal background
        Dim CellPaintParts = paintParts Xor DataGridViewPaintParts.ContentForeground
        ' If ContentForeground was requested, Xor clears that bit, so the base cell draws the
        ' background, borders and selection but not its own text, which the two DrawText calls
        ' below replace.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState,
        value, formattedValue, errorText, cellStyle, advancedBorderStyle,
        CellPaintParts)


        'Now ContentBounds - similar to MyBase.Paint
        Dim borderRect As Rectangle = BorderWidths(advancedBorderStyle)
        ' BorderWidths keeps the left, top, right and bottom widths in X, Y, Width and Height, so
        ' Right is left plus right. With 1-pixel borders, a 100-pixel-wide cell is shifted 1 pixel
        ' and narrowed to 98.
        Dim valBounds As Rectangle = cellBounds
        valBounds.Offset(borderRect.X, borderRect.Y)
        valBounds.Width -= borderRect.Right
        valBounds.Height -= borderRect.Bottom


        ' In right-to-left layout the right padding is the leading edge, so it becomes the
        ' horizontal offset. Both paddings are still subtracted from the width.
        If cellStyle.Padding <> Padding.Empty Then
            If DataGridView.RightToLeft <> RightToLeft.No Then
                valBounds.Offset(cellStyle.Padding.Right, cellStyle.Padding.Top)
            Else
                valBounds.Offset(cellStyle.Padding.Left, cellStyle.Padding.Top)
            End If
            valBounds.Width -= cellStyle.Padding.Horizontal
            valBounds.Height -= cellStyle.Padding.Vertical
        End If
        ' The text starts 1 pixel down when WrapMode is True and 2 pixels down otherwise. The
        ' height loses that amount plus one more pixel, so a 40-pixel area without wrapping
        ' becomes 37 pixels tall, starting 2 pixels down.
        Dim separationInPixel = If(cellStyle.WrapMode = DataGridViewTriState.[True], 1, 2)
        valBounds.Offset(0, separationInPixel)
        valBounds.Width -= 0
        valBounds.Height -= (separationInPixel + 1)


        'Now print the Description
        If valBounds.Width > 0 AndAlso valBounds.Height > 0 Then
            Dim _1focusfont = cellStyle.Font
            ' The Description uses the selection fore color when the cell is selected, and the
            ' normal fore color otherwise. WordEllipsis cuts text that does not fit the rectangle
            ' with an ellipsis.
            TextRenderer.DrawText(graphics, d.Description,
                _1focusfont, valBounds,
                If(Selected,
                    cellStyle.SelectionForeColor,
                    cellStyle.ForeColor), TextFormatFlags.WordEllipsis)

            ' The Info area starts one font line below the Description and 10 pixels to the right,
            ' so the layout leaves exactly one line for the Description. Leading and trailing line
            ' feeds and carriage returns are trimmed from Info so it starts right at that indented
            ' line.
            valBounds.Offset(10, CInt(cellStyle.Font.GetHeight(graphics)))
            valBounds.Width -= 10
            valBounds.Height = CInt(valBounds.Height - cellStyle.Font.GetHeight(graphics))


            'Now add the info
            TextRenderer.DrawText(graphics, d.Info.Trim({ControlChars.Lf, ControlChars.Cr}),
                              _1focusfont, valBounds,
                              If(Selected,
                                  cellStyle.SelectionForeColor,
                                  cellStyle.ForeColor), TextFormatFlags.WordEllipsis)


            Return
        End If
    End Sub
    ''' <summary>
    ''' Maps a content alignment to flags in two steps: the top, middle or bottom row gives the
    ''' vertical flag, and any other value gives VerticalCenter. The column then gives the
    ''' horizontal flag. For example, MiddleRight with left-to-right text and wrap NotSet gives
    ''' VerticalCenter, Right, WordBreak, NoPrefix and PreserveGraphicsClipping.
    ''' </summary>
    Private Function ComputeTextFormatFlagsForCellStyleAlignment(rightToLeft As Boolean, alignment As System.Windows.Forms.DataGridViewContentAlignment, wrapMode As System.Windows.Forms.DataGridViewTriState) As System.Windows.Forms.TextFormatFlags
        Dim tff As System.Windows.Forms.TextFormatFlags
        Dim dataGridViewContentAlignment As System.Windows.Forms.DataGridViewContentAlignment = alignment
        Select Case dataGridViewContentAlignment
            Case System.Windows.Forms.DataGridViewContentAlignment.TopLeft, System.Windows.Forms.DataGridViewContentAlignment.TopCenter, System.Windows.Forms.DataGridViewContentAlignment.TopRight
                tff = System.Windows.Forms.TextFormatFlags.Top
                Exit Select
            Case System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft, System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter, System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                tff = System.Windows.Forms.TextFormatFlags.VerticalCenter
                Exit Select
            Case System.Windows.Forms.DataGridViewContentAlignment.BottomLeft, System.Windows.Forms.DataGridViewContentAlignment.BottomCenter, System.Windows.Forms.DataGridViewContentAlignment.BottomRight
                tff = System.Windows.Forms.TextFormatFlags.Bottom
                Exit Select
            Case Else
                tff = System.Windows.Forms.TextFormatFlags.VerticalCenter
                Exit Select
        End Select


        ' Left and right swap under right-to-left text, so Left alignment yields the Right flag,
        ' and Right alignment yields Default, which adds no bits. Values outside the nine
        ' alignments are centered.
        Dim dataGridViewContentAlignment2 As System.Windows.Forms.DataGridViewContentAlignment = alignment
        Select Case dataGridViewContentAlignment2
            Case System.Windows.Forms.DataGridViewContentAlignment.TopLeft, System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft, System.Windows.Forms.DataGridViewContentAlignment.BottomLeft
                If rightToLeft Then
                    tff = (tff Or System.Windows.Forms.TextFormatFlags.Right)
                Else
                    tff = (tff Or System.Windows.Forms.TextFormatFlags.Default)
                End If
                Exit Select
            Case System.Windows.Forms.DataGridViewContentAlignment.TopCenter, System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter, System.Windows.Forms.DataGridViewContentAlignment.BottomCenter
                tff = (tff Or System.Windows.Forms.TextFormatFlags.HorizontalCenter)
                Exit Select
            Case System.Windows.Forms.DataGridViewContentAlignment.TopRight, System.Windows.Forms.DataGridViewContentAlignment.MiddleRight, System.Windows.Forms.DataGridViewContentAlignment.BottomRight
                If rightToLeft Then
                    tff = (tff Or System.Windows.Forms.TextFormatFlags.Default)
                Else
                    tff = (tff Or System.Windows.Forms.TextFormatFlags.Right)
                End If
                Exit Select
            Case Else
                tff = (tff Or System.Windows.Forms.TextFormatFlags.HorizontalCenter)
                Exit Select
        End Select
        If rightToLeft Then
            tff = (tff Or System.Windows.Forms.TextFormatFlags.RightToLeft)
        End If
        ' Only an explicit False forces a single line. True and NotSet both allow word breaks.
        If wrapMode = DataGridViewTriState.[False] Then
            tff = (tff Or System.Windows.Forms.TextFormatFlags.SingleLine)
        Else
            tff = (tff Or System.Windows.Forms.TextFormatFlags.WordBreak)
        End If
        tff = (tff Or System.Windows.Forms.TextFormatFlags.NoPrefix)
        tff = (tff Or System.Windows.Forms.TextFormatFlags.PreserveGraphicsClipping)
        Return tff
    End Function

    ''' <summary>
    ''' Gives its own answer only for a height request at a known width (width above 0, height 0).
    ''' Other requests, and rows without Info, go to the base cell.
    ''' </summary>
    Protected Overrides Function GetPreferredSize(graphics As Graphics, cellStyle As DataGridViewCellStyle, rowIndex As Integer, constraintSize As System.Drawing.Size) As System.Drawing.Size
        Dim d = TryCast(Me.DataGridView.Rows(rowIndex).DataBoundItem, OrderLine)
        If d Is Nothing OrElse String.IsNullOrWhiteSpace(d.Info) Then
            Return MyBase.GetPreferredSize(graphics, cellStyle, rowIndex, constraintSize)
        End If

        ' Return a height value to neatly display each value in the cell.
        If constraintSize.Width > 0 AndAlso constraintSize.Height = 0 Then
            ' A new border style is adjusted from the grid's cell border setting with all four
            ' position flags false, so the border widths do not depend on where the cell sits in
            ' the grid.
            Dim paintParts As DataGridViewAdvancedBorderStyle = New DataGridViewAdvancedBorderStyle()
            Dim dataGridViewAdvancedBorderStylePlaceholder As DataGridViewAdvancedBorderStyle = AdjustCellBorderStyle(DataGridView.AdvancedCellBorderStyle, paintParts, False, False, False, False)
            Dim borderRect As Rectangle = BorderWidths(dataGridViewAdvancedBorderStylePlaceholder)

            Dim horizontalBorders As Integer = borderRect.Left + borderRect.Width
            Dim verticalBorders As Integer = borderRect.Top + borderRect.Height
            Dim textWidthLimit As Integer = constraintSize.Width - horizontalBorders - cellStyle.Padding.Horizontal
            ' The text width is clamped to at least 1, so a narrow column with wide borders or
            ' padding never measures against zero or a negative width.
            textWidthLimit = Math.Max(1, textWidthLimit)
            Dim flags As TextFormatFlags = TextFormatFlags.WordEllipsis
            ' Description and trimmed Info are measured as one string with a CR LF between them,
            ' which gives the combined height of the two texts that Paint stacks.
            Dim height As Integer = MeasureTextHeight(graphics, d.Description + Chr(13) + Chr(10) + d.Info.Trim({ControlChars.Lf, ControlChars.Cr}), cellStyle.Font, textWidthLimit, flags)

            Dim separationInPixel = If(cellStyle.WrapMode = DataGridViewTriState.[True], 1, 2)
            height += separationInPixel
            ' Make the space between the one and under line like between both (mininal information)
            height += 1

            ' Example: a measured text height of 30 with WrapMode True gives 30 + 1 + 1 = 32. With
            ' 1-pixel top and bottom borders and 4 pixels of vertical padding, the preferred
            ' height is 38.
            Dim preferred As Integer = height + verticalBorders + cellStyle.Padding.Vertical

            ' The width is returned as 0, so only the height in this result has meaning.
            Return New System.Drawing.Size(0, preferred)

        End If
        Return MyBase.GetPreferredSize(graphics, cellStyle, rowIndex, constraintSize)
    End Function
End Class
