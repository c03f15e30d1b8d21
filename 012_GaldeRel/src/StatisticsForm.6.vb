' Event handlers for a statistics window's toolbar of controls. The Up and Down buttons reorder
' items in the checked list while keeping each item's check state. Six preset buttons fill the two
' date pickers with a week, month or year range and record which preset was used in
' mDateButtonClicked. Printing sends the grid, the picked date range and a text summary of the
' active filters to a print helper. Other handlers copy the grid, strip its display formats or
' close the form.
Imports PCKBO
Imports GARSATOR
Imports PELLANOR

Partial Public Class StatisticsForm
    Inherits Global.System.Windows.Forms.Form

    ''' <summary>
    ''' Returns Value as a fallback when Field is Nothing, otherwise Field itself; the untyped
    ''' parameters make both Object.
    ''' </summary>
    Protected Function IsNothing(ByRef Field, ByRef Value)
        If Field Is Nothing Then
            Return Value
        Else
            Return Field
        End If
    End Function

    ''' <summary>
    ''' Same fallback pattern as IsNothing, but for database nulls (DBNull) rather than Nothing.
    ''' </summary>
    Protected Function IsNull(ByVal Field, ByVal Value)
        If IsDBNull(Field) Then
            Return Value
        Else
            Return Field
        End If
    End Function

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click ' Up
        If Not Me.CheckedListBox1.SelectedItem Is Nothing Then
            If Me.CheckedListBox1.SelectedIndex > 0 Then
                Dim index As Integer = Me.CheckedListBox1.SelectedIndex
                ' The state is saved first because removing and reinserting the item drops its
                ' check state, so it is reapplied after the move.
                Dim state As CheckState = Me.CheckedListBox1.GetItemCheckState(index)

                Dim it As Object = Me.CheckedListBox1.SelectedItem
                Me.CheckedListBox1.Items.Remove(it)
                Me.CheckedListBox1.Items.Insert(index - 1, it)
                ' Reselecting at the new index lets repeated clicks keep moving the same item.
                Me.CheckedListBox1.SelectedItem = Me.CheckedListBox1.Items(index - 1)
                Me.CheckedListBox1.SetItemCheckState(Me.CheckedListBox1.SelectedIndex, state)
            End If
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click 'Down
        If Not Me.CheckedListBox1.SelectedItem Is Nothing Then
            ' The last item cannot move further down, so the move happens only below the final
            ' index.
            If Me.CheckedListBox1.SelectedIndex < (Me.CheckedListBox1.Items.Count - 1) Then
                Dim index As Integer = Me.CheckedListBox1.SelectedIndex
                Dim state As CheckState = Me.CheckedListBox1.GetItemCheckState(index)

                Dim it As Object = Me.CheckedListBox1.SelectedItem
                Me.CheckedListBox1.Items.Remove(it)
                Me.CheckedListBox1.Items.Insert(index + 1, it)
                Me.CheckedListBox1.SelectedItem = Me.CheckedListBox1.Items(index + 1)
                Me.CheckedListBox1.SetItemCheckState(Me.CheckedListBox1.SelectedIndex, state)
            End If
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click 'uke
        Dim sDate As Date
        Dim eDate As Date

        'Sets date to previous week
        sDate = Date.Today.AddDays(-((Date.Today.DayOfWeek + 6) Mod 7) - 7)
        ' Seven days minus one minute ends the range on Sunday at 23:59 instead of the next Monday
        ' at midnight.
        eDate = sDate.AddDays(7).AddMinutes(-1)

        DateTimePicker1.Value = sDate
        DateTimePicker2.Value = eDate

        mDateButtonClicked = 1
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click 'Sist måned
        Dim sDate As Date
        Dim eDate As Date

        ' AddDays(1 - Day) snaps to the 1st of this month, so the 15th minus 14 days gives the
        ' 1st. Going back one month then gives the first day of last month.
        sDate = Date.Today.AddDays(1 - Date.Today.Day).AddMonths(-1)
        ' Adding one month and subtracting a minute gives the last day of that month at 23:59,
        ' whatever its length.
        eDate = sDate.AddMonths(1).AddMinutes(-1)

        DateTimePicker1.Value = sDate
        DateTimePicker2.Value = eDate

        mDateButtonClicked = 2
    End Sub

    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click 'Sist år
        Dim sDate As Date
        Dim eDate As Date

        ' DayOfYear is 1-based, so this gives 1 January of this year, then steps back one year.
        sDate = Date.Today.AddDays(1 - Date.Today.DayOfYear).AddYears(-1)
        eDate = sDate.AddYears(1).AddMinutes(-1)

        DateTimePicker1.Value = sDate
        DateTimePicker2.Value = eDate

        mDateButtonClicked = 3
    End Sub

    Private Sub Button7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button7.Click 'inneverande 
        Dim sDate As Date
        Dim eDate As Date

        ' Same Monday calculation as the previous-week button but without the extra seven days,
        ' giving the current week.
        sDate = Date.Today.AddDays(-((Date.Today.DayOfWeek + 6) Mod 7))
        eDate = sDate.AddDays(7).AddMinutes(-1)

        DateTimePicker1.Value = sDate
        DateTimePicker2.Value = eDate

        mDateButtonClicked = 4
    End Sub

    Private Sub Button8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button8.Click 'inneverande
        Dim sDate As Date
        Dim eDate As Date

        sDate = Date.Today.AddDays(1 - Date.Today.Day)
        eDate = sDate.AddMonths(1).AddMinutes(-1)

        DateTimePicker1.Value = sDate
        DateTimePicker2.Value = eDate

        mDateButtonClicked = 5
    End Sub

    Private Sub Button9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button9.Click 'inneverande år
        Dim sDate As Date
        Dim eDate As Date

        sDate = Date.Today.AddDays(1 - Date.Today.DayOfYear)
        eDate = sDate.AddYears(1).AddMinutes(-1)

        DateTimePicker1.Value = sDate
        DateTimePicker2.Value = eDate

        mDateButtonClicked = 6
    End Sub

    Private Sub Button10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim printDoc As New PrintDataGridView
        Using ThePrintDialog As New PrintDialog
            ThePrintDialog.UseEXDialog = True
            ThePrintDialog.Document = printDoc.PrintDocument

            If ThePrintDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim thesetup As New Setup
                ' The document name repeats both picker values, date and time, so the printout
                ' shows the exact range used.
                printDoc.PrintDocument.DocumentName = "Statistikk " & Me.DateTimePicker1.Value.ToShortDateString & " " & Me.DateTimePicker1.Value.ToShortTimeString & " - " & Me.DateTimePicker2.Value.ToShortDateString & " " & Me.DateTimePicker2.Value.ToShortTimeString
                printDoc.FirmName = thesetup.Name

                If Not mActiveFilters Is Nothing Then
                    For i As Integer = 0 To mActiveFilters.Count - 1
                        ' Only filters that produce a SQL condition are listed. Each one adds its
                        ' ID values, for example "  Name ID er lik 3 (A), 7 (B)" for a two-entry
                        ' list, or the From entry when the list is empty and its ID is positive.
                        If mActiveFilters(i).SqlWhereString <> String.Empty Then
                            printDoc.Note &= "  " & mActiveFilters(i).Name & " ID"
                            'List only identificator
                            If mActiveFilters(i).List.Count > 0 Then
                                printDoc.Note &= " er lik " & mActiveFilters(i).List(0).ID & " (" & mActiveFilters(i).List(0).Name & ")"
                                For t As Integer = 1 To mActiveFilters(i).List.Count - 1
                                    printDoc.Note &= ", " & mActiveFilters(i).List(t).ID & " (" & mActiveFilters(i).List(t).Name & ")"
                                Next
                            ElseIf mActiveFilters(i).From.ID > 0 Then
                                printDoc.Note &= " er lik " & mActiveFilters(i).From.ID & " (" & mActiveFilters(i).From.Name & ")"
                            End If
                        End If
                    Next
                End If

                If Not mActiveRowLimit Is Nothing Then
                    For Each numberfilter As StatisticsNumberFilter In mStatisticsRowLimit
                        If numberfilter.SqlWhereString <> String.Empty Then
                            ' The compare operator is turned into text through its type converter
                            ' and lowercased to read as part of a sentence.
                            printDoc.Note += " " & numberfilter.Name & " " & ComponentModel.TypeDescriptor.GetConverter(GetType(CompareOperator)).ConvertToString(numberfilter.CompareOperator).ToLower & " " & numberfilter.Value
                        End If
                    Next
                End If

                printDoc.PageBreaks = mPageBreaks
                printDoc.DataGridView = Me.DataGridView1
                Try
                    ' Print errors are reported in a message box instead of propagating out of the
                    ' click handler.
                    printDoc.Print()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Kunne ikke skrive ut", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub

    Private Sub KopierToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KopierToolStripMenuItem.Click
        Clipboard.SetDataObject(Me.DataGridView1.GetClipboardContent)
    End Sub

    Private Sub FjernformateringToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FjernFormateringToolStripMenuItem.Click
        ' Formats are cleared at grid, column, row and cell level, because a more specific style
        ' overrides the one it inherits. Clearing only one level could leave values formatted.
        Me.DataGridView1.DefaultCellStyle.Format = String.Empty
        For Each col As DataGridViewColumn In Me.DataGridView1.Columns
            col.DefaultCellStyle.Format = String.Empty
        Next
        For Each row As DataGridViewRow In Me.DataGridView1.Rows
            row.DefaultCellStyle.Format = String.Empty
            For Each cell As DataGridViewCell In row.Cells
                cell.Style.Format = String.Empty
            Next
        Next
    End Sub

    Private Sub Button11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button11.Click
        Me.Close()
    End Sub

End Class
