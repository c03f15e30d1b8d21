' Supports the statistics form's grouping, filtering, page-break and printing features. It maps
' stored Norwegian group labels to StatisticsGroupItems values and opens the filter dialog,
' recolouring its button to show whether any filter is in force. It lets the user mark page breaks
' on grid rows through a context menu and prints the grid with a heading built from the dates and
' filters. The context menu's Opening handler stores the clicked cell in mColumn and mRow, which
' the page-break menu items then read, so those items depend on Opening having run first.
Imports System.ComponentModel
Imports PELLANOR
Imports GARSATOR
Imports PCKBO
Imports System.Configuration
Imports Newtonsoft.Json

Partial Public Class StatisticsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps each label to its enum value by exact match, e.g. "Varegruppe" gives ArticleGroup1 and
    ''' "Varegruppe2" gives ArticleGroup2. Any unknown label yields -1 cast to StatisticsGroupItems,
    ''' so callers must check for that value rather than expect an exception.
    ''' </summary>
    Private Function FindOldGroupName(ByVal Name As String) As StatisticsGroupItems
        Select Case Name
            Case "År"
                FindOldGroupName = StatisticsGroupItems.Year
            Case "Kvartal"
                FindOldGroupName = StatisticsGroupItems.Quarter
            Case "Måned"
                FindOldGroupName = StatisticsGroupItems.Month
            Case "Uke"
                FindOldGroupName = StatisticsGroupItems.Week
            Case "Dag"
                FindOldGroupName = StatisticsGroupItems.Day
            Case "Ukedag"
                FindOldGroupName = StatisticsGroupItems.Weekday
            Case "Time"
                FindOldGroupName = StatisticsGroupItems.Hour
            Case "Avdeling"
                FindOldGroupName = StatisticsGroupItems.Department
            Case "Selger"
                FindOldGroupName = StatisticsGroupItems.Employee
            Case "Prosjekt"
                FindOldGroupName = StatisticsGroupItems.Project
            Case "Objekt"
                FindOldGroupName = StatisticsGroupItems.AcObject
            Case "Ordre nr"
                FindOldGroupName = StatisticsGroupItems.OrderId
            Case "Kundegruppe"
                FindOldGroupName = StatisticsGroupItems.CustomerGroup
            Case "Kunde"
                FindOldGroupName = StatisticsGroupItems.Customer
            Case "Varegruppe"
                FindOldGroupName = StatisticsGroupItems.ArticleGroup1
            Case "Varegruppe2"
                FindOldGroupName = StatisticsGroupItems.ArticleGroup2
            Case "Varegruppe3"
                FindOldGroupName = StatisticsGroupItems.ArticleGroup3
            Case "Leverandør"
                FindOldGroupName = StatisticsGroupItems.Supplier
            Case "Vare"
                FindOldGroupName = StatisticsGroupItems.Article
            Case "Str/farge"
                FindOldGroupName = StatisticsGroupItems.SizeColor
            Case "Ordretype"
                FindOldGroupName = StatisticsGroupItems.OrderType
            Case "Redusert mva"
                FindOldGroupName = StatisticsGroupItems.AlternativeVat
            Case "Mva prosent"
                FindOldGroupName = StatisticsGroupItems.VatPercentage
            Case "Mva grunnlag"
                FindOldGroupName = StatisticsGroupItems.VatBase
            Case "Post.gruppe"
                FindOldGroupName = StatisticsGroupItems.PostingGroup
            Case "Dagsoppgj.gr."
                FindOldGroupName = StatisticsGroupItems.DaysTakingGroup
            Case "Time (Linje)"
                FindOldGroupName = StatisticsGroupItems.OrderLineHour
            Case "Varenr"
                FindOldGroupName = StatisticsGroupItems.ArticleNo
            Case "Varenavn"
                FindOldGroupName = StatisticsGroupItems.ArticleName
            Case "Farge"
                FindOldGroupName = StatisticsGroupItems.Color
            Case "Størrelse"
                FindOldGroupName = StatisticsGroupItems.Size
            Case "Fakturanr"
                FindOldGroupName = StatisticsGroupItems.InvoiceNo
            Case "Produsent"
                FindOldGroupName = StatisticsGroupItems.Manufacturer
            Case "Produktserie"
                FindOldGroupName = StatisticsGroupItems.ProductLine
            Case "Ordremal"
                FindOldGroupName = StatisticsGroupItems.OrderTemplate
            Case "Varekategori1"
                FindOldGroupName = StatisticsGroupItems.ArticleCategory1
            Case "Varekategori2"
                FindOldGroupName = StatisticsGroupItems.ArticleCategory2
            Case "Varekategori3"
                FindOldGroupName = StatisticsGroupItems.ArticleCategory3
            Case "Varekategori4"
                FindOldGroupName = StatisticsGroupItems.ArticleCategory4
            Case "Varekategori5"
                FindOldGroupName = StatisticsGroupItems.ArticleCategory5
            Case "Varekategori6"
                FindOldGroupName = StatisticsGroupItems.ArticleCategory6
            Case "Varekategori7"
                FindOldGroupName = StatisticsGroupItems.ArticleCategory7
            Case "Varekategori8"
                FindOldGroupName = StatisticsGroupItems.ArticleCategory8
            Case "Varekategori9"
                FindOldGroupName = StatisticsGroupItems.ArticleCategory9
            Case "Varekategori10"
                FindOldGroupName = StatisticsGroupItems.ArticleCategory10
            Case "Varekategori11"
                FindOldGroupName = StatisticsGroupItems.ArticleCategory11
            Case "Varekategori12"
                FindOldGroupName = StatisticsGroupItems.ArticleCategory12
            Case "Varekategori13"
                FindOldGroupName = StatisticsGroupItems.ArticleCategory13
            ' -1 is outside the listed members and serves as the "not found" result.
            Case Else
                FindOldGroupName = CType(-1, StatisticsGroupItems)
        End Select
    End Function

    ''' <summary>
    ''' Any manual edit of either date picker resets mDateButtonClicked to 0.
    ''' </summary>
    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        mDateButtonClicked = 0
    End Sub
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        mDateButtonClicked = 0
    End Sub

    ''' <summary>
    ''' Passes mStatisticsFilters to the dialog and recolours this button afterwards, whatever the
    ''' dialog result is.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button13.Click
        Using frm As New StatisticsFiltersForm()
            frm.Filters = mStatisticsFilters
            ' Button13.Location is relative to its parent, so the dialog opens at the button's
            ' corner only when the button sits directly on the form.
            frm.Top = Me.PointToScreen(Button13.Location).Y
            frm.Left = Me.PointToScreen(Button13.Location).X
            frm.ShowDialog()
            ' Resets the button to Button12's colour first, so it turns red only if at least one
            ' filter still has a non-empty SqlWhereString after the dialog.
            Button13.ForeColor = Button12.ForeColor
            For i As Integer = 0 To mStatisticsFilters.Count - 1
                If mStatisticsFilters.Item(i).SqlWhereString <> String.Empty Then
                    Button13.ForeColor = Color.Red
                End If
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Hit-tests the current mouse position so the menu items act on the cell under the pointer.
    ''' Outside cells, such as on a header, the index is -1.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Dim hti As DataGridView.HitTestInfo = DataGridView1.HitTest(DataGridView1.PointToClient(Control.MousePosition).X, DataGridView1.PointToClient(Control.MousePosition).Y)
        mColumn = hti.ColumnIndex
        mRow = hti.RowIndex
        ' The single menu item toggles, so its caption reflects whether the clicked row already
        ' has a break.
        If mPageBreaks.Contains(mRow) Then
            SettSideskiftEtterToolStripMenuItem.Text = "Fjern sideskift før denne linjen"
        Else
            SettSideskiftEtterToolStripMenuItem.Text = "Sett sideskift før denne linjen"
        End If
    End Sub

    Private Sub SettSideskiftEtterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettSideskiftEtterToolStripMenuItem.Click
        ' A row index below zero means the click was not on a data row, so there is nothing to
        ' toggle.
        If mRow < 0 Then Exit Sub
        If mPageBreaks.Contains(mRow) Then
            mPageBreaks.Remove(mRow)
            ' Assigning Nothing gives Color.Empty, which makes the row inherit the grid's normal
            ' background again. Light gray marks a break row.
            DataGridView1.Rows.Item(mRow).DefaultCellStyle.BackColor = Nothing
        Else
            mPageBreaks.Add(mRow)
            DataGridView1.Rows.Item(mRow).DefaultCellStyle.BackColor = Color.LightGray
        End If
    End Sub

    ''' <summary>
    ''' Sets a break on the row after each sum row of the clicked column, without removing existing
    ''' breaks. mSumRows is keyed by the grid column index plus one.
    ''' </summary>
    Private Sub SettSideskiftEtterSummerIDenneKolonneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettSideskiftEtterSummerIDenneKolonneToolStripMenuItem.Click
        If mSumRows.ContainsKey(mColumn + 1) Then
            For Each SumRow As Integer In mSumRows.Item(mColumn + 1)
                ' Skips a sum row that is the grid's last row because no following row exists. For
                ' example, with 10 rows a sum at row 4 sets a break at row 5, but a sum at row 9
                ' is skipped.
                If SumRow < DataGridView1.Rows.Count - 1 Then
                    ' A row already in mPageBreaks is not added again, so each row is listed
                    ' at most once.
                    If Not mPageBreaks.Contains(SumRow + 1) Then mPageBreaks.Add(SumRow + 1)
                    DataGridView1.Rows.Item(SumRow + 1).DefaultCellStyle.BackColor = Color.LightGray
                End If
            Next
        Else
            MessageBox.Show("Det finnes ingen summer for denne kolonnen", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Restores colours before clearing, because the loop reads mPageBreaks; clearing first would
    ''' leave the rows gray.
    ''' </summary>
    Private Sub FjernAllSideskiftToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FjernAllSideskiftToolStripMenuItem.Click
        For Each PageBreak As Integer In mPageBreaks
            DataGridView1.Rows.Item(PageBreak).DefaultCellStyle.BackColor = Nothing
        Next
        mPageBreaks.Clear()
    End Sub

    ''' <summary>
    ''' Attaches pdg's PrintDocument to the page-setup dialog so the chosen settings apply to it.
    ''' Nothing is sent if the user cancels.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button14.Click
        Dim pdg As New PrintDataGridView()
        Using PageSetup As New PageSetupDialog()
            PageSetup.Document = pdg.PrintDocument
            If PageSetup.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim setting As New Setup()
                ' The document name is built from both pickers' dates and times, giving the range
                ' the statistics cover.
                pdg.PrintDocument.DocumentName = "Statistikk " & DateTimePicker1.Value.ToShortDateString & " " & DateTimePicker1.Value.ToShortTimeString & " - " & DateTimePicker2.Value.ToShortDateString & " " & DateTimePicker2.Value.ToShortTimeString
                pdg.FirmName = setting.Name
                ' Uses mActiveFilters rather than the dialog's mStatisticsFilters and appends only
                ' filters with a WHERE string. A list filter gives "Name ID er lik 3 (A), 5 (B)".
                ' Without a list, From is named only when its ID is above zero.
                If Not mActiveFilters Is Nothing Then
                    For i As Integer = 0 To mActiveFilters.Count - 1
                        If mActiveFilters(i).SqlWhereString <> String.Empty Then
                            pdg.Note &= "  " & mActiveFilters(i).Name & " ID"
                            If mActiveFilters(i).List.Count > 0 Then
                                pdg.Note &= " er lik " & mActiveFilters(i).List(0).ID & " (" & mActiveFilters(i).List(0).Name & ")"
                                For j As Integer = 1 To mActiveFilters(i).List.Count - 1
                                    pdg.Note &= ", " & mActiveFilters(i).List(j).ID & " (" & mActiveFilters(i).List(j).Name & ")"
                                Next
                            ElseIf mActiveFilters(i).From.ID > 0 Then
                                pdg.Note &= " er lik " & mActiveFilters(i).From.ID & " (" & mActiveFilters(i).From.Name & ")"
                            End If
                        End If
                    Next
                End If
                If Not mActiveRowLimit Is Nothing Then
                    ' Each row limit in use is appended as name, operator text and value. The
                    ' operator is the CompareOperator type converter's string, lower-cased.
                    For Each Limit As StatisticsNumberFilter In mActiveRowLimit
                        If Limit.SqlWhereString <> String.Empty Then
                            pdg.Note &= " " & Limit.Name & " " & TypeDescriptor.GetConverter(GetType(CompareOperator)).ConvertToString(Limit.CompareOperator).ToLower & " " & Limit.Value
                        End If
                    Next
                End If
                ' Gives pdg the form's own mPageBreaks list, the same rows the user marked in the
                ' grid, along with the grid itself, before Mail is called.
                pdg.PageBreaks = mPageBreaks
                pdg.DataGridView = DataGridView1
                pdg.Mail("")
            End If
        End Using
    End Sub

End Class
