' Edits combo discounts in two grids that act as master and detail. Both grids bind to the same
' SmartList. The second grid follows the discount that is current in the first grid. Saving
' commits the changes only when the whole list is valid. Date cells treat Date.MinValue as having
' no limit and show it as a blank cell.
Imports PELLANOR
Imports PCKBO

Public Class ComboDiscountsForm

    Private mComboDiscounts As SmartList(Of ComboDiscount)

    Private Sub ComboDiscountsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mComboDiscounts = New SmartList(Of ComboDiscount)(True)

        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mComboDiscounts
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap1)

        DataGridViewRemap2.AutoGenerateColumns = False
        DataGridViewRemap2.DataSource = mComboDiscounts
        ' Both grids use the same data source, so they share one currency manager, and this member
        ' makes the second grid list the ComboDiscountLines of the first grid's current row.
        DataGridViewRemap2.DataMember = "ComboDiscountLines"
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap2)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If mComboDiscounts.IsValid Then
            ' Changes are accepted only after the validity check passes; if any discount is
            ' invalid, the form stays open so it can be corrected.
            mComboDiscounts.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("Det er noe feil med en av rabattene", "Kunne ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closes without calling AcceptChanges.
        Me.Close()
    End Sub

    Private Sub DataGridViewRemap1_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DataGridViewRemap1.CellFormatting
        ' Tom dato i Gyldig fra/til er ingen grense, og vises tom.
        If TypeOf e.Value Is Date AndAlso CDate(e.Value) = Date.MinValue Then
            e.Value = String.Empty
            e.FormattingApplied = True
        End If
    End Sub

    Private Sub DataGridViewRemap1_CellParsing(ByVal sender As Object, ByVal e As DataGridViewCellParsingEventArgs) Handles DataGridViewRemap1.CellParsing
        ' Does the reverse of the formatting above: a blank or whitespace entry in a date cell
        ' becomes Date.MinValue instead of causing a parse error, so clearing a limit shows as
        ' blank again.
        If e.DesiredType Is GetType(Date) AndAlso String.IsNullOrWhiteSpace(CStr(e.Value)) Then
            e.Value = Date.MinValue
            e.ParsingApplied = True
        End If
    End Sub
End Class
