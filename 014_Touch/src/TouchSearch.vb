' A generic touch-oriented pick dialog that lists items of type T from a SmartList in a
' DataGridView and returns the chosen item or rows. The user can jump through the sorted column by
' typing, narrow the list with per-column or all-column filter buttons, switch between a main and
' an alternative filter, and cycle a status enum. Load must run before any handler: it creates the
' list if none was given, finds the status enum, wires the column and layout handlers, builds the
' columns and picks the initial sort. Most list-changing actions then call TextBox1_TextChanged to
' re-run the incremental search.
Imports PELLANOR
Imports PELLANOR.PCK
Imports System.ComponentModel
Imports GARSATOR
Imports System.Windows.Forms
Imports PELLANOR.PCK.Extensions

''' <summary>
''' The selection results are filled only by Enter, double-click, OK, or a new item from
''' NewItemForm, and each of these also sets DialogResult to OK and closes.
''' </summary>
Public Class TouchSearch(Of T)
    ''' <summary>
    ''' Caption text shown in the title and on Button4 while the main filter is active.
    ''' </summary>
    Private _FilterString As String
    Private mSortProperty As String
    Private mSortDirection As System.ComponentModel.ListSortDirection
    ''' <summary>
    ''' Column specification handed unchanged to DataGridViewMaker.GenerateColumns in Load.
    ''' </summary>
    Private mStandardColumns As String
    ''' <summary>
    ''' Form type created with Activator.CreateInstance, so it needs a parameterless constructor;
    ''' when it is Nothing, Button1 is hidden.
    ''' </summary>
    Private mNewItemForm As Type
    Private mSelectedItem As T
    Private mSelectedItems As SmartList(Of T)
    ''' <summary>
    ''' Bound as DataSource of DataGridView1, so a grid row index is used directly as an index into
    ''' this list.
    ''' </summary>
    Private mItemList As SmartList(Of T)
    ''' <summary>
    ''' Main filter passed to Fill; together with mRemoveFilter it forms the two states Button4
    ''' toggles between.
    ''' </summary>
    Private mFilter As String
    Private mRemoveFilter As String
    Private mRemoveFilterString As String
    ''' <summary>
    ''' Filter expression last passed to Fill. Comparing it with mFilter tells which state is
    ''' active; since VB treats Nothing and "" as equal, a new dialog with no filters counts as
    ''' being in the main state.
    ''' </summary>
    Private mCurrentFilter As String
    Private mOriginalText As String
    Private mVerticalScrollBar As VScrollBar
    ''' <summary>
    ''' Maps each DataGridViewColumn to the filter Button made for it in ColumnAdded, so width
    ''' changes and removals can find that button.
    ''' </summary>
    Private mColumns As New Hashtable
    ''' <summary>
    ''' Single shared "remove all filters" button, created once in Load and added to or removed from
    ''' FlowLayoutPanel2 by CheckFilters.
    ''' </summary>
    Private mRemoveFilterButton As Button
    ''' <summary>
    ''' Values of the status enum; set only when Load finds an IActivePassive interface on T, which
    ''' is also the only place Button8 is made visible.
    ''' </summary>
    Private mStatuses() As Integer
    ''' <summary>
    ''' Index into mStatuses. It starts at 0, so the first enum value is used until Button8 cycles
    ''' it.
    ''' </summary>
    Private mCurrentStatus As Integer
    Private mStatusConverter As TypeConverter

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' With a list supplied, Load neither creates a list nor looks for a status enum, so status
    ''' cycling is not set up by this class.
    ''' </summary>
    Public Sub New(ByVal itemList As SmartList(Of T))
        InitializeComponent()
        mItemList = itemList
    End Sub

    ''' <summary>
    ''' Read in Load to decide whether Button1 is shown.
    ''' </summary>
    Public Property NewItemForm() As Type
        Get
            Return mNewItemForm
        End Get
        Set(ByVal value As Type)
            mNewItemForm = value
        End Set
    End Property

    Public Property StandardColumns() As String
        Get
            Return mStandardColumns
        End Get
        Set(ByVal value As String)
            mStandardColumns = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until one of the selection paths has run.
    ''' </summary>
    Public ReadOnly Property SelectedItem() As T
        Get
            Return mSelectedItem
        End Get
    End Property

    ''' <summary>
    ''' A fresh list is built on each selection. OK_Button sets it back to Nothing when no row is
    ''' current.
    ''' </summary>
    Public ReadOnly Property SelectedItems() As SmartList(Of T)
        Get
            Return mSelectedItems
        End Get
    End Property

    ''' <summary>
    ''' Read in Load only when Load creates the list itself. After that, only ChangeFilters and
    ''' Button4 use it.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return mFilter
        End Get
        Set(ByVal value As String)
            mFilter = value
        End Set
    End Property

    ''' <summary>
    ''' When non-empty at Load, Button4 shows this text and becomes visible. It is also appended to
    ''' the title while the alternative filter is active.
    ''' </summary>
    Public Property RemoveFilterString() As String
        Get
            Return mRemoveFilterString
        End Get
        Set(ByVal value As String)
            mRemoveFilterString = value
        End Set
    End Property

    Public Property RemoveFilter() As String
        Get
            Return mRemoveFilter
        End Get
        Set(ByVal value As String)
            mRemoveFilter = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by Label2. A non-blank heading makes Load push the grid and filter panels down by the
    ''' label height.
    ''' </summary>
    Public Property Heading() As String
        Get
            Return Label2.Text
        End Get
        Set(ByVal value As String)
            Label2.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Matched against each column's DataPropertyName in Load; when no column matches, the list's
    ''' default sort is tried instead.
    ''' </summary>
    Public Property SortProperty() As String
        Get
            Return mSortProperty
        End Get
        Set(ByVal value As String)
            mSortProperty = value
        End Set
    End Property

    Public Property SortDirection() As System.ComponentModel.ListSortDirection
        Get
            Return mSortDirection
        End Get
        Set(ByVal value As System.ComponentModel.ListSortDirection)
            mSortDirection = value
        End Set
    End Property

    Public Property FilterString() As String
        Get
            Return _FilterString
        End Get
        Set(ByVal value As String)
            _FilterString = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces both filters and refills the list but keeps the current state. If the main filter
    ''' was active, the new main filter is applied; otherwise the new alternative filter is applied.
    ''' Example: with the alternative filter active, ChangeFilters("a=1", "") fills with no filter,
    ''' or with only the status clause when Button8 is visible.
    ''' </summary>
    Public Sub ChangeFilters(ByVal Filter As String, ByVal removeFilter As String)
        If mCurrentFilter = mFilter Then
            mFilter = Filter
            mRemoveFilter = removeFilter
            mCurrentFilter = mFilter
            ' Button8 being visible means a status enum was found, so the current status is always
            ' combined with the filter.
            If Button8.Visible Then
                mItemList.Fill("(status=" & mStatuses(mCurrentStatus) & ") and (" & mCurrentFilter & ")")
            Else
                mItemList.Fill(mCurrentFilter)
            End If
        Else
            mFilter = Filter
            mRemoveFilter = removeFilter
            mCurrentFilter = mRemoveFilter
            ' An empty alternative filter means no restriction at all, so Fill is called without a
            ' filter string, or with only the status clause.
            If mCurrentFilter = String.Empty Then
                If Button8.Visible Then
                    mItemList.Fill("(status=" & mStatuses(mCurrentStatus) & ")")
                Else
                    mItemList.Fill()
                End If
            ElseIf Button8.Visible Then
                mItemList.Fill("(status=" & mStatuses(mCurrentStatus) & ") and (" & mCurrentFilter & ")")
            Else
                mItemList.Fill(mCurrentFilter)
            End If
        End If
        ' The list has been refilled, so the search text is applied again to put the cursor back
        ' on a matching row.
        TextBox1_TextChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Arrow and page keys move the current cell while keeping its column. With no current row they
    ''' scroll the view instead. Each handled key is suppressed, so it does not reach the focused
    ''' control as well.
    ''' </summary>
    Private Sub SmartSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                If DataGridView1.CurrentRow Is Nothing Then
                    If DataGridView1.FirstDisplayedScrollingRowIndex > 0 Then
                        DataGridView1.FirstDisplayedScrollingRowIndex -= 1
                    End If
                Else
                    If DataGridView1.CurrentRow.Index > 0 Then
                        DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.CurrentRow.Index - 1).Cells(DataGridView1.CurrentCell.ColumnIndex)
                    End If
                End If
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.Down
                If DataGridView1.CurrentRow Is Nothing Then
                    If DataGridView1.FirstDisplayedScrollingRowIndex < DataGridView1.RowCount - 1 Then
                        DataGridView1.FirstDisplayedScrollingRowIndex += 1
                    End If
                Else
                    If DataGridView1.CurrentRow.Index < DataGridView1.RowCount - 1 Then
                        DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.CurrentRow.Index + 1).Cells(DataGridView1.CurrentCell.ColumnIndex)
                    End If
                End If
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.PageUp
                If DataGridView1.CurrentRow Is Nothing Then
                    ' Example: first displayed row 25 and 10 rows visible gives 15; first
                    ' displayed row 7 is not greater than 10, so the view goes to 0.
                    If DataGridView1.FirstDisplayedScrollingRowIndex > DataGridView1.DisplayedRowCount(False) Then
                        DataGridView1.FirstDisplayedScrollingRowIndex -= DataGridView1.DisplayedRowCount(False)
                    Else
                        DataGridView1.FirstDisplayedScrollingRowIndex = 0
                    End If
                Else
                    ' Example: current row 12 and 10 rows visible moves to row 2; current row 8
                    ' falls back to row 0.
                    If DataGridView1.CurrentRow.Index - DataGridView1.DisplayedRowCount(False) > 0 Then
                        DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.CurrentRow.Index - DataGridView1.DisplayedRowCount(False)).Cells(DataGridView1.CurrentCell.ColumnIndex)
                    Else
                        DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(DataGridView1.CurrentCell.ColumnIndex)
                    End If
                End If
                e.Handled = True
                e.SuppressKeyPress = True

            Case Keys.PageDown
                If DataGridView1.CurrentRow Is Nothing Then
                    ' Example: 100 rows, first displayed row 85 and 10 visible gives 95, which is
                    ' not below 99, so row 99 is made first.
                    If DataGridView1.FirstDisplayedScrollingRowIndex + DataGridView1.DisplayedRowCount(False) < DataGridView1.RowCount - 1 Then
                        DataGridView1.FirstDisplayedScrollingRowIndex += DataGridView1.DisplayedRowCount(False)
                    Else
                        DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
                    End If
                Else
                    ' The current-row branch compares against RowCount, not RowCount - 1, so a
                    ' target of exactly the last row still uses the page step.
                    If DataGridView1.CurrentRow.Index + DataGridView1.DisplayedRowCount(False) < DataGridView1.RowCount Then
                        DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.CurrentRow.Index + DataGridView1.DisplayedRowCount(False)).Cells(DataGridView1.CurrentCell.ColumnIndex)
                    Else
                        DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(DataGridView1.CurrentCell.ColumnIndex)
                    End If
                End If
                e.Handled = True
                e.SuppressKeyPress = True
            ' Enter confirms the current row in the same way as double-click and the OK button,
            ' but does nothing when no row is current.
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                'Trykk enter og en er oppført. Velg den oppførte
                If Not DataGridView1.CurrentRow Is Nothing Then
                    DialogResult = Windows.Forms.DialogResult.OK
                    mSelectedItem = mItemList.Item(DataGridView1.CurrentRow.Index)
                    If DataGridView1.SelectedRows IsNot Nothing Then
                        mSelectedItems = New SmartList(Of T)
                        For Each row As DataGridViewRow In DataGridView1.SelectedRows
                            mSelectedItems.Add(mItemList.Item(row.Index))
                        Next
                    End If
                    Me.Close()
                End If



        End Select


    End Sub

    ''' <summary>
    ''' Typing while the grid or a button has focus sends the character on to TextBox1, so search
    ''' text can be entered from anywhere. SendKeys treats + ^ % ~ ( ) { } as special, so these are
    ''' wrapped in braces to be sent as literal characters.
    ''' </summary>
    Private Sub SmartSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If TextBox1.ContainsFocus = False Then
            TextBox1.Select()
            SendKeys.Send(If("+^%~(){}".IndexOf(e.KeyChar) >= 0, "{" & e.KeyChar & "}", e.KeyChar.ToString))
        End If
    End Sub

    Private Sub SmartSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets up the dialog in a fixed order: it decides the row height and creates the list,
        ' detects the status enum, hooks the column handlers, binds and generates the columns,
        ' then applies the sort, widths and layout.
        DataGridViewCommands1.DisableAutofilter()

        DataGridView1.RowTemplate.Height = My.Settings.TouchRowHeight
        ' The shrink button is offered only while the large touch row height of 40 is in use.
        Button9.Visible = (DataGridView1.RowTemplate.Height = 40)

        ' The untouched title is kept so that Button4 can rebuild it with a different filter
        ' caption later.
        mOriginalText = Me.Text
        If mItemList Is Nothing Then
            If mFilter <> String.Empty Then
                mCurrentFilter = mFilter
                mItemList = New SmartList(Of T)(mFilter)
            Else
                mItemList = New SmartList(Of T)(True)
            End If

            ' Status cycling is skipped when the caller's filter already mentions status
            ' (case-insensitive), so the status clause is not added a second time.
            If mFilter = String.Empty OrElse Not mFilter.ToLower.Contains("status") Then
                ' T may implement the plain IActivePassive, which uses ActivePassivEnum, or a
                ' generic IActivePassive(Of E). In the generic case E supplies the status values
                ' and the converter used for the button caption.
                If GetType(IActivePassive).IsAssignableFrom(GetType(T)) Then

                    'non-generic IActivePassive
                    mStatusConverter = TypeDescriptor.GetConverter(GetType(ActivePassivEnum))
                    mStatuses = [Enum].GetValues(GetType(ActivePassivEnum))
                    Button8.Visible = True
                    Button8.Text = "Status" & vbNewLine & vbNewLine & "(" & mStatusConverter.ConvertToString(mStatuses(mCurrentStatus)) & ")"
                Else
                    'generic IActivePassive
                    For Each t1 As Type In GetType(T).GetInterfaces
                        If t1.IsGenericType AndAlso t1.GetGenericTypeDefinition Is GetType(IActivePassive(Of )) Then
                            mStatusConverter = TypeDescriptor.GetConverter(t1.GetGenericArguments(0))
                            mStatuses = [Enum].GetValues(t1.GetGenericArguments(0))
                            Button8.Visible = True
                            Button8.Text = "Status" & vbNewLine & vbNewLine & "(" & mStatusConverter.ConvertToString(mStatuses(mCurrentStatus)) & ")"
                            ' Only the first matching generic interface is used.
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        ' The FilterString is appended to the title only when Button4 is shown, since without it
        ' the user has no way to switch filters.
        If mRemoveFilterString <> String.Empty Then
            Button4.Text = mRemoveFilterString
            Button4.Visible = True
            If FilterString <> String.Empty Then
                Text &= " (" & FilterString & ")"
            End If
        End If


        Button5.Width = DataGridView1.RowHeadersWidth
        ' The grid's own vertical scroll bar is found among its child controls so that Panel1 can
        ' leave room for it when it appears or disappears.
        For Each c As Control In DataGridView1.Controls
            If TypeOf c Is VScrollBar Then
                mVerticalScrollBar = CType(c, VScrollBar)
            End If
        Next

        If mVerticalScrollBar IsNot Nothing Then AddHandler mVerticalScrollBar.VisibleChanged, AddressOf CalculateWidth

        ' These handlers must be attached before GenerateColumns runs, so that each generated
        ' column gets its filter button through ColumnAdded.
        AddHandler DataGridView1.ColumnAdded, AddressOf ColumnAdded
        AddHandler DataGridView1.ColumnRemoved, AddressOf ColumnRemoved
        AddHandler DataGridView1.ColumnWidthChanged, AddressOf WidthChanged
        AddHandler DataGridView1.RowHeadersWidthChanged, AddressOf HeaderSizeChanged
        AddHandler DataGridView1.SizeChanged, AddressOf CalculateWidth
        AddHandler DataGridView1.Scroll, AddressOf DGScroll

        ' Automatic column generation is turned off before binding, so only the columns from
        ' mStandardColumns appear.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mItemList

        GARSATOR.DataGridViewMaker.GenerateColumns(mStandardColumns, DataGridView1)
        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        'sorter basert på sorteringsparameter.
        Dim hasSort As Boolean = False

        ' Sort choice in order: the caller's SortProperty with SortDirection, then the list's
        ' GetDefaultSort ascending, then the first column ascending. Typed search needs a sorted
        ' column, so one is always chosen.
        If mSortProperty <> String.Empty Then
            For Each column As DataGridViewColumn In DataGridView1.Columns
                If column.DataPropertyName = mSortProperty Then
                    DataGridView1.Sort(column, mSortDirection)
                    hasSort = True
                    Exit For
                End If
            Next
        End If

        If Not hasSort AndAlso mItemList.GetDefaultSort <> String.Empty Then
            For Each column As DataGridViewColumn In DataGridView1.Columns
                If column.DataPropertyName = mItemList.GetDefaultSort Then
                    DataGridView1.Sort(column, System.ComponentModel.ListSortDirection.Ascending)
                    hasSort = True
                    Exit For
                End If
            Next
        End If

        If Not hasSort Then
            DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        End If

        ' Columns are only widened to fit their header text, never narrowed. Each resize also
        ' moves the matching filter button through WidthChanged.
        For Each column As DataGridViewColumn In DataGridView1.Columns
            Dim columnWidth As Integer = column.GetPreferredWidth(DataGridViewAutoSizeColumnMode.ColumnHeader, True)
            If columnWidth > column.Width Then column.Width = columnWidth
        Next

        If mNewItemForm Is Nothing Then
            Button1.Visible = False
        End If

        ' Label3 shows which column the typed text is searched in.
        If DataGridView1.SortedColumn IsNot Nothing Then
            Label3.Text = "(" & DataGridView1.SortedColumn.HeaderText & ")"
        Else
            Label3.Text = String.Empty
        End If

        TextBox1.Select()

        ' The shared clear-all button is square at 40 by 40 so that it lines up with the 40-high
        ' filter buttons in FlowLayoutPanel2.
        mRemoveFilterButton = New Button
        mRemoveFilterButton.AutoSize = False
        mRemoveFilterButton.Margin = New Padding(0)
        mRemoveFilterButton.Height = 40
        mRemoveFilterButton.Width = 40
        mRemoveFilterButton.Image = My.Resources.Resources.Remove_icon_32
        mRemoveFilterButton.Text = String.Empty
        AddHandler mRemoveFilterButton.Click, AddressOf RemoveFilterButton_Click

        ' The grid moves down and shrinks by the same amount, so its bottom edge stays where it
        ' was. Example: a 20-high label with a bottom margin of 3 moves the panels down 23 and
        ' makes the grid 23 shorter.
        If Not String.IsNullOrWhiteSpace(Me.Label2.Text) Then
            Me.Button5.Top += (Label2.Height + Label2.Margin.Bottom)
            Me.Panel1.Top += (Label2.Height + Label2.Margin.Bottom)
            Me.DataGridView1.Top += (Label2.Height + Label2.Margin.Bottom)
            Me.DataGridView1.Height -= (Label2.Height + Label2.Margin.Bottom)

        End If

    End Sub

    ''' <summary>
    ''' Shifts the row of column filter buttons left by the horizontal scroll offset, so each button
    ''' stays above its column.
    ''' </summary>
    Private Sub DGScroll(sender As Object, e As ScrollEventArgs)
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
            FlowLayoutPanel1.Left = 0 - e.NewValue
        End If
    End Sub

    ''' <summary>
    ''' Panel1 spans the grid's column area. Example: grid width 800, row headers 41 and a visible
    ''' scroll bar of 17 give 742; without the scroll bar, 759.
    ''' </summary>
    Private Sub CalculateWidth(ByVal sender As Object, ByVal e As EventArgs)
        If mVerticalScrollBar.Visible Then
            Panel1.Width = DataGridView1.Width - mVerticalScrollBar.Width - DataGridView1.RowHeadersWidth
        Else
            Panel1.Width = DataGridView1.Width - DataGridView1.RowHeadersWidth
        End If
        ' Re-applies the horizontal offset so the buttons stay aligned after a resize.
        FlowLayoutPanel1.Left = 0 - DataGridView1.HorizontalScrollingOffset
    End Sub

    ''' <summary>
    ''' Button5 sits over the row headers, and the panel of column buttons starts at its right edge.
    ''' </summary>
    Private Sub HeaderSizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        Button5.Width = DataGridView1.RowHeadersWidth
        Panel1.Left = Button5.Right
        CalculateWidth(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Looks up the button for the resized column in mColumns and copies the new width to it
    ''' (late-bound).
    ''' </summary>
    Private Sub WidthChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)
        'endret kolonnestorrelse
        'finn knappen som er tilsvarende kolonnen
        mColumns.Item(e.Column).width = e.Column.Width
    End Sub

    ''' <summary>
    ''' Each column gets a 40-high filter button of the same width, tagged with the column so
    ''' FilterButton_Click can find the bound property. Columns with no DataPropertyName get a
    ''' disabled button, since they have nothing to filter on.
    ''' </summary>
    Private Sub ColumnAdded(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)
        'ny kolonne
        'lag en knapp for kolonnen
        Dim newButton As New Button
        newButton.Width = e.Column.Width
        newButton.Height = 40
        newButton.Margin = New Padding(0)
        newButton.Image = My.Resources.Resources.Filter
        newButton.Text = ""
        newButton.Tag = e.Column

        mColumns.Add(e.Column, newButton)

        AddHandler newButton.Click, AddressOf FilterButton_Click
        If e.Column.DataPropertyName = String.Empty Then
            newButton.Enabled = False
        End If
        FlowLayoutPanel1.Controls.Add(newButton)
    End Sub

    ''' <summary>
    ''' Removes the column's filter button from the panel and from the map. Columns that never got a
    ''' button are ignored.
    ''' </summary>
    Private Sub ColumnRemoved(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)
        If mColumns.Contains(e.Column) Then
            'Kolonne fjernet
            FlowLayoutPanel1.Controls.Remove(mColumns.Item(e.Column))
            mColumns.Remove(e.Column)
        End If
    End Sub

    ''' <summary>
    ''' Opens the new-item form modally and flags it for touch use when it implements ITouch. Its
    ''' item is returned only when the form implements INewItemForm(Of T) and closed with OK;
    ''' otherwise this dialog stays open.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Using ef As Form = CType(Activator.CreateInstance(mNewItemForm), Form)
            If TypeOf ef Is ITouch Then
                DirectCast(ef, ITouch).Touch = True
            End If
            ef.ShowDialog()
            If TypeOf ef Is INewItemForm(Of T) AndAlso ef.DialogResult = Windows.Forms.DialogResult.OK Then
                'hent opp nye
                DialogResult = Windows.Forms.DialogResult.OK

                mSelectedItem = CType(ef, INewItemForm(Of T)).NewItem
                Me.Close()
            End If
        End Using
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' RowIndex is -1 for the column header, which holds no item.
        If e.RowIndex < 0 Then Exit Sub

        DialogResult = Windows.Forms.DialogResult.OK
        mSelectedItem = mItemList.Item(e.RowIndex)
        If DataGridView1.SelectedRows IsNot Nothing Then
            mSelectedItems = New SmartList(Of T)
            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                mSelectedItems.Add(mItemList.Item(row.Index))
            Next
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Incremental search. FindSortedProperty looks up the text in the sorted property, a match is
    ''' shown in black with normal selection colours, and a miss is shown in red with a grey
    ''' selection and no current cell. It is also called with Nothing arguments after every refill,
    ''' filter change and sort.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If DataGridView1.RowCount > 0 Then
            Dim rowIndex As Integer

            ' Without a sorted column there is nothing to search in, so the user is told to sort
            ' first.
            If DataGridView1.SortedColumn Is Nothing Then
                MsgBox("Du må sortere på kolonnen du skal søke i")
                Exit Sub
            ElseIf mItemList.FindSortedProperty(TextBox1.Text, rowIndex, False) Then
                TextBox1.ForeColor = Drawing.Color.Black
                DataGridView1.DefaultCellStyle.SelectionBackColor = New Drawing.Color
                DataGridView1.RowsDefaultCellStyle.SelectionBackColor = New Drawing.Color
            Else
                DataGridView1.DefaultCellStyle.SelectionBackColor = Drawing.Color.Gray
                DataGridView1.RowsDefaultCellStyle.SelectionBackColor = Drawing.Color.Gray
                TextBox1.ForeColor = Drawing.Color.Red
            End If
            ' The target row is scrolled into the middle of the view only when it lies outside the
            ' visible rows or is the first visible row. Example: rowIndex 37 with 10 visible rows
            ' sets the first displayed row to 32; with 9 rows, 37 - 4.5 is rounded to even and
            ' gives 32.
            If rowIndex <= DataGridView1.FirstDisplayedScrollingRowIndex OrElse rowIndex >= DataGridView1.FirstDisplayedScrollingRowIndex + DataGridView1.DisplayedRowCount(False) Then

                Dim rowToDisplay As Integer = rowIndex - (DataGridView1.DisplayedRowCount(False) / 2)
                If rowToDisplay < 0 Then rowToDisplay = 0
                DataGridView1.FirstDisplayedScrollingRowIndex = rowToDisplay
            End If
            If TextBox1.ForeColor = Drawing.Color.Red Then
                DataGridView1.CurrentCell = Nothing
            Else
                ' The current cell goes to the search column of the found row, so Enter or OK
                ' picks this row.
                DataGridView1.CurrentCell = DataGridView1.Rows(rowIndex).Cells(DataGridView1.SortedColumn.Index)
            End If

        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'Hent opp regning
        If Not DataGridView1.CurrentRow Is Nothing Then
            mSelectedItem = mItemList.Item(DataGridView1.CurrentRow.Index)
            If DataGridView1.SelectedRows IsNot Nothing Then
                mSelectedItems = New SmartList(Of T)
                For Each row As DataGridViewRow In DataGridView1.SelectedRows
                    mSelectedItems.Add(mItemList.Item(row.Index))
                Next
            End If
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            ' With no current row, the results are cleared and DialogResult is reset to None, so
            ' the dialog does not close with OK.
            mSelectedItem = Nothing
            mSelectedItems = Nothing
            DialogResult = Windows.Forms.DialogResult.None

        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Touch button for page up. It moves the current row up by one screen, or scrolls the view
    ''' when no row is current, and clamps at row 0.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'flytt oppover
        If DataGridView1.RowCount > 0 Then
            If DataGridView1.CurrentRow Is Nothing Then
                If DataGridView1.FirstDisplayedScrollingRowIndex - DataGridView1.DisplayedRowCount(False) > 0 Then
                    DataGridView1.FirstDisplayedScrollingRowIndex -= DataGridView1.DisplayedRowCount(False)
                Else
                    DataGridView1.FirstDisplayedScrollingRowIndex = 0
                End If
            Else
                If DataGridView1.CurrentRow.Index - DataGridView1.DisplayedRowCount(False) > 0 Then
                    DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.CurrentRow.Index - DataGridView1.DisplayedRowCount(False)).Cells(DataGridView1.CurrentCell.ColumnIndex)
                Else
                    DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(DataGridView1.CurrentCell.ColumnIndex)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Touch button for page down. It moves the current row down by one screen, or scrolls the view
    ''' when no row is current, and clamps at the last row.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'flytt nedover
        If DataGridView1.RowCount > 0 Then
            If DataGridView1.CurrentRow Is Nothing Then
                ' Example: 100 rows, first displayed row 85 and 10 visible gives 95 < 100, so the
                ' view scrolls to 95; at 92, 102 is not below 100, so row 99 is made first.
                If DataGridView1.FirstDisplayedScrollingRowIndex + DataGridView1.DisplayedRowCount(False) < DataGridView1.RowCount Then
                    DataGridView1.FirstDisplayedScrollingRowIndex += DataGridView1.DisplayedRowCount(False)
                Else
                    DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
                End If
            Else
                If DataGridView1.CurrentRow.Index + DataGridView1.DisplayedRowCount(False) < DataGridView1.RowCount Then
                    DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.CurrentRow.Index + DataGridView1.DisplayedRowCount(False)).Cells(DataGridView1.CurrentCell.ColumnIndex)
                Else
                    DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(DataGridView1.CurrentCell.ColumnIndex)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles between the main filter and the alternative filter, keeping any status clause, and
    ''' swaps the Button4 caption and the title suffix to match. Example: mFilter "a=1" and an empty
    ''' mRemoveFilter make the first click fill unfiltered, and a second click fill with "a=1"
    ''' again.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'fjern filter

        Dim s As New Status("Fyller liste...")

        If mCurrentFilter = mFilter Then
            If mRemoveFilter <> String.Empty Then
                mCurrentFilter = mRemoveFilter
                If Button8.Visible Then
                    mItemList.Fill("(status=" & mStatuses(mCurrentStatus) & ") and (" & mCurrentFilter & ")")
                Else
                    mItemList.Fill(mCurrentFilter)
                End If
            Else
                mCurrentFilter = String.Empty
                If Button8.Visible Then
                    mItemList.Fill("(status=" & mStatuses(mCurrentStatus) & ")")
                Else
                    mItemList.Fill()
                End If
            End If
            ' In the alternative state the button offers the way back to the main filter. When
            ' there is no FilterString caption, the button is hidden, so this switch can be made
            ' only once.
            If FilterString <> String.Empty Then
                Button4.Text = FilterString
            Else
                Button4.Visible = False
            End If
            Text = mOriginalText & " (" & RemoveFilterString & ")"
        Else
            If mFilter <> String.Empty Then
                mCurrentFilter = mFilter
                If Button8.Visible Then
                    mItemList.Fill("(status=" & mStatuses(mCurrentStatus) & ") and (" & mCurrentFilter & ")")
                Else
                    mItemList.Fill(mCurrentFilter)
                End If
            Else
                mCurrentFilter = String.Empty
                If Button8.Visible Then
                    mItemList.Fill("(status=" & mStatuses(mCurrentStatus) & ")")
                Else
                    mItemList.Fill()
                End If
            End If
            Button4.Text = RemoveFilterString
            If FilterString <> String.Empty Then
                Text = mOriginalText & " (" & FilterString & ")"
            Else
                Text = mOriginalText
            End If
        End If
        ' The status notice is closed before the search is re-run on the refilled list.
        s.Unload()
        TextBox1_TextChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Applies the typed text to every bound column as one combined filter group, shown as a single
    ''' removable button. For combo columns whose property ends in "ID", the property named by
    ''' replacing the "ID" suffix with the column's DisplayMember is filtered instead, so the shown
    ''' text is matched.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        'Lag filter
        If TextBox1.Text <> String.Empty Then
            Dim sqlText As String
            Dim showText As String
            Dim filterList As New Generic.List(Of PELLANOR.FilterExpression)
            Dim pdl As PropertyDescriptorCollection = ListBindingHelper.GetListItemProperties(DataGridView1.DataSource, DataGridView1.DataMember, Nothing)

            For i As Integer = 0 To (DataGridView1.Columns.Count - 1)
                Dim pd As PropertyDescriptor
                'for combo kolonner: TAG er propertien som kolonnen databinder OG Xxx_ID
                'databinding displaymember
                If TypeOf DataGridView1.Columns(i) Is DataGridViewComboBoxColumn And DataGridView1.Columns(i).DataPropertyName.EndsWith("ID") Then
                    Dim displayMember As String = DataGridView1.Columns(i).DataPropertyName.Substring(0, DataGridView1.Columns(i).DataPropertyName.Length - 2) & DirectCast(DataGridView1.Columns(i), DataGridViewComboBoxColumn).DisplayMember
                    pd = pdl.Find(displayMember, True)
                Else
                    pd = pdl.Find(DataGridView1.Columns(i).DataPropertyName, True)
                End If

                If pd IsNot Nothing Then
                    ' A leading command character is passed through in the filter text, except the
                    ' default command, which is dropped. The text used to check the value never
                    ' includes the command character.
                    If FilterExpression.PossibleCommands.Contains(TextBox1.Text(0)) Then
                        If TextBox1.Text(0) = FilterExpression.DefaultCommand Then
                            sqlText = TextBox1.Text.Substring(1)

                        Else

                            sqlText = TextBox1.Text
                        End If
                        showText = TextBox1.Text.Substring(1)

                    Else
                        ' Without a command character, string properties get the text prefixed
                        ' with "*", and other types get the plain text.
                        If pd.PropertyType Is GetType(String) Then
                            sqlText = "*" & TextBox1.Text
                        Else
                            sqlText = TextBox1.Text
                        End If

                        showText = TextBox1.Text

                    End If
                    ' Columns whose converter cannot parse the text are skipped. Example: "abc" is
                    ' dropped for an Integer column but kept for a String column as "*abc".
                    Try
                        pd.Converter.ConvertFromString(showText)
                        filterList.Add(New FilterExpression(FilterOperation.Equals, pd, sqlText))
                    Catch ex As Exception
                        'Do nothing!
                        'Denne typen kan ikke filtrerens på
                    End Try
                End If
            Next
            ' Each SetFilter call is paired with one button tagged with the same expressions, so
            ' clicking that button can remove exactly this filter.
            mItemList.SetFilter(filterList.ToArray)
            'legg inn ny knapp og fjern resten av teksten
            Dim newButton As New Button
            newButton.AutoSize = True
            newButton.Margin = New Padding(0)
            newButton.Height = 40
            newButton.Image = My.Resources.Resources.Remove_icon_16
            newButton.TextImageRelation = TextImageRelation.ImageBeforeText
            newButton.Text = "Noe felt " & sqlText
            newButton.Tag = filterList.ToArray
            AddHandler newButton.Click, AddressOf CurrentFilterButton_Click
            FlowLayoutPanel2.Controls.Add(newButton)
            TextBox1.Text = String.Empty
            CheckFilters()
        End If
        TextBox1.Select()
    End Sub

    Private Sub RemoveFilterButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        mItemList.RemoveFilter()
        CheckFilters()
    End Sub

    ''' <summary>
    ''' Filters on the single column in the button's Tag. With text typed, that text is used; with
    ''' an empty box, the column's distinct values are offered as buttons to pick from. Both paths
    ''' use FilterOperation.NotEquals and add a removable button for the new filter.
    ''' </summary>
    Private Sub FilterButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        If TextBox1.Text <> String.Empty Then
            Dim filterText As String, PropertyName As String
            Dim pdl As PropertyDescriptorCollection = ListBindingHelper.GetListItemProperties(DataGridView1.DataSource, DataGridView1.DataMember, Nothing)
            Dim pd As PropertyDescriptor
            'for combo kolonner: TAG er propertien som kolonnen databinder OG Xxx_ID
            'databinding displaymember
            If TypeOf sender.tag Is DataGridViewComboBoxColumn And sender.tag.DataPropertyName.EndsWith("ID") Then
                Dim displayMember As String = sender.tag.DataPropertyName.Substring(0, sender.tag.DataPropertyName.Length - 2) & DirectCast(sender.tag, DataGridViewComboBoxColumn).DisplayMember
                pd = pdl.Find(displayMember, True)

            Else
                pd = pdl.Find(sender.Tag.DataPropertyName, True)
            End If

            ' Same command-character handling as Button5_Click. PropertyName holds only the shown
            ' value and is used in the error message.
            If FilterExpression.PossibleCommands.Contains(TextBox1.Text(0)) Then
                If TextBox1.Text(0) = FilterExpression.DefaultCommand Then
                    filterText = TextBox1.Text.Substring(1)

                Else

                    filterText = TextBox1.Text
                End If
                PropertyName = TextBox1.Text.Substring(1)

            Else
                If pd.PropertyType Is GetType(String) Then
                    filterText = "*" & TextBox1.Text
                Else

                    filterText = TextBox1.Text
                End If
                PropertyName = TextBox1.Text

            End If
            Try
                Dim newFilter() As PELLANOR.FilterExpression = {New FilterExpression(FilterOperation.NotEquals, pd, filterText)}
                mItemList.SetFilter(newFilter)
                'legg inn ny knapp og fjern resten av teksten
                Dim newButton As New Button
                newButton.AutoSize = True
                newButton.Margin = New Padding(0)
                newButton.Height = 40
                newButton.Image = My.Resources.Resources.Remove_icon_16
                newButton.TextImageRelation = TextImageRelation.ImageBeforeText
                newButton.Text = newFilter(0).ToString
                newButton.Tag = newFilter
                AddHandler newButton.Click, AddressOf CurrentFilterButton_Click
                FlowLayoutPanel2.Controls.Add(newButton)
                TextBox1.Text = String.Empty
                CheckFilters()
            Catch ex As System.FormatException
                Dim atrib As PELLANOR.PCKAttribute = DirectCast(pd.Attributes(GetType(PELLANOR.PCKAttribute)), PELLANOR.PCKAttribute)
                If atrib IsNot Nothing Then
                    MessageBox.ShowBox(PropertyName & " er ingen gyldig verdi for " & atrib.Name, "Ugyldig verdi", False)
                Else
                    MessageBox.ShowBox(PropertyName & " er ingen gyldig verdi for " & pd.Name, "Ugyldig verdi", False)
                End If
            End Try
        Else
            Dim pdl As PropertyDescriptorCollection = ListBindingHelper.GetListItemProperties(DataGridView1.DataSource, DataGridView1.DataMember, Nothing)
            Dim pd As PropertyDescriptor
            'for combo kolonner: TAG er propertien som kolonnen databinder OG Xxx_ID
            'databinding displaymember
            If TypeOf sender.tag Is DataGridViewComboBoxColumn And sender.tag.DataPropertyName.EndsWith("ID") Then
                Dim displayMember As String = sender.tag.DataPropertyName.Substring(0, sender.tag.DataPropertyName.Length - 2) & DirectCast(sender.tag, DataGridViewComboBoxColumn).DisplayMember
                pd = pdl.Find(displayMember, True)

            Else
                pd = pdl.Find(sender.tag.DataPropertyName, True)
            End If

            ' Distinct ToString values are collected, skipping Nothing, and collection stops once
            ' 82 values have been found. The picker is therefore shown only for at most 81
            ' distinct values. Example: a column with exactly 82 distinct values gets the "too
            ' many" message.
            Dim itemList As New List(Of String)

            'Samle liste her.
            For Each i As T In mItemList
                Dim v As Object = pd.GetValue(i)
                If v Is Nothing Then Continue For
                Dim s As String = v.ToString
                If Not itemList.Contains(s) Then
                    If itemList.Count = 82 Then Exit For
                    itemList.Add(s)
                End If
            Next
            If itemList.Count < 82 Then
                itemList.Sort()
                Using searchBox As New ButtonSelectForm(Of String)(New SmartList(Of String))

                    For Each s As String In itemList
                        searchBox.Items.Add(s)
                    Next


                    If searchBox.ShowDialog = DialogResult.OK Then
                        Try
                            ' The chosen value is prefixed with ChrW(13) before it is passed as
                            ' the filter text.
                            Dim newFilter() As PELLANOR.FilterExpression = {New FilterExpression(FilterOperation.NotEquals, pd, ChrW(13) & searchBox.SelectedItem)}
                            mItemList.SetFilter(newFilter)
                            'legg inn ny knapp og fjern resten av teksten
                            Dim newButton As New Button
                            newButton.AutoSize = True
                            newButton.Margin = New Padding(0)
                            newButton.Height = 40
                            newButton.Image = My.Resources.Resources.Remove_icon_16
                            newButton.TextImageRelation = TextImageRelation.ImageBeforeText
                            newButton.Text = newFilter(0).ToString
                            newButton.Tag = newFilter
                            AddHandler newButton.Click, AddressOf CurrentFilterButton_Click
                            FlowLayoutPanel2.Controls.Add(newButton)
                            TextBox1.Text = String.Empty
                            CheckFilters()
                        Catch ex As System.FormatException
                            Dim atrib As PELLANOR.PCKAttribute = DirectCast(pd.Attributes(GetType(PELLANOR.PCKAttribute)), PELLANOR.PCKAttribute)
                            If atrib IsNot Nothing Then
                                MessageBox.ShowBox(searchBox.SelectedItem & " er ingen gyldig verdi for " & atrib.Name, "Ugyldig verdi", False)
                            Else
                                MessageBox.ShowBox(searchBox.SelectedItem & " er ingen gyldig verdi for " & pd.Name, "Ugyldig verdi", False)
                            End If
                        End Try
                    End If
                End Using
            Else
                MessageBox.ShowBox("Kan ikke lage knapper av så mange unike verdier. Skriv inn det du ønsker å finne og så klikk knappen", "For mange unike verdier", False)
            End If
        End If
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' Keeps FlowLayoutPanel2 consistent. The shared clear-all button is added at the front only
    ''' when at least two filter buttons exist, and removed once the panel is down to itself plus
    ''' one filter button. When the list is no longer filtered, every filter button is disposed and
    ''' the panel cleared, while the shared button is kept for reuse.
    ''' </summary>
    Private Sub CheckFilters()
        If mItemList.IsFiltered Then
            If Not FlowLayoutPanel2.Controls.Contains(mRemoveFilterButton) Then
                If FlowLayoutPanel2.Controls.Count > 1 Then
                    'tegner èn knapp, men prøv tross alt
                    FlowLayoutPanel2.Controls.Add(mRemoveFilterButton)
                    FlowLayoutPanel2.Controls.SetChildIndex(mRemoveFilterButton, 0)
                Else
                    'trenger ingen knapp
                End If
            Else
                'sjekk om vi har flere enn denne knappen
                If FlowLayoutPanel2.Controls.Count < 3 Then
                    FlowLayoutPanel2.Controls.Remove(mRemoveFilterButton)
                Else
                    'bare ha med knappen
                End If
            End If
        Else
            ' A copy of the list is taken with ToList because disposing a button removes it from
            ' the collection being looped over.
            For Each filterButton In FlowLayoutPanel2.Controls.OfType(Of Button).ToList
                If filterButton IsNot mRemoveFilterButton Then filterButton.Dispose()
            Next
            FlowLayoutPanel2.Controls.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Removes only the expressions stored in the clicked button's Tag, then drops and disposes the
    ''' button and updates the clear-all button.
    ''' </summary>
    Private Sub CurrentFilterButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        If sender.Tag IsNot Nothing Then
            mItemList.RemoveFilter(sender.Tag)
            FlowLayoutPanel2.Controls.Remove(sender)
            DirectCast(sender, Button).Dispose()
            CheckFilters()
        End If
    End Sub

    ''' <summary>
    ''' Search always runs on the sorted column, so a new sort updates Label3 and re-runs the search
    ''' on that column.
    ''' </summary>
    Private Sub DataGridView1_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Sorted
        If DataGridView1.SortedColumn IsNot Nothing Then
            Label3.Text = "(" & DataGridView1.SortedColumn.HeaderText & ")"
            TextBox1_TextChanged(Nothing, Nothing)
        Else
            Label3.Text = String.Empty
        End If
        TextBox1.Select()
    End Sub


    ''' <summary>
    ''' Scrolls the view by the system's wheel line count (1 when no wheel is reported) and clamps
    ''' at the first and last row. Example: 3 lines with the first displayed row at 2 scrolls to 0.
    ''' </summary>
    Private Sub TouchSearch_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        If DataGridView1.RowCount > 0 Then
            Dim lines As Integer = 1
            If My.Computer.Mouse.WheelExists Then
                lines = My.Computer.Mouse.WheelScrollLines
            End If

            If e.Delta > 0 Then
                'scroll up
                If DataGridView1.FirstDisplayedScrollingRowIndex > 0 Then
                    If DataGridView1.FirstDisplayedScrollingRowIndex > lines Then
                        DataGridView1.FirstDisplayedScrollingRowIndex -= lines
                    Else
                        DataGridView1.FirstDisplayedScrollingRowIndex = 0
                    End If
                End If

            Else
                'scroll down
                If DataGridView1.FirstDisplayedScrollingRowIndex < DataGridView1.RowCount Then
                    If DataGridView1.FirstDisplayedScrollingRowIndex + lines < DataGridView1.RowCount Then
                        DataGridView1.FirstDisplayedScrollingRowIndex += lines
                    Else
                        DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1

                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves to the next status value and wraps to the first, then refills with the status clause
    ''' and the current filter, if any. Example: with two enum values and index 1, the index becomes
    ''' 2 and is reset to 0.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        'bytt status

        mCurrentStatus += 1
        If mCurrentStatus >= mStatuses.Length Then mCurrentStatus = 0
        If mCurrentFilter <> String.Empty Then
            mItemList.Fill("(status=" & mStatuses(mCurrentStatus) & ") and (" & mCurrentFilter & ")")
        Else
            mItemList.Fill("status=" & mStatuses(mCurrentStatus))
        End If
        Button8.Text = "Status" & vbNewLine & vbNewLine & "(" & mStatusConverter.ConvertToString(mStatuses(mCurrentStatus)) & ")"
        TextBox1_TextChanged(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Moves the bottom button row to sit just above the on-screen number pad, or near its bottom
    ''' edge when it is hidden. The grid then ends 8 pixels above the buttons. While the pad is
    ''' visible, the row-shrink button is hidden.
    ''' </summary>
    Private Sub NewExNumPad1_VisibleChanged(sender As Object, e As EventArgs) Handles NewExNumPad1.VisibleChanged
        If NewExNumPad1.Visible Then
            Dim buttonTop As Integer = (NewExNumPad1.Top - 72)
            Button1.Top = buttonTop
            Button2.Top = buttonTop
            Button3.Top = buttonTop
            Button4.Top = buttonTop
            Button6.Top = buttonTop
            Button8.Top = buttonTop
            OK_Button.Top = buttonTop
            HelperButton1.Top = buttonTop + 12
            Cancel_Button.Top = buttonTop
            DataGridView1.Height = (buttonTop - DataGridView1.Top - 8)
            Button9.Visible = False

        Else
            Dim buttonTop As Integer = (NewExNumPad1.Bottom - 64)
            Button1.Top = buttonTop
            Button2.Top = buttonTop
            Button3.Top = buttonTop
            Button4.Top = buttonTop
            Button6.Top = buttonTop
            Button8.Top = buttonTop
            OK_Button.Top = buttonTop
            HelperButton1.Top = buttonTop + 12
            Cancel_Button.Top = buttonTop
            DataGridView1.Height = (buttonTop - DataGridView1.Top - 8)
            'Litt usikker på denne
            Button9.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Switches to compact 22-high rows and saves the setting. The binding reset makes existing
    ''' rows be rebuilt, since the row template only applies to rows created after it changes.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        My.Settings.TouchRowHeight = 22
        DataGridView1.RowTemplate.Height = 22
        mItemList.ResetBindings()
        Button9.Visible = False
    End Sub

    ''' <summary>
    ''' Showing the number pad first runs its VisibleChanged handler, which hides Button9. The row
    ''' height is then set back to the 40-high touch size, saved, and applied through a binding
    ''' reset.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        NewExNumPad1.Visible = True
        My.Settings.TouchRowHeight = 40
        DataGridView1.RowTemplate.Height = 40
        mItemList.ResetBindings()
    End Sub
End Class
