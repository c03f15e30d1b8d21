' A filter bar for a DataGridViewRemap grid that keeps one filter button lined up over each grid
' column and applies FilterExpression filters to the grid's bound list through iFiltered.
' Assigning the DataGridView property hooks the grid's events, finds its vertical scrollbar,
' builds the column buttons and resolves the CurrencyManager that later handlers read the list
' through. Column, size, header and scroll events keep the button widths and horizontal offset
' matched to the grid. Column buttons and Button1 apply filters from TextBox1 or a picked value,
' and each applied filter becomes a removable button in FlowLayoutPanel2 that CheckFilters keeps
' consistent. TextBox1 also does incremental search on the sorted column and passes arrow and page
' keys to the grid.
Imports System.ComponentModel
Imports PELLANOR

Public Class DataGridViewFilter
    ''' <summary>
    ''' The grid being filtered. Set only through the DataGridView property, so its event handlers
    ''' are attached and detached as a group.
    ''' </summary>
    Private mDataGridView As DataGridViewRemap
    ''' <summary>
    ''' The grid's own vertical scrollbar, found among the grid's child controls. Its width is taken
    ''' off this control's width while it is visible.
    ''' </summary>
    Private mVerticalScrollBar As VScrollBar
    ''' <summary>
    ''' Maps each DataGridViewColumn object to its filter Button. WidthChanged and ColumnRemoved
    ''' look up the button through this map.
    ''' </summary>
    Private mColumns As New Hashtable
    ''' <summary>
    ''' Resolved by GetDataSource from the grid's DataSource and DataMember. Its List is cast to
    ''' iFiltered, iSmartList or IBindingListView by the filter and search handlers.
    ''' </summary>
    Private mCM As CurrencyManager
    ''' <summary>
    ''' Clear-all button, created in Load. CheckFilters puts it at the head of FlowLayoutPanel2 only
    ''' while two or more filter buttons are shown.
    ''' </summary>
    Private mRemoveFilterButton As Button
    Public Sub New()
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Public Property DataGridView As DataGridViewRemap
        Get
            Return mDataGridView
        End Get
        Set(value As DataGridViewRemap)
            ' Reassigning the same grid is ignored. Without this check the buttons would be
            ' cleared and rebuilt, and the handlers attached a second time.
            If Not Object.Equals(value, mDataGridView) Then
                ' Detaches every handler from the old grid before dropping it, so the old grid's
                ' events can no longer resize or rebuild this bar.
                If mDataGridView IsNot Nothing Then
                    RemoveHandler mDataGridView.ColumnAdded, AddressOf ColumnAdded
                    RemoveHandler mDataGridView.ColumnRemoved, AddressOf ColumnRemoved
                    RemoveHandler mDataGridView.ColumnWidthChanged, AddressOf WidthChanged
                    RemoveHandler mDataGridView.SizeChanged, AddressOf DGSizeChanged
                    RemoveHandler mDataGridView.Scroll, AddressOf DGScroll
                    RemoveHandler mDataGridView.RowHeadersWidthChanged, AddressOf HeaderSizeChanged
                    RemoveHandler mDataGridView.Sorted, AddressOf DataGridView_Sorted
                    RemoveHandler mDataGridView.DataSourceChanged, AddressOf DataGridView_DataSourceChanged
                    mDataGridView = Nothing
                    mColumns.Clear()
                    FlowLayoutPanel1.Controls.Clear()
                End If
                If mVerticalScrollBar IsNot Nothing Then
                    RemoveHandler mVerticalScrollBar.VisibleChanged, AddressOf VScrollBarVisibleChanged
                    mVerticalScrollBar = Nothing
                End If
                mDataGridView = value
                If mDataGridView IsNot Nothing Then
                    ' Button1 covers the row header, so Panel1 starts at the left edge of the
                    ' first data column.
                    Button1.Width = mDataGridView.RowHeadersWidth
                    Panel1.Left = Button1.Width
                    ' If the grid had more than one VScrollBar child, the last one found would be
                    ' kept.
                    For Each x As Control In mDataGridView.Controls
                        If TypeOf x Is VScrollBar Then mVerticalScrollBar = DirectCast(x, VScrollBar)
                    Next
                    If mVerticalScrollBar IsNot Nothing Then
                        AddHandler mVerticalScrollBar.VisibleChanged, AddressOf VScrollBarVisibleChanged
                    End If
                    ' Copies the grid's left, top and width. Later size and scrollbar events
                    ' narrow the width while the vertical scrollbar is visible.
                    Me.Width = mDataGridView.Width
                    Me.Left = mDataGridView.Left
                    Me.Top = mDataGridView.Top


                    AddHandler mDataGridView.ColumnAdded, AddressOf ColumnAdded
                    AddHandler mDataGridView.ColumnRemoved, AddressOf ColumnRemoved
                    AddHandler mDataGridView.ColumnWidthChanged, AddressOf WidthChanged
                    AddHandler mDataGridView.SizeChanged, AddressOf DGSizeChanged
                    AddHandler mDataGridView.Scroll, AddressOf DGScroll
                    AddHandler mDataGridView.RowHeadersWidthChanged, AddressOf HeaderSizeChanged
                    AddHandler mDataGridView.Sorted, AddressOf DataGridView_Sorted
                    AddHandler mDataGridView.DataSourceChanged, AddressOf DataGridView_DataSourceChanged
                    ' Resolves the list before buttons exist. The loop builds buttons for columns
                    ' already present, since ColumnAdded only covers columns added afterwards.
                    GetDataSource()
                    For Each x As DataGridViewColumn In mDataGridView.Columns
                        Dim b As New Button
                        b.Width = x.Width
                        b.Height = 23
                        b.Image = My.Resources.Filter
                        b.Margin = New Padding(0)
                        b.Text = ""
                        b.Tag = x
                        mColumns.Add(x, b)
                        AddHandler b.Click, AddressOf FilterButton_Click
                        ' An unbound column has no property to filter on, so its button stays
                        ' disabled.
                        If x.DataPropertyName = "" Then b.Enabled = False
                        FlowLayoutPanel1.Controls.Add(b)
                    Next
                End If
            End If
        End Set
    End Property
    Private Sub DataGridView_DataSourceChanged(sender As Object, e As EventArgs)
        GetDataSource()
    End Sub
    Private Sub GetDataSource()
        If mDataGridView IsNot Nothing AndAlso mDataGridView.DataSource IsNot Nothing Then
            ' TryCast leaves mCM as Nothing when the binding manager for this source is not a
            ' CurrencyManager.
            mCM = TryCast(mDataGridView.BindingContext(mDataGridView.DataSource, mDataGridView.DataMember), CurrencyManager)
        Else
            mCM = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Showing or hiding the scrollbar changes the usable width. Re-applying the horizontal offset
    ''' keeps the buttons over their columns.
    ''' </summary>
    Private Sub VScrollBarVisibleChanged(sender As Object, e As EventArgs)
        If mDataGridView IsNot Nothing Then
            If mVerticalScrollBar.Visible Then
                Me.Width = mDataGridView.Width - mVerticalScrollBar.Width
            Else
                Me.Width = mDataGridView.Width
            End If
            FlowLayoutPanel1.Left = -mDataGridView.HorizontalScrollingOffset
        End If
    End Sub

    ''' <summary>
    ''' Moves the whole button panel by the new horizontal scroll value. For example, NewValue 120
    ''' puts the panel at -120, so buttons move exactly as far as the columns do.
    ''' </summary>
    Private Sub DGScroll(sender As Object, e As ScrollEventArgs)
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
            FlowLayoutPanel1.Left = -e.NewValue
        End If
    End Sub

    ''' <summary>
    ''' Keeps the corner button and the column panel in step with the row header width, as in the
    ''' setter.
    ''' </summary>
    Private Sub HeaderSizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        Button1.Width = mDataGridView.RowHeadersWidth
        Panel1.Left = Button1.Width
    End Sub
    ''' <summary>
    ''' Same width rule as VScrollBarVisibleChanged. It reads mVerticalScrollBar directly, so it
    ''' relies on the setter having found the scrollbar.
    ''' </summary>
    Private Sub DGSizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        If mVerticalScrollBar.Visible Then
            Me.Width = mDataGridView.Width - mVerticalScrollBar.Width
        Else
            Me.Width = mDataGridView.Width
        End If
        FlowLayoutPanel1.Left = -mDataGridView.HorizontalScrollingOffset
    End Sub
    ''' <summary>
    ''' Applies a filter from code. It puts value in TextBox1, clicks the column's button so
    ''' FilterButton_Click handles it as typed input, then restores the text the user had. Columns
    ''' without a button are ignored.
    ''' </summary>
    Public Sub SetFilter(c As DataGridViewColumn, value As String)
        If mColumns.Contains(c) Then
            Dim ctext = TextBox1.Text
            Dim b = DirectCast(mColumns(c), Button)
            TextBox1.Text = value
            b.PerformClick()
            TextBox1.Text = ctext
        End If
    End Sub
    ''' <summary>
    ''' Keeps each button exactly as wide as its column. The Hashtable value is Object, so Width is
    ''' resolved late-bound here.
    ''' </summary>
    Private Sub WidthChanged(sender As Object, e As DataGridViewColumnEventArgs)
        If mColumns.Contains(e.Column) Then
            mColumns(e.Column).Width = e.Column.Width
        End If
    End Sub

    ''' <summary>
    ''' Builds a button the same way as the setter loop. Hashtable.Add throws if the column object
    ''' is already a key.
    ''' </summary>
    Private Sub ColumnAdded(sender As Object, e As DataGridViewColumnEventArgs)
        Dim b As New Button
        b.Width = e.Column.Width
        b.Height = 23
        b.Image = My.Resources.Filter
        b.Margin = New Padding(0)
        b.Text = ""
        b.Tag = e.Column
        mColumns.Add(e.Column, b)
        AddHandler b.Click, AddressOf FilterButton_Click
        If e.Column.DataPropertyName = "" Then b.Enabled = False
        FlowLayoutPanel1.Controls.Add(b)
    End Sub
    ''' <summary>
    ''' Removes both the button and its map entry, so later width events cannot find a stale button.
    ''' </summary>
    Private Sub ColumnRemoved(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)
        If mColumns.Contains(e.Column) Then
            FlowLayoutPanel1.Controls.Remove(DirectCast(mColumns(e.Column), Control))
            mColumns.Remove(e.Column)
        End If
    End Sub

    ''' <summary>
    ''' Builds one And filter for the clicked column from TextBox1, or from a distinct value the
    ''' user picks when the box is empty. It applies the filter and shows it as a removable button.
    ''' Nothing happens beyond refocusing when the list is not iFiltered.
    ''' </summary>
    Private Sub FilterButton_Click(sender As Object, e As EventArgs)
        Dim itp = TryCast(mCM.List, iFiltered)
        If itp IsNot Nothing Then
            Dim pdc As PropertyDescriptorCollection = mCM.GetItemProperties()
            Dim td As PropertyDescriptor
            Dim fs As String
            Dim lst As String
            ' For a combo column bound to an ID, the filter uses the display property instead.
            ' DataPropertyName "CustomerID" with DisplayMember "Name" looks up "CustomerName".
            ' Find ignores case.
            If TypeOf (sender.tag) Is DataGridViewComboBoxColumn And sender.tag.DataPropertyName.EndsWith("ID") Then
                Dim s = sender.tag.DataPropertyName.Substring(0, sender.tag.DataPropertyName.Length - 2) & DirectCast(sender.tag, DataGridViewComboBoxColumn).DisplayMember
                td = pdc.Find(s, True)
            Else
                td = pdc.Find(sender.Tag.DataPropertyName, True)
            End If


            ' With no text, the distinct string forms of the property's values across the whole
            ' bound list are offered as buttons in ButtonSelectForm.
            If String.IsNullOrEmpty(TextBox1.Text) Then
                Dim l As New List(Of String)
                For Each v In mCM.List
                    If Not l.Contains(Convert.ToString(td.GetValue(v))) Then
                        ' Collection stops at 82 distinct values. 81 values still open the sorted
                        ' picker, while 82 or more end in the warning below.
                        If l.Count = 82 Then Exit For
                        l.Add(Convert.ToString(td.GetValue(v)))
                    End If
                Next
                If l.Count < 82 Then
                    l.Sort()
                    Using bsf As New ButtonSelectForm(Of String)(New SmartList(Of String))
                        For Each s In l
                            bsf.Items.Add(s)
                        Next
                        If bsf.ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' The picked value goes into the filter text with a leading carriage
                            ' return. lst keeps the bare value for the error message.
                            fs = vbCr & bsf.SelectedItem
                            lst = bsf.SelectedItem
                        Else
                            Exit Sub
                        End If
                    End Using
                Else
                    ' Tells the user there are too many unique values for buttons and asks them to
                    ' type the value and click again.
                    MessageBox.Show("Kan ikke lage knapper av så mange unike verdier. Skriv inn det du ønsker å finne og så klikk knappen", "For mange unike verdier", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            Else
                ' Check for commands
                If FilterExpression.PossibleCommands.Contains(TextBox1.Text(0)) Then
                    ' With a command character first, DefaultCommand is stripped from the filter
                    ' text and any other command is kept. lst drops the first character either
                    ' way.
                    If TextBox1.Text(0) = FilterExpression.DefaultCommand Then
                        fs = TextBox1.Text.Substring(1)
                    Else
                        fs = TextBox1.Text
                    End If
                    lst = TextBox1.Text.Substring(1)
                Else
                    ' Without a command, string properties get a "*" prefix. For example, typing
                    ' abc on a string column gives fs "*abc" and lst "abc", while other types pass
                    ' the text unchanged.
                    If td.PropertyType Is GetType(String) Then
                        fs = "*" & TextBox1.Text
                    Else
                        fs = TextBox1.Text
                    End If
                    lst = TextBox1.Text
                End If
            End If
            ' A FormatException from building or applying the filter means the value did not fit
            ' the property. The text is then kept so the user can correct it.
            Try
                Dim filter = New FilterExpression() {New FilterExpression(FilterOperation.And, td, fs)}

                itp.SetFilter(filter)
                Dim b = New Button
                b.AutoSize = True
                b.Margin = New Padding(0)
                b.Height = 23
                b.Image = My.Resources.Remove_icon_16
                b.TextImageRelation = TextImageRelation.ImageBeforeText
                ' The button text is the filter's own ToString, and the Tag holds the same array.
                ' CurrentFilterButton_Click hands that array back to RemoveFilter.
                b.Text = filter(0).ToString
                b.Tag = filter
                AddHandler b.Click, AddressOf CurrentFilterButton_Click
                FlowLayoutPanel2.Controls.Add(b)
                ' The text is cleared only after a successful filter. CheckFilters then decides
                ' whether the clear-all button is needed.
                TextBox1.Text = String.Empty
                CheckFilters()
            Catch ex As FormatException
                ' The message names the property by its PCKAttribute Name when it has one,
                ' otherwise by the descriptor name.
                Dim p = DirectCast(td.Attributes(GetType(PCKAttribute)), PCKAttribute)
                If p IsNot Nothing Then
                    MessageBox.Show(lst & " er ingen gyldig verdi for " & p.Name, "Ugyldig verdi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    MessageBox.Show(lst & " er ingen gyldig verdi for " & td.Name, "Ugyldig verdi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End Try
        End If
        TextBox1.Select()
    End Sub
    ''' <summary>
    ''' Syncs FlowLayoutPanel2 with the list's filter state. The clear-all button is added at index
    ''' 0 once two filter buttons exist and removed when the count drops below 3, meaning itself
    ''' plus one filter. An unfiltered or non-iFiltered list empties the panel.
    ''' </summary>
    Private Sub CheckFilters()
        Dim itp As iFiltered = TryCast(mCM.List, iFiltered)
        If itp IsNot Nothing AndAlso itp.IsFiltered Then

            If Not FlowLayoutPanel2.Controls.Contains(mRemoveFilterButton) Then
                If FlowLayoutPanel2.Controls.Count > 1 Then
                    FlowLayoutPanel2.Controls.Add(mRemoveFilterButton)
                    FlowLayoutPanel2.Controls.SetChildIndex(mRemoveFilterButton, 0)
                End If
            ElseIf FlowLayoutPanel2.Controls.Count < 3 Then
                FlowLayoutPanel2.Controls.Remove(mRemoveFilterButton)
            End If
        Else
            FlowLayoutPanel2.Controls.Clear()
        End If
    End Sub
    ''' <summary>
    ''' The sender's Tag is the FilterExpression array stored when the filter was applied. Only that
    ''' filter is removed, and the panel is rechecked.
    ''' </summary>
    Private Sub CurrentFilterButton_Click(sender As Object, e As EventArgs)
        If sender.Tag IsNot Nothing Then
            Dim itp As iFiltered = TryCast(mCM.List, iFiltered)
            If itp IsNot Nothing Then
                itp.RemoveFilter(sender.Tag)
                FlowLayoutPanel2.Controls.Remove(sender)
            End If
            CheckFilters()
        End If
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' The clear-all button exists only after Load. CheckFilters compares against it, so filtering
    ''' before Load would work with Nothing.
    ''' </summary>
    Private Sub DataGridViewFilter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mRemoveFilterButton = New Button
        mRemoveFilterButton.AutoSize = False
        mRemoveFilterButton.Margin = New Padding(0)
        mRemoveFilterButton.Height = 23
        mRemoveFilterButton.Width = 23
        mRemoveFilterButton.Image = My.Resources.Remove_icon_16
        mRemoveFilterButton.Text = String.Empty
        AddHandler mRemoveFilterButton.Click, AddressOf RemoveFilterButton_Click
    End Sub

    ''' <summary>
    ''' Clears every filter through IBindingListView. CheckFilters then empties FlowLayoutPanel2
    ''' once the list no longer reports itself filtered.
    ''' </summary>
    Private Sub RemoveFilterButton_Click(sender As Object, e As EventArgs)
        Dim itp As IBindingListView = TryCast(mCM.List, IBindingListView)
        If itp IsNot Nothing Then itp.RemoveFilter()
        CheckFilters()
    End Sub

    ''' <summary>
    ''' Arrow and page keys move the grid's current cell within the same column and then focus the
    ''' grid. SuppressKeyPress stops the caret from moving in the text box.
    ''' </summary>
    Private Sub DataGridViewFilter_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                If mDataGridView.RowCount > 0 AndAlso mDataGridView.CurrentRow IsNot Nothing AndAlso mDataGridView.CurrentRow.Index < mDataGridView.RowCount - 1 Then
                    mDataGridView.CurrentCell = mDataGridView.Rows(mDataGridView.CurrentRow.Index + 1).Cells(mDataGridView.CurrentCell.ColumnIndex)

                End If
                e.Handled = True
                e.SuppressKeyPress = True
                mDataGridView.Select()

            Case Keys.Up
                If mDataGridView.RowCount > 0 AndAlso mDataGridView.CurrentRow IsNot Nothing AndAlso mDataGridView.CurrentRow.Index > 0 Then
                    mDataGridView.CurrentCell = mDataGridView.Rows(mDataGridView.CurrentRow.Index - 1).Cells(mDataGridView.CurrentCell.ColumnIndex)

                End If
                e.Handled = True
                e.SuppressKeyPress = True
                mDataGridView.Select()

            Case Keys.PageDown
                If mDataGridView.RowCount > 0 AndAlso mDataGridView.CurrentRow IsNot Nothing Then
                    ' PageDown jumps by the number of fully displayed rows, clamped to the last
                    ' row. For example, at row 10 with 15 displayed and 20 rows, 25 is out of
                    ' range, so row 19 is chosen.
                    If mDataGridView.CurrentRow.Index + mDataGridView.DisplayedRowCount(False) < mDataGridView.RowCount Then
                        mDataGridView.CurrentCell = mDataGridView.Rows(mDataGridView.CurrentRow.Index + mDataGridView.DisplayedRowCount(False)).Cells(mDataGridView.CurrentCell.ColumnIndex)
                    Else
                        mDataGridView.CurrentCell = mDataGridView.Rows(mDataGridView.RowCount - 1).Cells(mDataGridView.CurrentCell.ColumnIndex)

                    End If


                End If

                e.Handled = True
                e.SuppressKeyPress = True
                mDataGridView.Select()
            Case Keys.PageUp
                If mDataGridView.RowCount > 0 AndAlso mDataGridView.CurrentRow IsNot Nothing Then
                    ' PageUp jumps back by the displayed row count or stops at row 0. For example,
                    ' at row 10 with 15 displayed, 10 - 15 is not above 0, so row 0 is chosen.
                    If mDataGridView.CurrentRow.Index - mDataGridView.DisplayedRowCount(False) > 0 Then
                        mDataGridView.CurrentCell = mDataGridView.Rows(mDataGridView.CurrentRow.Index - mDataGridView.DisplayedRowCount(False)).Cells(mDataGridView.CurrentCell.ColumnIndex)
                    Else
                        mDataGridView.CurrentCell = mDataGridView.Rows(0).Cells(mDataGridView.CurrentCell.ColumnIndex)

                    End If


                End If
                e.Handled = True
                e.SuppressKeyPress = True
                mDataGridView.Select()
        End Select
    End Sub

    ''' <summary>
    ''' Incremental search on the sorted column through iSmartList.FindSortedProperty. A match shows
    ''' black text and the normal selection colour. A miss shows red text and a gray selection, but
    ''' still moves to row i.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        If mDataGridView.RowCount > 0 AndAlso mDataGridView.SortedColumn IsNot Nothing Then
            Dim il = TryCast(mCM.List, iSmartList)
            If il IsNot Nothing Then
                Dim i As Integer
                If il.FindSortedProperty(TextBox1.Text, i, False) Then
                    TextBox1.ForeColor = Color.Black
                    mDataGridView.RowsDefaultCellStyle.SelectionBackColor = Nothing
                Else
                    mDataGridView.RowsDefaultCellStyle.SelectionBackColor = Color.Gray
                    TextBox1.ForeColor = Color.Red
                End If
                ' Scrolls only when row i is outside the displayed rows, aiming to centre it. The
                ' division yields a Double that is rounded to Integer: i 100 with 15 displayed
                ' gives 92.5, which rounds to 92.
                If i <= mDataGridView.FirstDisplayedScrollingRowIndex OrElse
            i >= mDataGridView.FirstDisplayedScrollingRowIndex + mDataGridView.DisplayedRowCount(False) Then
                    Dim row As Integer = i - mDataGridView.DisplayedRowCount(False) / 2
                    If row < 0 Then row = 0
                    mDataGridView.FirstDisplayedScrollingRowIndex = row
                End If
                ' Uses the DataGridView property rather than the field; both refer to the same
                ' grid.
                mDataGridView.CurrentCell = mDataGridView.Rows(i).Cells(DataGridView.SortedColumn.Index)
            End If
        End If
    End Sub
    Private Sub DataGridView_Sorted(sender As Object, e As EventArgs)
        If mDataGridView.SortedColumn IsNot Nothing AndAlso mDataGridView.CurrentRow IsNot Nothing Then
            TextBox1_TextChanged(Nothing, Nothing) ' It will have to find the row, since rows _always_ moves when sorting the column holding the identifying data
        End If
    End Sub

    ''' <summary>
    ''' Searches all columns at once. Each column that resolves to a property and whose
    ''' TypeConverter accepts the text adds an Or expression, and all of them are applied in one
    ''' SetFilter call.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If TextBox1.Text <> String.Empty Then
            Dim itp = TryCast(mCM.List, iFiltered)
            If itp IsNot Nothing Then
                Dim fs As String
                Dim filters = New List(Of FilterExpression)
                Dim pdc As PropertyDescriptorCollection = mCM.GetItemProperties()
                For i = 0 To mDataGridView.Columns.Count - 1
                    Dim td As PropertyDescriptor
                    If TypeOf (mDataGridView.Columns(i)) Is DataGridViewComboBoxColumn And mDataGridView.Columns(i).DataPropertyName.EndsWith("ID") Then
                        Dim s = mDataGridView.Columns(i).DataPropertyName.Substring(0, mDataGridView.Columns(i).DataPropertyName.Length - 2) & DirectCast(mDataGridView.Columns(i), DataGridViewComboBoxColumn).DisplayMember
                        td = pdc.Find(s, True)
                    Else
                        td = pdc.Find(mDataGridView.Columns(i).DataPropertyName, True)
                    End If
                    If td IsNot Nothing Then
                        Dim lst As String
                        ' Check for commands
                        If FilterExpression.PossibleCommands.Contains(TextBox1.Text(0)) Then
                            If TextBox1.Text(0) = FilterExpression.DefaultCommand Then
                                fs = TextBox1.Text.Substring(1)
                            Else
                                fs = TextBox1.Text
                            End If
                            lst = TextBox1.Text.Substring(1)
                        Else
                            If td.PropertyType Is GetType(String) Then
                                fs = "*" & TextBox1.Text
                            Else
                                fs = TextBox1.Text
                            End If
                            lst = TextBox1.Text
                        End If
                        Try
                            ' The converted value is discarded; this only tests the text. For
                            ' example, "abc" against an integer property throws, and that column
                            ' is skipped silently.
                            td.Converter.ConvertFromString(lst)
                            filters.Add(New FilterExpression(FilterOperation.Or, td, fs))
                        Catch ex As Exception
                        End Try
                    End If
                Next

                itp.SetFilter(filters.ToArray)
                Dim b = New Button
                b.AutoSize = True
                b.Margin = New Padding(0)
                b.Height = 23
                b.Image = My.Resources.Remove_icon_16
                b.TextImageRelation = TextImageRelation.ImageBeforeText
                ' The caption shows fs from the last column that resolved to a property, after the
                ' Norwegian label meaning any field.
                b.Text = "Noe felt " & fs
                b.Tag = filters.ToArray
                AddHandler b.Click, AddressOf CurrentFilterButton_Click
                FlowLayoutPanel2.Controls.Add(b)
            End If
            ' The text is cleared and filters rechecked even when the list is not iFiltered.
            TextBox1.Text = String.Empty
            CheckFilters()
        End If
        TextBox1.Select()
    End Sub
End Class
