' A generic modal picker that shows a SmartList of T in a DataGridView and hands back the chosen
' row as SelectedItem, and all selected rows as SelectedItems, with DialogResult OK. Callers set
' the properties before showing the form. The Load handler reads them to adopt or build the list,
' generate columns, choose a sort, size the form to its content and apply an initial column
' filter. Typed characters go to the filter box, while arrow and page keys move the grid's current
' row and keep focus in that box. When T implements an active/passive interface, a status combo
' box appears and reloads of the list go through its handler. That handler joins a status clause
' with mCurrentFilter, which the toggle button switches between Filter and RemoveFilter, or no
' filter.
Imports PELLANOR

Public Class SmartSearch(Of T)
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appended to the title and shown on the toggle button while the Filter clause is the one
    ''' applied. Empty leaves the title as designed.
    ''' </summary>
    Private _FilterString As String
    Private _SelectionMode As SmartSearchRowSelectEnum
    Private _InitialFilterColumn As String
    Private _InitialFilterString As String
    Private mSortProperty As String
    Private mSortDirection As System.ComponentModel.ListSortDirection
    ''' <summary>
    ''' Instantiated through Activator.CreateInstance with no arguments. Nothing hides the new-item
    ''' button at load.
    ''' </summary>
    Private mNewItemForm As System.Type
    Private mSelectedItem As T
    ''' <summary>
    ''' Rebuilt each time a row selection is accepted, and set to Nothing when the dialog closes
    ''' through the no-current-row path.
    ''' </summary>
    Private mSelectedItems As SmartList(Of T)
    ''' <summary>
    ''' Caption that offers removal of Filter. A non-empty value is what makes the toggle button
    ''' visible at load.
    ''' </summary>
    Private mRemoveFilterString As String
    ''' <summary>
    ''' Clause applied in place of Filter when the toggle button removes it. Empty means the list is
    ''' reloaded with no clause.
    ''' </summary>
    Private mRemoveFilter As String
    ''' <summary>
    ''' A list supplied by the caller before load is shown as given: Filter is not applied to it and
    ''' no status combo is set up.
    ''' </summary>
    Private mItemList As SmartList(Of T)
    ''' <summary>
    ''' Caller's filter clause. A value containing "status" in any letter case suppresses the status
    ''' combo, because that combo adds its own status clause.
    ''' </summary>
    Private mFilter As String
    ''' <summary>
    ''' Clause currently in force: Filter, RemoveFilter or empty. Button2_Click compares it with
    ''' Filter to decide which way to toggle.
    ''' </summary>
    Private mCurrentFilter As String
    ''' <summary>
    ''' Column specification handed to DataGridViewMaker.GenerateColumns, because automatic column
    ''' generation is turned off.
    ''' </summary>
    Private mStandardColumns As String
    ''' <summary>
    ''' Title captured before any filter suffix is added, so the toggle can rebuild the title
    ''' without stacking suffixes.
    ''' </summary>
    Private mOriginalText As String

    ''' <summary>
    ''' Raised with the new-item form as sender once that form is shown, so callers can prepare it.
    ''' </summary>
    Public Event NewItemFormShown As EventHandler(Of System.EventArgs)
    Public ReadOnly Property Columns() As DataGridViewColumnCollection
        Get
            Return Me.DataGridView1.Columns
        End Get
    End Property

    Public Property StandardColumns() As String
        Get
            Return Me.mStandardColumns
        End Get
        Set(ByVal value As String)
            Me.mStandardColumns = value
        End Set
    End Property

    Public Property NewItemForm() As System.Type
        Get
            Return Me.mNewItemForm
        End Get
        Set(ByVal value As System.Type)
            Me.mNewItemForm = value
        End Set
    End Property

    Public ReadOnly Property SelectedItem() As T
        Get
            Return Me.mSelectedItem
        End Get
    End Property
    Public ReadOnly Property SelectedItems As SmartList(Of T)
        Get
            Return Me.mSelectedItems
        End Get
    End Property
    Public Property Filter() As String
        Get
            Return Me.mFilter
        End Get
        Set(ByVal value As String)
            Me.mFilter = value
        End Set
    End Property
    Public Property FilterString() As String
        Get
            Return Me._FilterString
        End Get
        Set(ByVal value As String)
            Me._FilterString = value
        End Set
    End Property

    Public Property RemoveFilterString() As String
        Get
            Return Me.mRemoveFilterString
        End Get
        Set(ByVal value As String)
            Me.mRemoveFilterString = value
        End Set
    End Property

    Public Property RemoveFilter() As String
        Get
            Return Me.mRemoveFilter
        End Get
        Set(ByVal value As String)
            Me.mRemoveFilter = value
        End Set
    End Property

    Public Property ItemList() As SmartList(Of T)
        Get
            Return Me.mItemList
        End Get
        Set(ByVal value As SmartList(Of T))
            Me.mItemList = value
        End Set
    End Property

    Public Property SortProperty() As String
        Get
            Return Me.mSortProperty
        End Get
        Set(ByVal value As String)
            Me.mSortProperty = value
        End Set
    End Property

    Public Property SortDirection() As System.ComponentModel.ListSortDirection
        Get
            Return Me.mSortDirection
        End Get
        Set(ByVal value As System.ComponentModel.ListSortDirection)
            Me.mSortDirection = value
        End Set
    End Property

    ''' <summary>
    ''' Read only at load to set the grid's MultiSelect. MultiRowWithConfirmation also makes OK ask
    ''' before accepting more than one row.
    ''' </summary>
    Public Property SelectionMode() As SmartSearchRowSelectEnum
        Get
            Return Me._SelectionMode
        End Get
        Set(ByVal value As SmartSearchRowSelectEnum)
            Me._SelectionMode = value
        End Set
    End Property
    ''' <summary>
    ''' When focus is anywhere but the filter control, the typed character is redirected into the
    ''' filter text box: the box is focused and the key is replayed with SendKeys.
    ''' </summary>
    Private Sub SmartSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If Not (Me.ActiveControl Is Me.DataGridViewFilter1) Then
            Me.DataGridViewFilter1.TextBox1.Select()
            Dim KeyText As String = e.KeyChar
            ' SendKeys treats these characters as syntax, so each is wrapped in braces to be sent
            ' literally; for example, "+" is sent as "{+}".
            If "+^%~(){}".IndexOf(e.KeyChar) >= 0 Then KeyText = "{" & e.KeyChar & "}"
            SendKeys.Send(KeyText)
        End If
    End Sub

    ''' <summary>
    ''' Paired with InitialFilterString: at the end of load, the column whose DataPropertyName
    ''' matches gets that filter, and only if both values are non-empty.
    ''' </summary>
    Public Property InitialFilterColumn() As String
        Get
            Return _InitialFilterColumn
        End Get
        Set(ByVal value As String)
            _InitialFilterColumn = value
        End Set
    End Property

    Public Property InitialFilterString() As String
        Get
            Return _InitialFilterString
        End Get
        Set(ByVal value As String)
            _InitialFilterString = value
        End Set
    End Property

    ''' <summary>
    ''' Order matters here: the list must exist before binding, columns before sorting and sizing,
    ''' and sizing before centering and applying the initial filter.
    ''' </summary>
    Private Sub SmartSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.DataGridViewCommands1.DisableAutofilter()
        Dim AutoSetSortColumn As Boolean = False
        Me.mOriginalText = Me.Text
        Dim g As Graphics
        g = Me.CreateGraphics
        ' The toggle button is sized to the wider of its two captions in its own font, so either
        ' caption fits after toggling. For example, widths of 90 and 60 give 90.
        If Me.mRemoveFilterString <> String.Empty Then
            Dim FilterStringSize As System.Drawing.SizeF = g.MeasureString(Me.FilterString, Me.Button2.Font)
            Dim FilterStringWidth As Single = FilterStringSize.Width
            Dim RemoveFilterStringSize As System.Drawing.SizeF = g.MeasureString(Me.mRemoveFilterString, Me.Button2.Font)
            Dim RemoveFilterStringWidth As Single = RemoveFilterStringSize.Width
            If FilterStringWidth > RemoveFilterStringWidth Then
                Me.Button2.Width = FilterStringWidth
            Else
                Me.Button2.Width = RemoveFilterStringWidth
            End If
            Me.Button2.Text = Me.mRemoveFilterString
            Me.Button2.Visible = True
            ' Width beyond 75 is added to the minimum form width. A 120-wide button raises
            ' MinimumSize.Width by 45.
            If Me.Button2.Width > 75 Then
                Me.MinimumSize = New System.Drawing.Size(Me.MinimumSize.Width + Me.Button2.Width - 75, Me.MinimumSize.Height)
            End If
        End If
        g.Dispose()
        If Me.FilterString <> String.Empty Then
            Me.Text = Me.Text & " (" & Me.FilterString & ")"
        End If
        ' A list is built here only when the caller supplied none, and it starts from Filter as
        ' the current clause.
        If Me.mItemList Is Nothing Then
            If Not Me.mFilter = String.Empty Then
                Me.mCurrentFilter = Me.mFilter
            End If
            If Me.mFilter = String.Empty OrElse Not Me.mFilter.ToLower.Contains("status") Then
                ' The non-generic interface uses ActivePassivEnum values. Otherwise a generic
                ' IActivePassive(Of E) interface on T supplies the enum E as its type argument for
                ' the combo's items.
                If GetType(IActivePassive).IsAssignableFrom(GetType(T)) Then
                    ' Created empty because the status combo's handler is what calls Fill with a
                    ' status clause.
                    Me.mItemList = New SmartList(Of T)()
                    If Me.Button2.Visible Then
                        ' Moves the status label and combo to sit to the right of the visible
                        ' toggle button, with gaps of 12 and 6.
                        Me.Label4.Left = Me.Button2.Right + 12
                        Me.ComboBox1.Left = Me.Label4.Right + 6
                    End If
                    Me.ComboBox1.DataSource = System.Enum.GetValues(GetType(ActivePassivEnum))
                    Me.Label4.Visible = True
                    Me.ComboBox1.Visible = True
                Else
                    For Each a As System.Type In GetType(T).GetInterfaces()
                        If a.IsGenericType AndAlso a.GetGenericTypeDefinition() Is GetType(IActivePassive(Of )) Then
                            Me.mItemList = New SmartList(Of T)()
                            If Me.Button2.Visible Then
                                Me.Label4.Left = Me.Button2.Right + 12
                                Me.ComboBox1.Left = Me.Label4.Right + 6
                            End If
                            Me.ComboBox1.DataSource = System.Enum.GetValues(a.GetGenericArguments()(0))
                            Me.Label4.Visible = True
                            Me.ComboBox1.Visible = True
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Without a status combo, the list loads through its constructor: with the current
            ' clause if there is one, otherwise through the Boolean overload.
            If Me.mItemList Is Nothing Then
                If Not Me.mCurrentFilter = String.Empty Then
                    Me.mItemList = New SmartList(Of T)(Me.mCurrentFilter)
                Else
                    Me.mItemList = New SmartList(Of T)(True)
                End If
            End If
        End If
        ' Columns come only from StandardColumns, so automatic generation is switched off before
        ' binding.
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.DataSource = Me.mItemList
        DataGridViewMaker.GenerateColumns(Me.mStandardColumns, Me.DataGridView1)
        Me.DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Select Case Me.SelectionMode
            Case SmartSearchRowSelectEnum.MultiRow
                Me.DataGridView1.MultiSelect = True
            Case SmartSearchRowSelectEnum.MultiRowWithConfirmation
                Me.DataGridView1.MultiSelect = True
            Case SmartSearchRowSelectEnum.SingleRow
                Me.DataGridView1.MultiSelect = False
            ' Any value not listed falls back to multi-row selection.
            Case Else
                Me.DataGridView1.MultiSelect = True
        End Select

        ' The sort is chosen in priority order: SortProperty with SortDirection; then the list's
        ' GetDefaultSort, ascending; then the first column, ascending. A SortProperty that matches
        ' no column's DataPropertyName falls through to the next choice.
        AutoSetSortColumn = False
        If Not Me.mSortProperty = String.Empty Then
            For Each column As DataGridViewColumn In DataGridView1.Columns
                If column.DataPropertyName = Me.mSortProperty Then
                    DataGridView1.Sort(column, Me.mSortDirection)
                    AutoSetSortColumn = True
                    Exit For
                End If
            Next
        End If
        If AutoSetSortColumn = False Then
            If Not Me.mItemList.GetDefaultSort = String.Empty Then
                For Each column As DataGridViewColumn In DataGridView1.Columns
                    If column.DataPropertyName = Me.mItemList.GetDefaultSort Then
                        DataGridView1.Sort(column, System.ComponentModel.ListSortDirection.Ascending)
                        AutoSetSortColumn = True
                        Exit For
                    End If
                Next

            End If
        End If
        If AutoSetSortColumn = False Then
            DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        End If

        ' Each column is widened to at least its header's preferred width; columns are never
        ' narrowed here.
        Dim GridColumn As DataGridViewColumn
        For Each GridColumn In Me.DataGridView1.Columns
            Dim TwVidde As Integer
            TwVidde = GridColumn.GetPreferredWidth(DataGridViewAutoSizeColumnMode.ColumnHeader, True)
            If TwVidde > GridColumn.Width Then
                GridColumn.Width = TwVidde
            End If
        Next

        ' New items can be created only when a form type was supplied.
        If Me.mNewItemForm Is Nothing Then
            Me.Button1.Visible = False
        End If

        If Not (Me.DataGridView1.SortedColumn Is Nothing) Then
            Me.Label3.Text = "(" & Me.DataGridView1.SortedColumn.HeaderText & ")"
        Else
            Me.Label3.Text = String.Empty
        End If

        ' BorderSize is the form area outside the grid, and ScreenSize is the room left for the
        ' grid on the working area.
        Dim BorderSize As Size = Me.Size - Me.DataGridView1.Size
        Dim ScreenSize As Size = Screen.FromControl(Me).WorkingArea.Size - BorderSize

        ' If all item rows plus the header and a 2-pixel border are taller than the available
        ' height, a vertical scrollbar will show, so 19 instead of 2 is added to the width. For
        ' example, 30 rows of 22 plus a 23 header plus 2 gives 685, which exceeds a height of 600.
        Dim width As Single
        Dim heigth As Single
        'Find width
        If Me.ItemList.Count * Me.DataGridView1.RowTemplate.Height + Me.DataGridView1.ColumnHeadersHeight + 2 > ScreenSize.Height Then
            ' Scrollbar added
            width = Me.DataGridView1.Columns.GetColumnsWidth(DataGridViewElementStates.Visible) + Me.DataGridView1.RowHeadersWidth + 19
        Else
            width = Me.DataGridView1.Columns.GetColumnsWidth(DataGridViewElementStates.Visible) + Me.DataGridView1.RowHeadersWidth + 2
        End If
        ' Width is clamped to the screen; a horizontal scrollbar then appears, so the height
        ' allows 19 extra instead of 2.
        If width > ScreenSize.Width Then
            width = ScreenSize.Width
            heigth = Me.DataGridView1.RowTemplate.Height * Me.DataGridView1.RowCount + Me.DataGridView1.ColumnHeadersHeight + 19
        Else
            heigth = Me.DataGridView1.RowTemplate.Height * Me.DataGridView1.RowCount + Me.DataGridView1.ColumnHeadersHeight + 2
        End If

        If heigth > ScreenSize.Height Then
            heigth = ScreenSize.Height
        End If

        ' The grid-sized width and height are turned back into a form size by adding the border
        ' measured earlier.
        Me.Size = New Size(CInt(width), CInt(heigth)) + BorderSize

        Me.CenterToParent()
        ' Focus starts in the filter control, so typing filters at once.
        Me.DataGridViewFilter1.Select()
        If Not String.IsNullOrEmpty(Me.InitialFilterColumn) AndAlso Not String.IsNullOrEmpty(Me.InitialFilterString) Then
            For Each GridColumn In Me.DataGridView1.Columns
                If GridColumn.DataPropertyName = Me.InitialFilterColumn Then
                    Me.DataGridViewFilter1.SetFilter(GridColumn, Me.InitialFilterString)
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' The new item is accepted only when the created form implements INewItemForm(Of T) and closed
    ''' with OK. This dialog then closes with OK and that item as SelectedItem, leaving
    ''' SelectedItems as it was. The Using block disposes the created form either way.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Using NewItemForm As System.Windows.Forms.Form = CType(Activator.CreateInstance(Me.mNewItemForm), System.Windows.Forms.Form)
            AddHandler NewItemForm.Shown, AddressOf Me.OnNewItemFormShown
            NewItemForm.ShowDialog()
            If TypeOf (NewItemForm) Is INewItemForm(Of T) AndAlso NewItemForm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.mSelectedItem = CType(NewItemForm, INewItemForm(Of T)).NewItem
                Me.Close()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Relays the new-item form's Shown event to this form's subscribers.
    ''' </summary>
    Private Sub OnNewItemFormShown(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent NewItemFormShown(sender, e)
    End Sub

    ''' <summary>
    ''' RowIndex -1 is the header row and is ignored. Grid row indexes are used directly as indexes
    ''' into mItemList, the grid's data source.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.RowIndex >= 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.mSelectedItem = Me.mItemList(Me.DataGridView1.CurrentRow.Index)
            If Not (Me.DataGridView1.SelectedRows Is Nothing) Then
                Me.mSelectedItems = New SmartList(Of T)
                For Each SRow As DataGridViewRow In Me.DataGridView1.SelectedRows
                    Me.mSelectedItems.Add(Me.mItemList(SRow.Index))
                Next
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Without a current row, OK acts as Cancel and clears both selection results.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim cancel As Boolean = False

        If Not Me.DataGridView1.CurrentRow Is Nothing Then
            If Not (Me.DataGridView1.SelectedRows Is Nothing) Then
                ' Confirmation is asked only when more than one row is selected in
                ' MultiRowWithConfirmation mode. The default button is the second one, so pressing
                ' Enter declines, and declining keeps the dialog open.
                If Me.DataGridView1.SelectedRows.Count > 1 Then
                    If Me.SelectionMode = SmartSearchRowSelectEnum.MultiRowWithConfirmation Then
                        If MessageBox.Show("Du har valgt flere linjer" & vbCrLf & vbCrLf & _
                                           "Vennligst bekreft at dette stemmer", _
                                           "Bekreftelse", _
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2 _
                                        ) = System.Windows.Forms.DialogResult.No Then
                            cancel = True
                        End If
                    End If
                End If
            End If
            If Not cancel Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.mSelectedItem = Me.mItemList(Me.DataGridView1.CurrentRow.Index)
                If Not (Me.DataGridView1.SelectedRows Is Nothing) Then
                    Me.mSelectedItems = New SmartList(Of T)
                    For Each SRow As DataGridViewRow In Me.DataGridView1.SelectedRows
                        Me.mSelectedItems.Add(Me.mItemList(SRow.Index))
                    Next
                End If
                Me.Close()
            End If
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.mSelectedItem = Nothing
            Me.mSelectedItems = Nothing
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Toggles between Filter and its alternative. With Filter active, a click applies
    ''' RemoveFilter, or no clause, and the title shows RemoveFilterString. The next click restores
    ''' Filter. When the status combo is visible, the reload goes through its handler so the status
    ''' clause is kept.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Me.mCurrentFilter = Me.mFilter Then
            'Det viste er det som ligger i filteret.
            If Me.mRemoveFilter <> String.Empty Then
                'Filtert har fjernes
                Me.mCurrentFilter = Me.mRemoveFilter
                If Me.ComboBox1.Visible = True Then
                    ComboBox1_SelectedValueChanged(Nothing, Nothing)
                Else
                    Me.mItemList.Fill(Me.mCurrentFilter)
                End If
            Else
                'Filtert kan fjernes
                Me.mCurrentFilter = String.Empty
                If Me.ComboBox1.Visible = True Then
                    ComboBox1_SelectedValueChanged(Nothing, Nothing)
                Else
                    Me.mItemList.Fill()
                End If
            End If
            ' Once Filter is removed, the button offers FilterString to put it back, and it is
            ' hidden when that caption is empty.
            If Me.FilterString <> String.Empty Then
                Me.Button2.Text = Me.FilterString
            Else
                Me.Button2.Visible = False
            End If
            Me.Text = Me.mOriginalText & " (" & Me.RemoveFilterString & ")"
        Else
            'The complete list is shown
            If Me.mFilter <> String.Empty Then
                ' Re-applies the caller's clause. With an empty Filter, the list is reloaded with
                ' no clause.
                Me.mCurrentFilter = Me.mFilter
                If Me.ComboBox1.Visible = True Then
                    ComboBox1_SelectedValueChanged(Nothing, Nothing)
                Else
                    Me.mItemList.Fill(Me.mCurrentFilter)
                End If
            Else
                Me.mCurrentFilter = String.Empty
                If Me.ComboBox1.Visible = True Then
                    ComboBox1_SelectedValueChanged(Nothing, Nothing)
                Else
                    Me.mItemList.Fill()
                End If
            End If
            ' The button offers removal again, and the title gets back the FilterString suffix, if
            ' any.
            Me.Button2.Text = Me.RemoveFilterString
            If Me.FilterString <> String.Empty Then
                Me.Text = Me.mOriginalText & " (" & Me.FilterString & ")"
            Else
                Me.Text = Me.mOriginalText
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the sort label in step with the grid's sorted column after any sort, including header
    ''' clicks.
    ''' </summary>
    Private Sub DataGridView1_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Sorted
        If Not (Me.DataGridView1.SortedColumn Is Nothing) Then
            Me.Label3.Text = "(" & Me.DataGridView1.SortedColumn.HeaderText & ")"
        Else
            Me.Label3.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Scrolls the grid by the system's wheel-scroll line count, or by one line without a wheel,
    ''' even while the filter box has focus. For example, with the first shown row at 2 and 3 lines
    ''' per notch, scrolling up goes to row 0.
    ''' </summary>
    Private Sub SmartSearch_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        If Me.DataGridView1.RowCount > 0 Then
            Dim Rad As Integer = 1
            If My.Computer.Mouse.WheelExists Then
                Rad = My.Computer.Mouse.WheelScrollLines
            End If
            If e.Delta > 0 Then
                'Scroller oppover
                If Me.DataGridView1.FirstDisplayedScrollingRowIndex > 0 Then
                    If Me.DataGridView1.FirstDisplayedScrollingRowIndex > Rad Then
                        Me.DataGridView1.FirstDisplayedScrollingRowIndex -= Rad
                    Else
                        Me.DataGridView1.FirstDisplayedScrollingRowIndex = 0
                    End If
                End If
            Else
                'Scroller nedover
                If Me.DataGridView1.FirstDisplayedScrollingRowIndex < Me.DataGridView1.RowCount Then
                    If Me.DataGridView1.FirstDisplayedScrollingRowIndex + Rad < Me.DataGridView1.RowCount Then
                        Me.DataGridView1.FirstDisplayedScrollingRowIndex += Rad
                    Else
                        Me.DataGridView1.FirstDisplayedScrollingRowIndex = Me.DataGridView1.RowCount - 1
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the Fill clause from the selected status. The value 0 also matches a null status. The
    ''' current clause is wrapped in parentheses, so an "or" inside it stays inside the status
    ''' condition, as in "(status=1) and (a=1 or b=2)". Button2_Click calls this with Nothing
    ''' arguments, which the handler never reads.
    ''' </summary>
    Private Sub ComboBox1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedValueChanged
        If Me.mCurrentFilter <> String.Empty Then
            If Me.ComboBox1.SelectedItem = 0 Then
                Me.mItemList.Fill("(status is null or status=0) and (" & Me.mCurrentFilter & ")")
            Else
                Me.mItemList.Fill("(status=" & Me.ComboBox1.SelectedItem & ") and (" & Me.mCurrentFilter & ")")
            End If
        Else
            If Me.ComboBox1.SelectedItem = 0 Then
                Me.mItemList.Fill("status is null or status=0")
            Else
                Me.mItemList.Fill("status=" & Me.ComboBox1.SelectedItem)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Navigation keys move the grid's current cell in the same column and then return focus to the
    ''' filter control. SuppressKeyPress stops these keys from reaching the KeyPress redirection.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.PageUp
                If Me.DataGridView1.RowCount > 0 Then
                    ' PageUp moves back by the number of fully shown rows, stopping at row 0. From
                    ' row 25 with 10 rows shown it goes to 15, and from row 8 to 0.
                    If Me.DataGridView1.CurrentRow.Index - Me.DataGridView1.DisplayedRowCount(False) > 0 Then
                        Me.DataGridView1.CurrentCell = Me.DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index - Me.DataGridView1.DisplayedRowCount(False)).Cells(Me.DataGridView1.CurrentCell.ColumnIndex)
                    Else
                        Me.DataGridView1.CurrentCell = Me.DataGridView1.Rows(0).Cells(Me.DataGridView1.CurrentCell.ColumnIndex)
                    End If
                End If
                e.Handled = True
                e.SuppressKeyPress = True
                Me.DataGridViewFilter1.Select()
                Return
            Case Keys.PageDown
                If Me.DataGridView1.RowCount > 0 Then
                    ' PageDown moves forward by the number of fully shown rows, stopping at the
                    ' last row. From row 95 of 100 with 10 shown it goes to row 99.
                    If Me.DataGridView1.CurrentRow.Index + Me.DataGridView1.DisplayedRowCount(False) < Me.DataGridView1.RowCount Then
                        Me.DataGridView1.CurrentCell = Me.DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index + Me.DataGridView1.DisplayedRowCount(False)).Cells(Me.DataGridView1.CurrentCell.ColumnIndex)
                    Else
                        Me.DataGridView1.CurrentCell = Me.DataGridView1.Rows(Me.DataGridView1.RowCount - 1).Cells(Me.DataGridView1.CurrentCell.ColumnIndex)
                    End If
                End If
                e.Handled = True
                e.SuppressKeyPress = True
                Me.DataGridViewFilter1.Select()
                Return
            Case Keys.Down
                ' Down and Up move one row and do nothing at the last or first row.
                If Me.DataGridView1.RowCount > 0 AndAlso Me.DataGridView1.CurrentRow.Index < Me.DataGridView1.RowCount - 1 Then
                    Me.DataGridView1.CurrentCell = Me.DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index + 1).Cells(Me.DataGridView1.CurrentCell.ColumnIndex)
                End If
                e.Handled = True
                e.SuppressKeyPress = True
                Me.DataGridViewFilter1.Select()
                Return
            Case Keys.Up
                If Me.DataGridView1.RowCount > 0 AndAlso Me.DataGridView1.CurrentRow.Index > 0 Then
                    Me.DataGridView1.CurrentCell = Me.DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index - 1).Cells(Me.DataGridView1.CurrentCell.ColumnIndex)
                End If
                e.Handled = True
                e.SuppressKeyPress = True
                Me.DataGridViewFilter1.Select()
                Return
            ' Return accepts like OK but never asks for confirmation. Without a current row, it
            ' closes as Cancel with cleared results.
            Case Keys.Return
                e.Handled = True
                e.SuppressKeyPress = True
                If Not Me.DataGridView1.CurrentRow Is Nothing Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.mSelectedItem = Me.mItemList(Me.DataGridView1.CurrentRow.Index)
                    If Not (Me.DataGridView1.SelectedRows Is Nothing) Then
                        Me.mSelectedItems = New SmartList(Of T)
                        For Each SRow As DataGridViewRow In Me.DataGridView1.SelectedRows
                            Me.mSelectedItems.Add(Me.mItemList(SRow.Index))
                        Next
                    End If
                Else
                    Me.mSelectedItem = Nothing
                    Me.mSelectedItems = Nothing
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                End If
                Me.Close()
                Return
            ' Escape closes as Cancel and leaves SelectedItem and SelectedItems as they were.
            Case Keys.Escape
                e.Handled = True
                e.SuppressKeyPress = True
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                Me.Close()
                Return
        End Select
    End Sub
End Class
