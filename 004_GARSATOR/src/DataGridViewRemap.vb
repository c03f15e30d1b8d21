Imports System.ComponentModel

Public Class DataGridViewRemap
    Inherits DataGridView

    Private mCurrencyManager As CurrencyManager
    Private Shared mDataErrorEvent As New Object
    Private mEvents As New EventHandlerList
    Private mDatagridviewFilter As DataGridViewFilter

    Private mAdvancedSort As IBindingListView = Nothing
    Private miFilteredDataSource As PELLANOR.iFiltered
    Public Sub New()
        AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(245, 245, 245)
        mRightAlign.Alignment = StringAlignment.Far
        mRightAlign.LineAlignment = StringAlignment.Center
        ' Copies leave out header text, so Ctrl+C followed by Ctrl+V pastes only data.
        Me.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.RowTemplate.DefaultHeaderCellType = GetType(NumberedHeaderCell)
        Me.TopLeftHeaderCell = New FilterHeaderCell
    End Sub

    Protected Overrides Sub OnDataSourceChanged(e As System.EventArgs)
        MyBase.OnDataSourceChanged(e)
        CheckCurrencyManager()
    End Sub

    ''' <summary>
    ''' The event is raised by the base DataGridView. mEvents records only whether anyone has
    ''' subscribed, so OnDataError can decide whether to show its own message.
    ''' </summary>
    Public Custom Event DataError As DataGridViewDataErrorEventHandler
        AddHandler(value As DataGridViewDataErrorEventHandler)
            AddHandler MyBase.DataError, value
            mEvents.AddHandler(mDataErrorEvent, value)
        End AddHandler
        RemoveHandler(value As DataGridViewDataErrorEventHandler)
            RemoveHandler MyBase.DataError, value
            mEvents.RemoveHandler(mDataErrorEvent, value)
        End RemoveHandler
        RaiseEvent(sender As Object, e As DataGridViewDataErrorEventArgs)
        End RaiseEvent
    End Event

    Protected Overrides Sub OnDataError(displayErrorDialogIfNoHandler As Boolean, e As DataGridViewDataErrorEventArgs)
        ' The message box is shown and the edit cancelled only when no DataError handler is
        ' attached. Subscribers get the event untouched.
        If mEvents(mDataErrorEvent) Is Nothing AndAlso e.Exception IsNot Nothing Then
            If TypeOf e.Exception Is FormatException Then
                MessageBox.Show("Du har angitt en ikke gyldig verdi", "Ikke gyldig verdi", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(e.Exception.Message, "Ikke gyldig verdi", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            CancelEdit()
            e.Cancel = True
        End If
        ' Passing False means the base class never shows its default error dialog, whether or not
        ' a handler exists.
        MyBase.OnDataError(False, e)
    End Sub

    Protected Overrides Sub OnDataMemberChanged(e As EventArgs)
        MyBase.OnDataMemberChanged(e)
        CheckCurrencyManager()
    End Sub

    Protected Overrides Sub OnBindingContextChanged(e As EventArgs)
        MyBase.OnBindingContextChanged(e)
        CheckCurrencyManager()
    End Sub

    Public Property AutoFilter As Boolean
        Get
            Return mDatagridviewFilter IsNot Nothing
        End Get
        Set(value As Boolean)
            If value <> AutoFilter Then
                If value Then
                    ' The filter bar is added to the parent, so without a parent nothing is
                    ' created and AutoFilter keeps returning False.
                    If Me.Parent IsNot Nothing AndAlso mDatagridviewFilter Is Nothing Then
                        mDatagridviewFilter = New DataGridViewFilter

                        Parent.Controls.Add(mDatagridviewFilter)
                        mDatagridviewFilter.DataGridView = Me

                        ' The grid shrinks and moves down by the filter bar's height, leaving room
                        ' for the bar above it. Turning the filter off reverses both changes.
                        Height = Height - mDatagridviewFilter.Height
                        Top = Top + mDatagridviewFilter.Height

                        mDatagridviewFilter.TextBox1.Select()
                    End If
                Else
                    If mDatagridviewFilter IsNot Nothing Then
                        Top = Top - mDatagridviewFilter.Height
                        Height = Height + mDatagridviewFilter.Height

                        mDatagridviewFilter.Parent.Controls.Remove(mDatagridviewFilter)
                        mDatagridviewFilter.DataGridView = Nothing
                        mDatagridviewFilter = Nothing
                    End If
                End If

                If DataSource IsNot Nothing AndAlso Parent IsNot Nothing Then
                    ' Settings are keyed per view as Tag & parent name & list item type name.
                    ' Example: Tag "A", parent "Panel1", item type Customer give
                    ' "APanel1Customer". The column width handler builds the same key, so both
                    ' share one dictionary.
                    Dim mViewName As String = Me.Tag & Parent.Name & ListBindingHelper.GetListItemType(DataSource, Me.DataMember).Name

                    If My.Settings.ColumnWidths.ContainsKey(mViewName) Then
                        With My.Settings.ColumnWidths(mViewName)
                            If value Then
                                ' The autofilter flag is stored as 1/0 in the same dictionary as
                                ' the column widths. Its "#" prefix keeps it apart from the
                                ' DataPropertyName keys.
                                .Item("#Autofilter") = 1
                            Else
                                .Item("#Autofilter") = 0
                            End If
                        End With
                    Else
                        Dim mTestNewDictionary As New Dictionary(Of String, Integer)

                        If value Then
                            mTestNewDictionary.Add("#Autofilter", 1)
                        Else
                            mTestNewDictionary.Add("#Autofilter", 0)
                        End If

                        My.Settings.ColumnWidths.Add(mViewName, mTestNewDictionary)
                    End If
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' The handler on the old currency manager is removed before the new one is subscribed.
    ''' Rebinding therefore never leaves duplicate or stale ListChanged subscriptions.
    ''' </summary>
    Private Sub CheckCurrencyManager()
        Dim currencyManager = If(BindingContext IsNot Nothing AndAlso DataSource IsNot Nothing, TryCast(BindingContext(DataSource, DataMember), CurrencyManager), Nothing)
        If mCurrencyManager IsNot Nothing Then
            RemoveHandler mCurrencyManager.ListChanged, AddressOf List_Changed
            ' On a new DataMember Mono takes the grid's own handlers off the new member's list, not
            ' off the list the grid was bound to, which then goes on passing its changes to the grid.
            If IsMono AndAlso currencyManager IsNot mCurrencyManager Then
                RemoveHandler mCurrencyManager.ListChanged, CType([Delegate].CreateDelegate(GetType(ListChangedEventHandler), Me, GetType(DataGridView).GetMethod("OnListChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)), ListChangedEventHandler)
                RemoveHandler mCurrencyManager.PositionChanged, CType([Delegate].CreateDelegate(GetType(EventHandler), Me, GetType(DataGridView).GetMethod("OnListPositionChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)), EventHandler)
            End If
        End If
        mCurrencyManager = currencyManager
        ' Mono's currency manager for a DataMember reads the master's current item whenever the
        ' master's position changes, and fails when the master list is emptied; it follows the
        ' master only while the master has an item.
        If IsMono AndAlso mCurrencyManager IsNot Nothing AndAlso Not String.IsNullOrEmpty(DataMember) Then
            Dim master = BindingContext(DataSource, DataMember.Substring(0, Math.Max(0, DataMember.LastIndexOf("."c))))
            mFollowMaster = CType([Delegate].CreateDelegate(GetType(EventHandler), mCurrencyManager, "parent_PositionChanged", False, False), EventHandler)
            If mFollowMaster IsNot Nothing Then RemoveHandler master.PositionChanged, mFollowMaster : RemoveHandler master.PositionChanged, AddressOf Master_PositionChanged : AddHandler master.PositionChanged, AddressOf Master_PositionChanged
        End If
        If mCurrencyManager IsNot Nothing Then
            AddHandler mCurrencyManager.ListChanged, AddressOf List_Changed
            mAdvancedSort = TryCast(mCurrencyManager.List, IBindingListView)
        Else
            mAdvancedSort = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Mono's currency manager for a DataMember (the detail of a master list) reads the master's
    ''' current item when it is made, and fails while the master list is empty; until the master
    ''' has an item the grid has no binding context, and binds when the first one comes.
    ''' </summary>
    Public Overrides Property BindingContext As BindingContext
        Get
            Dim context = MyBase.BindingContext
            If IsMono AndAlso context IsNot Nothing AndAlso DataSource IsNot Nothing AndAlso Not String.IsNullOrEmpty(DataMember) Then
                Dim master = context(DataSource, DataMember.Substring(0, Math.Max(0, DataMember.LastIndexOf("."c))))
                If master.Count = 0 Then
                    RemoveHandler master.CurrentChanged, AddressOf Master_CurrentChanged
                    AddHandler master.CurrentChanged, AddressOf Master_CurrentChanged
                    Return Nothing
                End If
            End If
            Return context
        End Get
        Set(value As BindingContext)
            MyBase.BindingContext = value
        End Set
    End Property

    Private mFollowMaster As EventHandler

    Private Sub Master_PositionChanged(sender As Object, e As EventArgs)
        If CType(sender, BindingManagerBase).Count > 0 Then mFollowMaster(sender, e)
    End Sub

    Private Sub Master_CurrentChanged(sender As Object, e As EventArgs)
        If CType(sender, BindingManagerBase).Count = 0 Then Return
        RemoveHandler CType(sender, BindingManagerBase).CurrentChanged, AddressOf Master_CurrentChanged
        OnBindingContextChanged(EventArgs.Empty)
    End Sub

    Private Sub List_Changed(sender As Object, e As ListChangedEventArgs)
        If e.ListChangedType = ListChangedType.ItemChanged Then
            ' Row error text is refreshed when the whole item changed (no property given) or when
            ' its Error property changed. Any failure while refreshing is ignored.
            If e.PropertyDescriptor Is Nothing OrElse e.PropertyDescriptor.Name = "Error" Then
                Try
                    UpdateRowErrorText(e.NewIndex)
                Catch ex As Exception
                End Try
            End If
        ElseIf IsMono AndAlso e.ListChangedType >= ListChangedType.PropertyDescriptorAdded AndAlso e.ListChangedType <= ListChangedType.PropertyDescriptorChanged Then
            ' Mono's grid keeps the columns it found when bound (none in a table bound before it is
            ' loaded) and shows empty cells; binding again finds the list's new columns.
            Dim source = DataSource
            DataSource = Nothing
            DataSource = source
        End If
    End Sub

    Private mMonoNewRowCommitted As Boolean
    Private mCellTarget As Integer?
    Private mNewRowColumn As Integer?

    ''' <summary>
    ''' Mono takes the new row away while the current cell is still in it; the grid then leaves the
    ''' row, cancels the new item and adds a second one. The cell is moved off the new row first
    ''' (out of the grid in an empty list, where Mono then puts it in the item's first column; the
    ''' column the user chose is kept).
    ''' Mono also moves into the new row by itself: after leaving an untouched new row (whose item it
    ''' cancels) and when the row above it is deleted. Only a move the user aims at the new row (the
    ''' outermost one, with a row for each item) adds an item.
    ''' </summary>
    Protected Overrides Sub OnUserAddedRow(e As DataGridViewRowEventArgs)
        If IsMono AndAlso DataSource IsNot Nothing AndAlso (mCellTarget <> e.Row.Index OrElse RowCount - 1 <> mCurrencyManager.Count) Then Return
        If IsMono AndAlso DataSource IsNot Nothing AndAlso CurrentCell IsNot Nothing Then mNewRowColumn = CurrentCell.ColumnIndex : CurrentCell = If(e.Row.Index > 0, Rows(e.Row.Index - 1).Cells(CurrentCell.ColumnIndex), Nothing)
        MyBase.OnUserAddedRow(e)
        mNewRowColumn = Nothing
    End Sub

    ''' <summary>
    ''' After an edit in the new item's row Mono moves into the next new row; the cell stays in the
    ''' item's row, so the next new row gets its own item when the user goes there.
    ''' </summary>
    Protected Overrides Function SetCurrentCellAddressCore(columnIndex As Integer, rowIndex As Integer, setAnchorCellAddress As Boolean, validateCurrentCell As Boolean, throughMouseClick As Boolean) As Boolean
        If mMonoNewRowCommitted Then mMonoNewRowCommitted = False : Return False
        Dim outer = mCellTarget
        If Not outer.HasValue Then mCellTarget = rowIndex
        If columnIndex >= 0 AndAlso mNewRowColumn.HasValue Then columnIndex = mNewRowColumn.Value : mNewRowColumn = Nothing
        Try
            ' A move within the new row before anything is typed makes Mono cancel the row's item and
            ' then enter a cell of the row it took away; the cell leaves the row first and comes back.
            If IsMono AndAlso Not outer.HasValue AndAlso mCurrencyManager IsNot Nothing AndAlso rowIndex = NewRowIndex AndAlso rowIndex = CurrentCellAddress.Y AndAlso columnIndex <> CurrentCellAddress.X AndAlso RowCount = mCurrencyManager.Count AndAlso Not IsCurrentRowDirty Then MyBase.SetCurrentCellAddressCore(-1, -1, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
            Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
        Finally
            mCellTarget = outer
        End Try
    End Function

    ''' <summary>
    ''' Leaving the grid from an untouched new row (its item not yet typed into) drops the item, as
    ''' leaving the row does; Mono keeps it, and a save would store it empty.
    ''' </summary>
    Protected Overrides Sub OnLeave(e As EventArgs)
        MyBase.OnLeave(e)
        If IsMono AndAlso DataSource IsNot Nothing AndAlso CurrentCell IsNot Nothing AndAlso CurrentCell.RowIndex = NewRowIndex AndAlso RowCount = mCurrencyManager.Count Then mCurrencyManager.CancelCurrentEdit()
    End Sub

    Private mUserRemove As Boolean

    ''' <summary>
    ''' Deleting the row above the new row takes Mono into the new row without an item for it; the
    ''' cell goes in again, as the user does, and gets one. An item the program takes out of the
    ''' list leaves the cell on the row above, as the currency manager's position does in .NET.
    ''' </summary>
    Protected Overrides Sub OnRowsRemoved(e As DataGridViewRowsRemovedEventArgs)
        MyBase.OnRowsRemoved(e)
        If IsMono AndAlso DataSource IsNot Nothing AndAlso Not mCellTarget.HasValue AndAlso CurrentCell IsNot Nothing AndAlso CurrentCell.RowIndex = NewRowIndex AndAlso RowCount - 1 = mCurrencyManager.Count Then
            Dim column = CurrentCell.ColumnIndex
            CurrentCell = Nothing
            If mUserRemove Then
                CurrentCell = Rows(NewRowIndex).Cells(column)
            ElseIf NewRowIndex > 0 Then
                CurrentCell = Rows(NewRowIndex - 1).Cells(column)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mono's Rows.Remove takes a bound row only out of the grid; as in .NET the item is removed
    ''' from the list, and the list takes the row away.
    ''' </summary>
    Protected Overrides Function CreateRowsInstance() As DataGridViewRowCollection
        Return If(IsMono, New MonoRows(Me), MyBase.CreateRowsInstance())
    End Function

    Private Class MonoRows
        Inherits DataGridViewRowCollection
        Sub New(grid As DataGridView)
            MyBase.New(grid)
        End Sub
        Public Overrides Sub Remove(row As DataGridViewRow)
            Dim grid = CType(DataGridView, DataGridViewRemap)
            Dim cm = grid.mCurrencyManager
            grid.mUserRemove = True
            Try
                If cm IsNot Nothing AndAlso Not row.IsNewRow AndAlso row.Index < cm.Count Then cm.RemoveAt(row.Index) Else MyBase.Remove(row)
            Finally
                grid.mUserRemove = False
            End Try
        End Sub
    End Class

    Protected Overrides Sub OnCellEndEdit(e As DataGridViewCellEventArgs)
        MyBase.OnCellEndEdit(e)
        mMonoNewRowCommitted = IsMono AndAlso DataSource IsNot Nothing AndAlso e.RowIndex = NewRowIndex
    End Sub

    Protected Overrides Sub OnDataBindingComplete(e As DataGridViewBindingCompleteEventArgs)
        MyBase.OnDataBindingComplete(e)

        ' The filtered source and the filter tooltip are re-read only after a full reset of the
        ' list.
        If e.ListChangedType = ListChangedType.Reset Then
            If mCurrencyManager IsNot Nothing Then
                miFilteredDataSource = TryCast(mCurrencyManager.List, PELLANOR.iFiltered)
            End If
            CheckIsFiltered()
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The currency manager's ListChanged handler holds a reference to this grid, so it is
            ' detached before the grid is disposed.
            If mCurrencyManager IsNot Nothing Then
                RemoveHandler mCurrencyManager.ListChanged, AddressOf List_Changed
                mCurrencyManager = Nothing
            End If
            If miFilteredDataSource IsNot Nothing Then
                miFilteredDataSource = Nothing
            End If
            ' The filter bar lives in the parent's controls, not the grid's, so it must be removed
            ' from there.
            If mDatagridviewFilter IsNot Nothing Then
                If mDatagridviewFilter.Parent IsNot Nothing Then
                    mDatagridviewFilter.Parent.Controls.Remove(mDatagridviewFilter)
                End If
                mDatagridviewFilter.DataGridView = Nothing
                mDatagridviewFilter = Nothing
            End If
            If mAdvancedSort IsNot Nothing Then
                mAdvancedSort = Nothing
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' The filters are joined into the top-left header tooltip using each later filter's own
    ''' operation. Example: A, B (And), C (Or) gives "A og B eller C". The first filter's operation
    ''' is not used.
    ''' </summary>
    Private Sub CheckIsFiltered()
        If miFilteredDataSource IsNot Nothing AndAlso miFilteredDataSource.IsFiltered Then
            Dim mToolTipText As String = String.Empty
            If miFilteredDataSource.CurrentFilters.Count > 0 Then
                mToolTipText = miFilteredDataSource.CurrentFilters(0).ToString
                For i As Integer = 1 To miFilteredDataSource.CurrentFilters.Count - 1
                    If miFilteredDataSource.CurrentFilters(i).Operation = PELLANOR.FilterOperation.AndOperation Then
                        mToolTipText &= " og " & miFilteredDataSource.CurrentFilters(i).ToString
                    Else
                        mToolTipText &= " eller " & miFilteredDataSource.CurrentFilters(i).ToString
                    End If
                Next
            End If
            TopLeftHeaderCell.ToolTipText = mToolTipText
        Else
            TopLeftHeaderCell.ToolTipText = Nothing
        End If
    End Sub

    Private mColumnStops As List(Of DataGridViewRemapColumnStop)

    ''' <summary>
    ''' Content serialization has the designer write the stops into this list, which is created on
    ''' first use so it is never Nothing.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content),
    MergableProperty(False)>
    Public ReadOnly Property ColumnStops As List(Of DataGridViewRemapColumnStop)
        Get
            If mColumnStops Is Nothing Then
                mColumnStops = New List(Of DataGridViewRemapColumnStop)
            End If
            Return mColumnStops
        End Get
    End Property

    Public Property ControlToFocusOnEnter As Control

    Protected Overrides Function ProcessDataGridViewKey(e As System.Windows.Forms.KeyEventArgs) As Boolean
        ' Masking with KeyCode strips the modifiers, so Shift+Enter also takes this path.
        Select Case e.KeyData And Keys.KeyCode
            Case Keys.Enter
                If ControlToFocusOnEnter Is Nothing Then
                    If ProcessCustomEnterKey(e.KeyData) Then
                        Return True
                    Else
                        Return ProcessTabKey(e.KeyData)
                    End If
                Else
                    ' With ControlToFocusOnEnter set, Enter commits the edit and moves focus only
                    ' if the commit succeeds. The key is consumed either way.
                    If EndEdit() Then
                        ControlToFocusOnEnter.Focus()
                    End If
                    Return True
                End If
            Case Else
                Return MyBase.ProcessDataGridViewKey(e)
        End Select
    End Function
    ''' <summary>
    ''' Enter pressed while a cell editor has focus arrives here rather than in
    ''' ProcessDataGridViewKey, so both paths apply the same rules.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Enter
                If ControlToFocusOnEnter Is Nothing Then
                    If ProcessCustomEnterKey(keyData) OrElse MonoTabFromNewRow(keyData) Then
                        Return True
                    Else
                        ' This falls back to Tab and keeps the modifiers, so Shift+Enter acts as
                        ' Shift+Tab.
                        Return MyBase.ProcessDialogKey((keyData And Keys.Modifiers) Or Keys.Tab)
                    End If
                Else
                    If EndEdit() Then
                        ControlToFocusOnEnter.Focus()
                    End If
                    Return True
                End If
            Case Keys.Tab
                Return (Not StandardTab AndAlso MonoTabFromNewRow(keyData)) OrElse MyBase.ProcessDialogKey(keyData)
            Case Else
                Return MyBase.ProcessDialogKey(keyData)
        End Select
    End Function

    ''' <summary>
    ''' Mono adds the row after the new row only when the new row's item is committed, so Tab (and
    ''' Enter taken as Tab) in the last cell of the new row being typed in finds no cell to go to and
    ''' leaves the grid, which then takes no more typing. The edit ends and the cell stays in the
    ''' grid.
    ''' </summary>
    Private Function MonoTabFromNewRow(ByVal keyData As Keys) As Boolean
        If Not IsMono OrElse (keyData And Keys.Shift) = Keys.Shift OrElse CurrentCell Is Nothing OrElse CurrentCellAddress.Y <> NewRowIndex OrElse Not IsCurrentCellInEditMode Then Return False
        If Columns.NextColumn(Columns(CurrentCellAddress.X), DataGridViewElementStates.Visible, DataGridViewElementStates.None) IsNot Nothing Then Return False
        EndEdit()
        Return True
    End Function

    ''' <summary>
    ''' Scans at most two passes for the next column stop. The first covers the visible columns
    ''' right of the current cell in the current row. The second moves to the next visible row (or
    ''' stays on the last one) and covers its visible columns from the first up to and including the
    ''' current column. Example: columns A, B, C, D with B current and a stop only on A; the first
    ''' pass checks C and D, then the second lands on A in the next row. Returns False when no stop
    ''' matches, or when there is no current cell, so the caller falls back to Tab.
    ''' </summary>
    Private Function ProcessCustomEnterKey(Keydata As Keys) As Boolean
        If mColumnStops IsNot Nothing AndAlso mColumnStops.Count > 0 AndAlso CurrentCell IsNot Nothing Then
            Dim mRowIndex As Integer = CurrentCellAddress.Y
            Dim mFirstColumnStep As DataGridViewColumn = Nothing
            Dim mNextColumnStep As DataGridViewColumn = Columns.NextColumn(Columns(CurrentCellAddress.X), DataGridViewElementStates.Visible, DataGridViewElementStates.None)
            Dim mWrapped As Boolean = False

            Do
                Do While mNextColumnStep IsNot Nothing AndAlso Not mNextColumnStep.Equals(mFirstColumnStep)
                    Dim mStop As DataGridViewRemapColumnStop = mColumnStops.Find(Function(value) value.PropertyName = mNextColumnStep.DataPropertyName)
                    If mStop IsNot Nothing Then
                        ' An OnlyOnEmpty stop is skipped once the cell holds a value. A value type
                        ' counts as empty when Nothing or equal to its type's default (0, False, an
                        ' empty date), a String when Nothing or "", and any other type only when Nothing.
                        If mStop.OnlyOnEmpty Then
                            If Rows(mRowIndex).Cells(mNextColumnStep.Index).ValueType.IsValueType Then
                                If Rows(mRowIndex).Cells(mNextColumnStep.Index).Value Is Nothing OrElse Rows(mRowIndex).Cells(mNextColumnStep.Index).Value.Equals(Activator.CreateInstance(Rows(mRowIndex).Cells(mNextColumnStep.Index).Value.GetType)) Then
                                    ' The current cell moves only if the pending edit commits.
                                    ' Enter is consumed either way, so a failed commit leaves the
                                    ' user on the cell with the bad value.
                                    If EndEdit() Then
                                        CurrentCell = Rows(mRowIndex).Cells(mNextColumnStep.Index)
                                    End If
                                    Return True
                                End If
                            ElseIf Rows(mRowIndex).Cells(mNextColumnStep.Index).ValueType Is GetType(String) Then
                                If String.IsNullOrEmpty(Rows(mRowIndex).Cells(mNextColumnStep.Index).Value) Then
                                    If EndEdit() Then
                                        CurrentCell = Rows(mRowIndex).Cells(mNextColumnStep.Index)
                                    End If
                                    Return True
                                End If
                            Else
                                If Rows(mRowIndex).Cells(mNextColumnStep.Index).Value Is Nothing Then
                                    If EndEdit() Then
                                        CurrentCell = Rows(mRowIndex).Cells(mNextColumnStep.Index)
                                    End If
                                    Return True
                                End If
                            End If
                        Else
                            If EndEdit() Then
                                CurrentCell = Rows(mRowIndex).Cells(mNextColumnStep.Index)
                            End If
                            Return True
                        End If
                    End If

                    mNextColumnStep = Columns.NextColumn(mNextColumnStep, DataGridViewElementStates.Visible, DataGridViewElementStates.None)
                Loop

                ' The second pass either ends on the column after the current one or, when the
                ' current column is the last visible, runs the whole row. mWrapped then ends the
                ' outer loop, so it never cycles.
                If mFirstColumnStep IsNot Nothing OrElse mWrapped Then Exit Do

                If (mRowIndex < Rows.GetLastRow(DataGridViewElementStates.Visible)) Then mRowIndex += 1
                mNextColumnStep = Columns.FirstColumn(DataGridViewElementStates.Visible, DataGridViewElementStates.None)
                mFirstColumnStep = Columns.NextColumn(Columns(CurrentCellAddress.X), DataGridViewElementStates.Visible, DataGridViewElementStates.None)
                mWrapped = True
            Loop
        End If

        Return False
    End Function

    Private mSortedColumns As New Dictionary(Of Integer, ComponentModel.ListSortDirection)

    Private Sub DataGridViewRemap_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs)
        If e.RowIndex = -1 AndAlso e.ColumnIndex >= 0 Then
            If mSortedColumns.ContainsKey(e.ColumnIndex) Then
                ' The default header is painted first and the triangle on top of it. Handled =
                ' True stops the grid from painting over the triangle again.
                e.Paint(e.ClipBounds, e.PaintParts)

                Select Case mSortedColumns(e.ColumnIndex)
                    Case ListSortDirection.Ascending
                        ' This draws a triangle 6 px wide and 7 px tall at the right edge,
                        ' pointing up for ascending. Example: for a header 20 px high at Top 0,
                        ' the tip is at y = 7 and the base at y = 14.
                        e.Graphics.FillPolygon(Brushes.Gray, New Point() {New Point(e.CellBounds.Right - 5, CInt(e.CellBounds.Top + e.CellBounds.Height / 2 - 3)), New Point(e.CellBounds.Right - 2, CInt(e.CellBounds.Top + e.CellBounds.Height / 2 + 4)), New Point(e.CellBounds.Right - 8, CInt(e.CellBounds.Top + e.CellBounds.Height / 2 + 4))})
                    Case ListSortDirection.Descending
                        e.Graphics.FillPolygon(Brushes.Gray, New Point() {New Point(e.CellBounds.Right - 5, CInt(e.CellBounds.Top + e.CellBounds.Height / 2 + 4)), New Point(e.CellBounds.Right - 2, CInt(e.CellBounds.Top + e.CellBounds.Height / 2 - 3)), New Point(e.CellBounds.Right - 8, CInt(e.CellBounds.Top + e.CellBounds.Height / 2 - 3))})
                End Select

                e.Handled = True
            End If
        End If
    End Sub

    Protected Overrides Sub OnColumnHeaderMouseClick(e As DataGridViewCellMouseEventArgs)
        MyBase.OnColumnHeaderMouseClick(e)

        ' Programmatic-sort combo box columns sort by the displayed text, not the stored key. A
        ' column not bound to a nested path, or without a DisplayMember, has no such property in
        ' the list and sorts by its own DataPropertyName, the same match OnSorted uses. Ascending
        ' flips to descending, and any other state sorts ascending. The property lookup ignores
        ' case.
        If Columns(e.ColumnIndex).SortMode = DataGridViewColumnSortMode.Programmatic Then
            Dim dCol As DataGridViewComboBoxColumn = TryCast(Columns(e.ColumnIndex), DataGridViewComboBoxColumn)
            If dCol IsNot Nothing Then
                Dim dBindingList As IBindingList = TryCast(ListBindingHelper.GetList(DataSource, DataMember), IBindingList)
                If dBindingList IsNot Nothing Then
                    Dim mSortName As String = If(Not String.IsNullOrEmpty(dCol.DisplayMember) AndAlso dCol.DataPropertyName.Contains("."), dCol.DataPropertyName.Substring(0, dCol.DataPropertyName.LastIndexOf(".")) & "." & dCol.DisplayMember, dCol.DataPropertyName)
                    Select Case Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection
                        Case SortOrder.Ascending
                            dBindingList.ApplySort(ListBindingHelper.GetListItemProperties(dBindingList).Find(mSortName, True), ListSortDirection.Descending)
                            Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = SortOrder.Descending
                        Case SortOrder.Descending, SortOrder.None
                            dBindingList.ApplySort(ListBindingHelper.GetListItemProperties(dBindingList).Find(mSortName, True), ListSortDirection.Ascending)
                            Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = SortOrder.Ascending
                    End Select
                    ' Raised here so the secondary sort glyphs are rebuilt after a sort applied
                    ' directly to the list.
                    OnSorted(EventArgs.Empty)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Only the secondary sort keys (index 1 and up) get painted glyphs. The first key is left to
    ''' the grid's own header sort glyph.
    ''' </summary>
    Protected Overrides Sub OnSorted(e As EventArgs)
        ' Every sort drops the earlier glyphs, so a sort on one column leaves none behind.
        mSortedColumns.Clear()
        If mAdvancedSort IsNot Nothing AndAlso mAdvancedSort.IsSorted AndAlso mAdvancedSort.SortDescriptions.Count > 1 Then
            ' The handler is removed before it is added so that repeated sorts never attach it
            ' twice.
            RemoveHandler Me.CellPainting, AddressOf DataGridViewRemap_CellPainting
            AddHandler Me.CellPainting, AddressOf DataGridViewRemap_CellPainting

            For Each mColumn As DataGridViewColumn In Columns
                Dim dCol As DataGridViewComboBoxColumn = TryCast(mColumn, DataGridViewComboBoxColumn)

                For j As Integer = 1 To mAdvancedSort.SortDescriptions.Count - 1
                    If dCol IsNot Nothing AndAlso Not String.IsNullOrEmpty(dCol.DisplayMember) AndAlso mColumn.DataPropertyName.Contains(".") Then
                        ' A combo box column bound to a nested path is matched through its
                        ' DisplayMember. For example, DataPropertyName "Customer.Id" with
                        ' DisplayMember "Name" matches a sort on "Customer.Name".
                        If mAdvancedSort.SortDescriptions(j).PropertyDescriptor.Name = mColumn.DataPropertyName.Substring(0, mColumn.DataPropertyName.LastIndexOf(".")) & "." & dCol.DisplayMember Then
                            mSortedColumns.Add(mColumn.Index, mAdvancedSort.SortDescriptions(j).SortDirection)
                            Exit For
                        End If
                    ElseIf mColumn.DataPropertyName = mAdvancedSort.SortDescriptions(j).PropertyDescriptor.Name Then
                        mSortedColumns.Add(mColumn.Index, mAdvancedSort.SortDescriptions(j).SortDirection)
                        Exit For
                    End If
                Next
            Next
        End If

        MyBase.OnSorted(e)
    End Sub

    Private mRightAlign As New StringFormat

    Private Sub DataGridViewRemap_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles Me.ColumnWidthChanged
        ' Only bound columns with a DataPropertyName have their width remembered, keyed by that
        ' name under the view key.
        If DataSource IsNot Nothing AndAlso Parent IsNot Nothing AndAlso Not String.IsNullOrEmpty(e.Column.DataPropertyName) Then
            Dim mViewName As String = Me.Tag & Parent.Name & ListBindingHelper.GetListItemType(DataSource, Me.DataMember).Name

            If My.Settings.ColumnWidths.ContainsKey(mViewName) Then
                My.Settings.ColumnWidths(mViewName)(e.Column.DataPropertyName) = e.Column.Width
            Else
                Dim mTestNewDictionary As New Dictionary(Of String, Integer)

                mTestNewDictionary.Add(e.Column.DataPropertyName, e.Column.Width)

                My.Settings.ColumnWidths.Add(mViewName, mTestNewDictionary)
            End If
        End If
    End Sub


    Private Sub DataGridViewRemap_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.C Then
            Dim mCb As DataObject = Me.GetClipboardContent()

            If mCb IsNot Nothing Then Clipboard.SetDataObject(mCb)

            e.SuppressKeyPress = True
            e.Handled = True
        End If

        If e.Control AndAlso e.KeyCode = Keys.V Then
            e.SuppressKeyPress = True
            e.Handled = True

            ' Pasting writes through the bound list's currency manager, so a grid filled row by
            ' row (no DataSource) takes no paste.
            If mCurrencyManager Is Nothing Then Return

            If CurrentCell Is Nothing Then
                MessageBox.Show("Du må stå i en celle for å lime inn", "Kan ikke lime inn", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' Lines are split on CR only, so with CR+LF line endings each later line starts with
            ' an LF. The Trim calls below strip it. Trailing blank lines are dropped:
            ' "1\t2\r\n3\t4\r\n" splits into three parts, the last blank, so mLimit = 2.
            Dim mClipboardText() As String = Clipboard.GetText.Split({ControlChars.Cr})
            Dim mLimit As Integer = mClipboardText.Length

            For i As Integer = mClipboardText.Length - 1 To 0 Step -1
                If mClipboardText(i).Trim = String.Empty Then
                    mLimit = i
                Else
                    Exit For
                End If
            Next

            Dim mCol As Integer = CurrentCell.ColumnIndex
            Dim mRow As Integer = CurrentRow.Index

            Dim mErrorCount As Integer = 0

            ' Pasting starts at the current cell. It appends a row through the currency manager
            ' when it reaches the end of the list and commits the new row, then stops once no grid
            ' row is left to fill.
            For mStep As Integer = 0 To mLimit - 1
                If mStep + mRow = mCurrencyManager.Count Then
                    mCurrencyManager.AddNew()
                    ' Mono gives the added item no row of its own (the new row stays the last row); the grid is bound anew.
                    If IsMono AndAlso RowCount = mCurrencyManager.Count Then mCurrencyManager.EndCurrentEdit() : mCurrencyManager.Refresh()
                End If
                If Rows(mStep + mRow).IsNewRow Then
                    mCurrencyManager.EndCurrentEdit()
                End If
                If mStep + mRow >= RowCount Then
                    Exit For
                End If

                Dim mColumnIndex As Integer = mCol
                ' Each tab-separated value goes to the next visible column. A read-only cell still
                ' uses up its value, and values beyond the last visible column are dropped.
                For Each mText As String In mClipboardText(mStep).Split({ControlChars.Tab})
                    Dim mValueCell As DataGridViewCell = Me.Item(mColumnIndex, mRow + mStep)

                    If Not mValueCell.ReadOnly Then
                        ' A cell is written only when its trimmed text differs. Conversion uses
                        ' the converter for the cell's ValueType, and each value that fails to
                        ' convert is counted so it can be reported in one message.
                        If mValueCell.Value Is Nothing OrElse mValueCell.Value.ToString <> mText.Trim Then
                            ' Mono leaves a bound column's value type at Object; .NET has the bound property's type.
                            Dim mValueType = mValueCell.ValueType
                            If IsMono AndAlso mValueType Is GetType(Object) Then mValueType = If(mCurrencyManager.GetItemProperties.Find(Columns(mColumnIndex).DataPropertyName, True)?.PropertyType, mValueType)
                            Try
                                mValueCell.Value = TypeDescriptor.GetConverter(mValueType).ConvertFromString(mText.Trim)
                            Catch ex As Exception
                                mErrorCount += 1
                            End Try
                        End If
                    End If

                    Dim mNextColumn As DataGridViewColumn = Columns.NextColumn(Columns(mColumnIndex), DataGridViewElementStates.Visible, DataGridViewElementStates.None)

                    If mNextColumn Is Nothing Then
                        Exit For
                    End If

                    mColumnIndex = mNextColumn.Index
                Next
            Next

            If mErrorCount > 0 Then
                MessageBox.Show("Det var " & mErrorCount & " ugyldige verdier i datane du limte inn!", "Ugyldig verdi", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    Public Shared Function MakeExcelFile(ByVal dgv As DataGridView) As String
        Using book As New C1.C1Excel.C1XLBook
            book.DefaultFont = New System.Drawing.Font("Calibri", 11)

            Dim style0 As New C1.C1Excel.XLStyle(book)
            style0.Font = New Drawing.Font(book.DefaultFont, Drawing.FontStyle.Bold)

            Dim style1 As New C1.C1Excel.XLStyle(book)
            style1.Format = C1.C1Excel.XLStyle.FormatDotNetToXL("g")

            Dim sheet As C1.C1Excel.XLSheet = book.Sheets(0)
            sheet.Name = "Tabell"

            Dim mRowStep As Integer = 0
            ' These arrays are indexed by grid column. A Nothing entry means that column has no
            ' extra style or converter.
            Dim mGetStyle(dgv.ColumnCount - 1) As C1.C1Excel.XLStyle
            Dim mDatagridviewItemTypeConverter(dgv.ColumnCount - 1) As ComponentModel.TypeConverter

            For icol As Integer = 0 To dgv.ColumnCount - 1
                ' Button columns are left blank, but the sheet keeps grid column indexes, so later
                ' columns stay aligned.
                If TypeOf dgv.Columns(icol) IsNot DataGridViewButtonColumn Then
                    sheet(mRowStep, icol).Value = dgv.Columns(icol).HeaderText
                    sheet(mRowStep, icol).Style = style0
                    If dgv.Columns(icol).ValueType Is GetType(Date) Then
                        mGetStyle(icol) = style1
                    ElseIf dgv.Columns(icol).ValueType?.IsEnum Then
                        ' Enum values are written as their converter's text rather than as raw
                        ' values.
                        mDatagridviewItemTypeConverter(icol) = TypeDescriptor.GetConverter(dgv.Columns(icol).ValueType)
                    End If
                End If
            Next icol
            mRowStep += 1

            For irow As Integer = 0 To dgv.RowCount - 1
                For icol As Integer = 0 To dgv.ColumnCount - 1
                    If TypeOf dgv.Columns(icol) IsNot DataGridViewButtonColumn Then
                        If mDatagridviewItemTypeConverter(icol) IsNot Nothing Then
                            sheet(mRowStep + irow, icol).Value = mDatagridviewItemTypeConverter(icol).ConvertToString(dgv.Rows(irow).Cells(icol).Value)
                        Else
                            sheet(mRowStep + irow, icol).Value = dgv.Rows(irow).Cells(icol).Value
                        End If
                        If mGetStyle(icol) IsNot Nothing Then
                            sheet(mRowStep + irow, icol).Style = mGetStyle(icol)
                        End If

                        If dgv.Rows(irow).Cells(icol).InheritedStyle.Font.Bold Then
                            If sheet(mRowStep + irow, icol).Style Is Nothing Then
                                sheet(mRowStep + irow, icol).Style = style0
                            Else
                                ' A style is cloned before it is changed because style0, style1
                                ' and copied styles are shared between cells. Changing one in
                                ' place would change every cell using it.
                                sheet(mRowStep + irow, icol).Style = sheet(mRowStep + irow, icol).Style.Clone()
                                If sheet(mRowStep + irow, icol).Style.Font Is Nothing Then
                                    sheet(mRowStep + irow, icol).Style.Font = style0.Font
                                Else
                                    sheet(mRowStep + irow, icol).Style.Font = New Drawing.Font(sheet(mRowStep + irow, icol).Style.Font, Drawing.FontStyle.Bold)
                                End If
                            End If
                        End If
                        Select Case dgv.Rows(irow).Cells(icol).InheritedStyle.Alignment
                            Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                                If sheet(mRowStep + irow, icol).Style Is Nothing Then
                                    sheet(mRowStep + irow, icol).Style = New C1.C1Excel.XLStyle(book)
                                    sheet(mRowStep + irow, icol).Style.AlignHorz = C1.C1Excel.XLAlignHorzEnum.Center
                                ElseIf sheet(mRowStep + irow, icol).Style.AlignHorz <> C1.C1Excel.XLAlignHorzEnum.Center Then
                                    sheet(mRowStep + irow, icol).Style = sheet(mRowStep + irow, icol).Style.Clone
                                    sheet(mRowStep + irow, icol).Style.AlignHorz = C1.C1Excel.XLAlignHorzEnum.Center
                                End If
                            Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                                If sheet(mRowStep + irow, icol).Style Is Nothing Then
                                    sheet(mRowStep + irow, icol).Style = New C1.C1Excel.XLStyle(book)
                                    sheet(mRowStep + irow, icol).Style.AlignHorz = C1.C1Excel.XLAlignHorzEnum.Right
                                ElseIf sheet(mRowStep + irow, icol).Style.AlignHorz <> C1.C1Excel.XLAlignHorzEnum.Right Then
                                    sheet(mRowStep + irow, icol).Style = sheet(mRowStep + irow, icol).Style.Clone
                                    sheet(mRowStep + irow, icol).Style.AlignHorz = C1.C1Excel.XLAlignHorzEnum.Right
                                End If

                        End Select
                        If Not String.IsNullOrWhiteSpace(dgv.Rows(irow).Cells(icol).InheritedStyle.Format) Then
                            If sheet(mRowStep + irow, icol).Style Is Nothing Then
                                sheet(mRowStep + irow, icol).Style = New C1.C1Excel.XLStyle(book)
                                sheet(mRowStep + irow, icol).Style.Format = C1.C1Excel.XLStyle.FormatDotNetToXL(dgv.Rows(irow).Cells(icol).InheritedStyle.Format)
                            ElseIf sheet(mRowStep + irow, icol).Style.Format <> C1.C1Excel.XLStyle.FormatDotNetToXL(dgv.Rows(irow).Cells(icol).InheritedStyle.Format) Then
                                sheet(mRowStep + irow, icol).Style = sheet(mRowStep + irow, icol).Style.Clone
                                sheet(mRowStep + irow, icol).Style.Format = C1.C1Excel.XLStyle.FormatDotNetToXL(dgv.Rows(irow).Cells(icol).InheritedStyle.Format)
                            End If
                        End If
                    End If
                Next icol
            Next irow


            For icol As Integer = 0 To sheet.Columns.Count - 1
                Dim width As Integer = 0

                For irow As Integer = 0 To sheet.Rows.Count - 1
                    If sheet(irow, icol).Value IsNot Nothing Then
                        Dim font As Drawing.Font = book.DefaultFont
                        If sheet(irow, icol).Style IsNot Nothing Then
                            If sheet(irow, icol).Style.Font IsNot Nothing Then
                                font = sheet(irow, icol).Style.Font
                            End If
                        End If
                        Dim text As String = sheet(irow, icol).Value.ToString
                        Dim style As C1.C1Excel.XLStyle = sheet(irow, icol).Style
                        If style IsNot Nothing Then
                            ' Column width is measured on the text as it will be displayed. The
                            ' Excel format is converted back to a .NET format for that, and "XX"
                            ' adds padding.
                            If style.Format.Length > 0 AndAlso TypeOf sheet(irow, icol).Value Is IFormattable Then
                                Dim format As String = C1.C1Excel.XLStyle.FormatXLToDotNet(style.Format)
                                text = DirectCast(sheet(irow, icol).Value, IFormattable).ToString(format, Globalization.CultureInfo.CurrentCulture)
                            End If
                        End If

                        Dim tsize As Drawing.Size = TextRenderer.MeasureText(text & "XX", font)
                        If tsize.Width > width Then
                            width = tsize.Width
                        End If
                    End If
                Next irow

                sheet.Columns(icol).Width = C1.C1Excel.C1XLBook.PixelsToTwips(width)
            Next icol

            ' GetTempFileName creates an empty .tmp file. Renaming it to .xls reserves a unique
            ' name before the book is saved over it. The caller receives the path and owns the
            ' file.
            Dim mFile As String = IO.Path.GetTempFileName()
            IO.File.Move(mFile, IO.Path.ChangeExtension(mFile, "xls"))
            mFile = IO.Path.ChangeExtension(mFile, "xls")
            book.Save(mFile)

            Return mFile
        End Using
    End Function

    ''' <summary>
    ''' A column the Enter key can jump to, matched by DataPropertyName. The parameterless
    ''' constructor and settable properties allow designer serialization.
    ''' </summary>
    <Serializable>
    Public Class DataGridViewRemapColumnStop
        Private mPropertyName As String
        Private mOnlyOnEmpty As Boolean
        Public Sub New()
        End Sub
        Public Sub New(propertyName As String)
            Me.New(propertyName, False)
        End Sub
        Public Sub New(propertyName As String, onlyOnEmpty As Boolean)
            mPropertyName = propertyName
            mOnlyOnEmpty = onlyOnEmpty
        End Sub
        Public Property PropertyName As String
            Get
                Return mPropertyName
            End Get
            Set(value As String)
                mPropertyName = value
            End Set
        End Property
        Public Property OnlyOnEmpty As Boolean
            Get
                Return mOnlyOnEmpty
            End Get
            Set(value As Boolean)
                mOnlyOnEmpty = value
            End Set
        End Property
        Public Overrides Function ToString() As String
            If mOnlyOnEmpty Then
                Return mPropertyName & " (Only on empty)"
            Else
                Return mPropertyName
            End If
        End Function
    End Class
End Class
