' Builds the columns of a bound DataGridView from the item properties of its data source, choosing
' each column's kind from the property's PCKAttribute and its .NET type. The string overloads
' decide which properties to show: a saved definition in My.Settings.FieldDef, then the caller's
' defaults, then the item class's DefaultColumns, then "ID". The descriptor-list overload then
' creates the columns, applies saved widths and the autofilter flag from My.Settings.ColumnWidths,
' and wires F12 handlers. F12 opens a SmartSearch dialog for Search properties and writes the
' chosen value back. GenericList properties get button columns whose clicks open a
' GenericDataGridForm on the nested list.
Imports System.ComponentModel
Public Class DataGridViewMaker


    Public Shared Sub GenerateColumns(ByVal DefaultValues As String, ByVal DataGridView As DataGridView)
        ' Without a data source there is no item type to build the key or the columns from, so the
        ' grid is left as it is.
        If DataGridView.DataSource Is Nothing Then Exit Sub
        ' The key joins the grid's Tag, its parent's name and the item type name, for example
        ' "Main" & "Panel1" & "Customer" gives "MainPanel1Customer". The same key is rebuilt for
        ' the width lookup further down.
        Dim TagName As String = DataGridView.Tag & DataGridView.Parent.Name & ListBindingHelper.GetListItemType(DataGridView.DataSource, DataGridView.DataMember).Name

        ' On a first run the setting is Nothing, and the For Each below would fail without an
        ' empty collection.
        If My.Settings.FieldDef Is Nothing Then My.Settings.FieldDef = New System.Collections.Specialized.StringCollection
        Dim FieldDefSplited() As String
        For Each Definition As String In My.Settings.FieldDef
            ' Each entry has the form "key;name1,name2", for example
            ' "MainPanel1Customer;ID,Name,City". The first entry whose key matches wins and any
            ' later entries with the same key are ignored.
            FieldDefSplited = Split(Definition, ";")
            If FieldDefSplited(0) = TagName Then
                GenerateColumns(DataGridView, FieldDefSplited(1))
                Exit Sub
            End If
        Next

        ' A saved layout overrides the caller's defaults, and the caller's defaults override the
        ' class attribute.
        If DefaultValues <> String.Empty Then GenerateColumns(DataGridView, DefaultValues) : Exit Sub

        ' Only a PCKClassAttribute declared on the item type itself is read (inherit is False).
        Dim attribs As PELLANOR.PCKClassAttribute() = ListBindingHelper.GetListItemType(DataGridView.DataSource, DataGridView.DataMember).GetCustomAttributes(GetType(PELLANOR.PCKClassAttribute), False)
        If attribs.Length > 0 Then
            GenerateColumns(DataGridView, attribs(0).DefaultColumns)
        Else
            GenerateColumns(DataGridView, "ID")
        End If

    End Sub

    ''' <summary>
    ''' Replaces the data source of every combobox column that is bound to a SmartList with a newly
    ''' built list of the same closed type, so items added or changed since the columns were
    ''' generated appear. Enum comboboxes are bound to an array, which fails the generic test, so
    ''' they are left alone.
    ''' </summary>
    Public Shared Sub RefreshComboboxColumns(ByVal DataGridView As DataGridView)
        For Each col As DataGridViewColumn In DataGridView.Columns
            Dim column As DataGridViewComboBoxColumn = TryCast(col, DataGridViewComboBoxColumn)
            If column IsNot Nothing Then
                Dim ListType As Type = column.DataSource.GetType
                If ListType.IsGenericType AndAlso ListType.GetGenericTypeDefinition Is GetType(PELLANOR.SmartList(Of )) Then
                    ' The calls on ItemList below are late-bound, because the list is held as
                    ' Object.
                    Dim ItemList As Object = Activator.CreateInstance(ListType, New Object() {True})
                    Dim DisplayProperty As System.ComponentModel.PropertyDescriptor
                    If ItemList.GetDefaultSort <> String.Empty Then
                        DisplayProperty = ItemList.GetItemProperties(Nothing).Find(ItemList.GetDefaultSort, True)
                        ' The "(Ingen)" placeholder is only written when the sort property is a
                        ' String. Otherwise the sort still applies but the placeholder row is not
                        ' added at all.
                        If DisplayProperty.PropertyType Is GetType(String) Then DisplayProperty.SetValue(ItemList.AddNew(), "(Ingen)")
                        ItemList.ApplySort(DisplayProperty, System.ComponentModel.ListSortDirection.Ascending)
                    Else
                        DisplayProperty = ItemList.GetItemProperties(Nothing).Find("Name", True)
                        If DisplayProperty IsNot Nothing Then
                            DisplayProperty.SetValue(ItemList.AddNew(), "(Ingen)")
                            ItemList.ApplySort(DisplayProperty, System.ComponentModel.ListSortDirection.Ascending)
                        Else
                            ' Without a Name property the blank item is still added, just without
                            ' any display text.
                            ItemList.AddNew()
                        End If
                    End If
                    column.DataSource = ItemList
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates one grid column per descriptor, in list order, and then replaces all existing
    ''' columns in a single step.
    ''' </summary>
    Public Shared Sub GenerateColumns(ByVal DataGridView As DataGridView, ByVal Columns As List(Of System.ComponentModel.PropertyDescriptor))
        ' This grid-wide default writes an empty cell back as an empty string. Non-string columns
        ' override it with Nothing further down.
        DataGridView.DefaultCellStyle.DataSourceNullValue = String.Empty
        ' An untouched new row is cancelled on its currency manager before the columns are
        ' swapped, so its pending item is dropped from the list rather than committed.
        If DataGridView.CurrentRow IsNot Nothing AndAlso DataGridView.CurrentRow.IsNewRow AndAlso Not DataGridView.IsCurrentRowDirty Then
            DataGridView.BindingContext.Item(DataGridView.DataSource, DataGridView.DataMember).CancelCurrentEdit()
        End If
        Dim newColumns As New List(Of DataGridViewColumn)

        Dim HasGenericButtonColumns As Boolean
        ' The handler is removed first and added back at most once in the loop, so regenerating
        ' the columns never stacks subscriptions. A grid without GenericList columns ends up with
        ' no handler.
        RemoveHandler DataGridView.CellContentClick, AddressOf OpenGenericForm
        For i As Integer = 0 To Columns.Count - 1
            Dim attribClassAttribute As PELLANOR.PCKClassAttribute()
            ' The Attributes indexer returns Nothing when the property carries no PCKAttribute.
            ' Such properties take the plain branch further down.
            Dim Attrib As PELLANOR.PCKAttribute = Columns(i).Attributes(GetType(PELLANOR.PCKAttribute))
            If Attrib IsNot Nothing Then
                Select Case Attrib.PropertyType
                    Case PELLANOR.PropertyType.Reference
                        ' AndAlso binds tighter than OrElse, so a read-only grid or a Readonly
                        ' attribute is enough on its own. The descriptor's own IsReadOnly only
                        ' counts when the descriptor is a MyPropertyDescriptor.
                        If DataGridView.ReadOnly OrElse Attrib.Readonly OrElse Columns(i).IsReadOnly AndAlso Columns(i).GetType Is GetType(PELLANOR.MyPropertyDescriptor) Then
                            Dim newColumn As New DataGridViewTextBoxColumn
                            newColumn.Name = Columns(i).Name
                            newColumn.DisplayIndex = i
                            newColumn.ReadOnly = True
                            newColumn.Width = Attrib.Width
                            If Attrib.Format <> String.Empty Then
                                newColumn.DefaultCellStyle.Format = Attrib.Format
                                newColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                            End If
                            newColumn.HeaderText = Attrib.Name
                            ' If the referenced class names a DefaultSort property, the text
                            ' column binds the dotted path, for example "Customer.Name", so it
                            ' shows that value instead of the object.
                            attribClassAttribute = Columns(i).PropertyType.GetCustomAttributes(GetType(PELLANOR.PCKClassAttribute), False)
                            If attribClassAttribute.Length > 0 Then
                                If attribClassAttribute(0).DefaultSort <> String.Empty Then
                                    newColumn.DataPropertyName = newColumn.Name & "." & attribClassAttribute(0).DefaultSort
                                Else
                                    newColumn.DataPropertyName = newColumn.Name
                                End If
                            Else
                                newColumn.DataPropertyName = newColumn.Name
                            End If
                            newColumns.Add(newColumn)
                        Else
                            ' An editable reference becomes a combobox listing every candidate
                            ' object. The cell's value is the object's ID, bound through
                            ' "Name.ID".
                            Dim newColumn As New DataGridViewComboBoxColumn

                            Dim DisplayProperty As System.ComponentModel.PropertyDescriptor
                            Dim ItemList As Object
                            ' Types implementing IActivePassive, or any closed IActivePassive(Of
                            ' T), get their list built with the string argument "status=status".
                            ' All other types get the True argument.
                            If GetType(PELLANOR.IActivePassive).IsAssignableFrom(Columns(i).PropertyType) OrElse Columns(i).PropertyType.GetInterfaces().Any(Function(x As Type) x.IsGenericType AndAlso x.GetGenericTypeDefinition Is GetType(PELLANOR.IActivePassive(Of ))) Then
                                ItemList = Activator.CreateInstance(GetType(PELLANOR.SmartList(Of )).MakeGenericType(Columns(i).PropertyType), "status=status")
                            Else
                                ' True goes in as a constructor argument (Populate); a bare True
                                ' would pick CreateInstance(Type, nonPublic) and leave the list empty.
                                ItemList = Activator.CreateInstance(GetType(PELLANOR.SmartList(Of )).MakeGenericType(Columns(i).PropertyType), New Object() {True})
                            End If


                            Dim attribClass As PELLANOR.PCKClassAttribute() = Columns(i).PropertyType.GetCustomAttributes(GetType(PELLANOR.PCKClassAttribute), False)
                            If attribClass.Length > 0 AndAlso attribClass(0).DefaultSort <> String.Empty Then
                                ' The placeholder is set through reflection on the class's
                                ' DefaultSort property, and only when that property is a String.
                                ' The list is then sorted by that property and it becomes the
                                ' display member.
                                If Columns(i).PropertyType.GetProperty(attribClass(0).DefaultSort).PropertyType Is GetType(String) Then Columns(i).PropertyType.GetProperty(attribClass(0).DefaultSort).SetValue(ItemList.AddNew(), "(Ingen)", Nothing)
                                newColumn.DisplayMember = attribClass(0).DefaultSort
                                ItemList.ApplySort(Columns(i).GetChildProperties().Find(attribClass(0).DefaultSort, True), System.ComponentModel.ListSortDirection.Ascending)
                            Else
                                DisplayProperty = Columns(i).GetChildProperties.Find("Name", True)
                                If DisplayProperty IsNot Nothing Then
                                    DisplayProperty.SetValue(ItemList.AddNew(), "(Ingen)")
                                    ItemList.ApplySort(DisplayProperty, System.ComponentModel.ListSortDirection.Ascending)
                                    newColumn.DisplayMember = "Name"
                                Else
                                    ItemList.AddNew()
                                End If
                            End If
                            ' The combobox is only drawn in the current cell, so the other rows
                            ' look like plain text.
                            newColumn.DisplayStyleForCurrentCellOnly = True
                            newColumn.ValueMember = "ID"

                            newColumn.DataSource = ItemList
                            ' With Programmatic sort mode, clicking the header does not sort the
                            ' column unless code does it.
                            newColumn.SortMode = DataGridViewColumnSortMode.Programmatic

                            newColumn.Name = Columns(i).Name
                            newColumn.DisplayIndex = i
                            newColumn.HeaderText = Attrib.Name
                            ' For example, the property Customer binds to "Customer.ID", and
                            ' ValueMember "ID" matches this value against the items in the list.
                            newColumn.DataPropertyName = newColumn.Name & ".ID"
                            newColumn.Width = Attrib.Width
                            newColumns.Add(newColumn)
                        End If
                    ' A nested list cannot be shown inline, so it gets a button labelled "Vis "
                    ' plus the header. The click handler is attached once per grid, however many
                    ' such columns there are.
                    Case PELLANOR.PropertyType.GenericList
                        Dim newColumn As New DataGridViewButtonColumn
                        newColumn.Name = Columns(i).Name
                        newColumn.DisplayIndex = i
                        newColumn.HeaderText = Attrib.Name
                        newColumn.Text = "Vis " & Attrib.Name
                        newColumn.UseColumnTextForButtonValue = True
                        newColumn.Width = Attrib.Width
                        If Not HasGenericButtonColumns Then
                            AddHandler DataGridView.CellContentClick, AddressOf OpenGenericForm
                            HasGenericButtonColumns = True
                        End If
                        newColumns.Add(newColumn)
                    ' Every other PCKAttribute kind is rendered by the property's .NET type.
                    Case Else
                        Dim newColumn As New DataGridViewColumn
                        If Columns(i).PropertyType Is GetType(Boolean) Then
                            newColumn = New DataGridViewCheckBoxColumn
                            CType(newColumn, DataGridViewCheckBoxColumn).SortMode = DataGridViewColumnSortMode.Automatic
                        ElseIf Columns(i).PropertyType.BaseType Is GetType(System.Enum) Then
                            ' Read-only enums are shown as text. Editable enums become a
                            ' MultiCheckboxColumn when the property carries FlagsAttribute, or
                            ' otherwise a combobox listing every value of the enum.
                            If DataGridView.ReadOnly OrElse Attrib.Readonly OrElse Columns(i).IsReadOnly Then
                                newColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
                            ElseIf Columns(i).Attributes(GetType(System.FlagsAttribute)) IsNot Nothing Then
                                newColumn = New MultiCheckboxColumn
                            Else
                                newColumn = New DataGridViewComboBoxColumn
                                CType(newColumn, DataGridViewComboBoxColumn).DisplayStyleForCurrentCellOnly = True
                                CType(newColumn, DataGridViewComboBoxColumn).DataSource = System.Enum.GetValues(Columns(i).PropertyType)
                                CType(newColumn, DataGridViewComboBoxColumn).SortMode = DataGridViewColumnSortMode.Automatic
                            End If
                        ElseIf Columns(i).PropertyType Is GetType(Drawing.Image) Then
                            newColumn = New DataGridViewImageColumn
                            CType(newColumn, DataGridViewImageColumn).ImageLayout = DataGridViewImageCellLayout.Zoom
                            CType(newColumn, DataGridViewImageColumn).DefaultCellStyle.NullValue = Nothing
                            newColumn.SortMode = DataGridViewColumnSortMode.Automatic
                        Else
                            newColumn = New DataGridViewTextBoxColumn
                        End If
                        newColumn.Name = Columns(i).Name
                        newColumn.DisplayIndex = i
                        newColumn.Width = Attrib.Width
                        If Attrib.Format <> String.Empty Then
                            ' "{password}" is a marker rather than a format string; it swaps in a
                            ' masking cell template and sets no format.
                            If Attrib.Format = "{password}" Then
                                newColumn.CellTemplate = New DataGridViewPasswordCell
                            Else
                                ' Any real format, for example "N2", also right-aligns the cells.
                                newColumn.DefaultCellStyle.Format = Attrib.Format
                                newColumn.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                            End If
                        End If
                        newColumn.HeaderText = Attrib.Name
                        newColumn.DataPropertyName = newColumn.Name
                        ' For non-string properties an emptied cell is written back as Nothing,
                        ' because an empty string would not convert to a number, a date or a
                        ' similar type.
                        If Not Columns(i).PropertyType Is GetType(String) Then newColumn.DefaultCellStyle.DataSourceNullValue = Nothing
                        newColumns.Add(newColumn)
                End Select
            Else
                ' Properties without a PCKAttribute keep their default width, use the property
                ' name as the header, and have no Flags or password handling.
                Dim newColumn As New DataGridViewColumn
                If Columns(i).PropertyType Is GetType(Boolean) Then
                    newColumn = New DataGridViewCheckBoxColumn
                    CType(newColumn, DataGridViewCheckBoxColumn).SortMode = DataGridViewColumnSortMode.Automatic
                ElseIf Columns(i).PropertyType.BaseType Is GetType(System.Enum) Then
                    If DataGridView.ReadOnly OrElse Columns(i).IsReadOnly Then
                        newColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
                    Else
                        newColumn = New DataGridViewComboBoxColumn
                        CType(newColumn, DataGridViewComboBoxColumn).DisplayStyleForCurrentCellOnly = True
                        CType(newColumn, DataGridViewComboBoxColumn).DataSource = System.Enum.GetValues(Columns(i).PropertyType)
                        CType(newColumn, DataGridViewComboBoxColumn).SortMode = DataGridViewColumnSortMode.Automatic
                    End If
                ElseIf Columns(i).PropertyType Is GetType(Drawing.Image) Then
                    newColumn = New DataGridViewImageColumn
                    CType(newColumn, DataGridViewImageColumn).ImageLayout = DataGridViewImageCellLayout.Zoom
                    CType(newColumn, DataGridViewImageColumn).DefaultCellStyle.NullValue = Nothing
                    newColumn.SortMode = DataGridViewColumnSortMode.Automatic
                Else
                    newColumn = New DataGridViewTextBoxColumn
                End If
                newColumn.Name = Columns(i).Name
                newColumn.DisplayIndex = i
                newColumn.HeaderText = Columns(i).Name
                newColumn.DataPropertyName = newColumn.Name
                If Not Columns(i).PropertyType Is GetType(String) Then newColumn.DefaultCellStyle.DataSourceNullValue = Nothing


                newColumns.Add(newColumn)
            End If
        Next
        ' The value -1 means no saved setting. A saved 0 turns the autofilter off and any other
        ' number turns it on.
        Dim autofilter As Integer = -1
        Dim Result As Dictionary(Of String, Integer) = Nothing
        ' Saved widths are keyed by DataPropertyName, so a reference combobox is looked up as, for
        ' example, "Customer.ID". "#Autofilter" is a reserved entry in the same dictionary.
        If My.Settings.ColumnWidths.TryGetValue(DataGridView.Tag & DataGridView.Parent.Name & ListBindingHelper.GetListItemType(DataGridView.DataSource, DataGridView.DataMember).Name, Result) Then
            Dim ColumnWidth As Integer
            For Each c As DataGridViewColumn In newColumns
                If Result.TryGetValue(c.DataPropertyName, ColumnWidth) Then
                    c.Width = ColumnWidth
                End If
            Next
            If Result.TryGetValue("#Autofilter", ColumnWidth) Then autofilter = ColumnWidth
        End If

        ' The columns are built completely before the old ones are cleared, so the grid never
        ' holds a mix of old and new columns.
        DataGridView.Columns.Clear()
        DataGridView.Columns.AddRange(newColumns.ToArray)

        ' Remove-then-add keeps exactly one subscription of each handler, however often the
        ' columns are regenerated.
        RemoveHandler DataGridView.EditingControlShowing, AddressOf DataGridView_EditingControlShowing
        RemoveHandler DataGridView.KeyDown, AddressOf DataGridView_KeyDown
        AddHandler DataGridView.EditingControlShowing, AddressOf DataGridView_EditingControlShowing
        AddHandler DataGridView.KeyDown, AddressOf DataGridView_KeyDown

        If autofilter > -1 Then
            ' The autofilter setting is only applied to grids that are a DataGridViewRemap.
            Dim remap As DataGridViewRemap = TryCast(DataGridView, DataGridViewRemap)
            If remap IsNot Nothing Then
                remap.AutoFilter = autofilter <> 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' While a cell is being edited, keys go to the editing control rather than the grid, so F12 is
    ''' also hooked on that control. The remove-then-add keeps a reused control from receiving the
    ''' handler twice.
    ''' </summary>
    Private Shared Sub DataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        RemoveHandler e.Control.KeyDown, AddressOf Edit_Keydown
        AddHandler e.Control.KeyDown, AddressOf Edit_Keydown
    End Sub

    ''' <summary>
    ''' The sender is the editing control, and its grid is reached late-bound through
    ''' EditingControlDataGridView.
    ''' </summary>
    Private Shared Sub Edit_Keydown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.F12 Then
            e.Handled = True
            e.SuppressKeyPress = True
            Search(sender.EditingControlDataGridView)
        End If
    End Sub

    Private Shared Sub Search(ByVal DataGridView As DataGridView)
        ' Read-only columns and grids without a current cell never open the search.
        If DataGridView.CurrentCell Is Nothing OrElse DataGridView.Columns(DataGridView.CurrentCell.ColumnIndex).ReadOnly Then Exit Sub
        Dim propertyName As String = DataGridView.Columns(DataGridView.CurrentCell.ColumnIndex).DataPropertyName
        Dim currencyManager As CurrencyManager = TryCast(DataGridView.BindingContext.Item(DataGridView.DataSource, DataGridView.DataMember), CurrencyManager)
        If currencyManager Is Nothing Then Exit Sub
        ' The DataPropertyName may be dotted ("Customer.Name"). It is found here because the
        ' string overload adds such descriptors to the list's item properties.
        Dim propPath As PropertyDescriptor = currencyManager.GetItemProperties().Find(propertyName, True)
        If propPath Is Nothing Then Exit Sub
        Dim attrib As PELLANOR.PCKAttribute = propPath.Attributes(GetType(PELLANOR.PCKAttribute))
        ' Only properties whose PCKAttribute kind is Search respond to F12.
        If attrib Is Nothing OrElse attrib.PropertyType <> PELLANOR.PropertyType.Search Then Exit Sub

        Dim itemType As Type
        Dim propItem As PropertyDescriptor
        ' For a plain name the search runs over the grid's own item type and copies the same
        ' property from the chosen item. For "Customer.Name" it runs over Customer's type and
        ' copies that type's Name property.
        If propertyName.LastIndexOf(".") = -1 Then
            itemType = DataGridView.DataSource.GetType.GetGenericArguments()(0)
            propItem = propPath
        Else
            itemType = currencyManager.GetItemProperties.Find(propertyName.Remove(propertyName.LastIndexOf(".")), True).PropertyType
            propItem = TypeDescriptor.GetProperties(itemType).Find(propertyName.Substring(propertyName.LastIndexOf(".") + 1), True)
        End If

        ' SmartSearch is closed over the item type at run time, so its members are called
        ' late-bound.
        Dim SearchForm As Object = Activator.CreateInstance(GetType(SmartSearch(Of )).MakeGenericType(itemType))
        Try
            If SearchForm.showdialog = DialogResult.OK Then
                ' On the new row the pending item is committed first, so that a list item exists
                ' to receive the value. The commit can move the current cell, so it is put back
                ' afterwards.
                If DataGridView.CurrentRow.IsNewRow Then
                    Dim tempCell As DataGridViewCell = DataGridView.CurrentCell
                    currencyManager.EndCurrentEdit()
                    If Not tempCell.Equals(DataGridView.CurrentCell) Then DataGridView.CurrentCell = tempCell
                End If
                ' The open edit is dropped first: ending it would write its old text back, and Mono
                ' ends it when the change resets the list (an empty number is then an error). Mono's
                ' CancelEdit goes on into the new row, so the item is taken before it.
                Dim item As Object = currencyManager.Current
                If IsMono Then DataGridView.CancelEdit()
                propPath.SetValue(item, propItem.GetValue(SearchForm.SelectedItem))
                ' Mono gives the committed item no row of its own (the new row stays the last row);
                ' the grid is bound anew.
                If IsMono AndAlso DataGridView.RowCount = currencyManager.Count Then currencyManager.Refresh()
            End If
        Catch ex As Exception
            ' The rethrow keeps the original exception and only ensures that the Finally block
            ' runs.
            Throw
        Finally
            ' The dialog is disposed whether the user confirmed it, cancelled it or the value
            ' could not be set.
            If Not SearchForm Is Nothing Then SearchForm.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Handles F12 when no cell is being edited; here the sender is the grid itself.
    ''' </summary>
    Private Shared Sub DataGridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.F12 Then
            e.Handled = True
            e.SuppressKeyPress = True
            Search(sender)
        End If
    End Sub


    Public Shared Sub OpenGenericForm(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' A click on the header row (RowIndex -1) is ignored.
        If e.RowIndex < 0 Then Exit Sub
        Dim dgv As DataGridView = CType(sender, DataGridView)
        ' Only button columns over an ITypedList source are handled, because the nested list is
        ' found by the column's name among the source's item properties.
        If Not TypeOf dgv.Columns(e.ColumnIndex) Is DataGridViewButtonColumn OrElse Not TypeOf (dgv.DataSource) Is ITypedList Then Exit Sub

        Dim property1 As PropertyDescriptor = ListBindingHelper.GetListItemProperties(dgv.DataSource, dgv.DataMember, Nothing).Find(dgv.Columns(e.ColumnIndex).Name, True)

        Using f As New GenericDataGridForm
            ' The child grid's Tag is set to this grid's parent name, so its saved layout and
            ' widths are keyed apart from other uses of the form.
            f.DataGridView1.Tag = dgv.Parent.Name
            ' The form receives the nested list of the row that was clicked.
            f.Items = property1.GetValue(dgv.Rows(e.RowIndex).DataBoundItem)
            If Not dgv.Columns(e.ColumnIndex).ReadOnly Then
                If Not property1.IsReadOnly OrElse property1.GetType IsNot GetType(PELLANOR.MyPropertyDescriptor) Then
                    Dim attrib As PELLANOR.PCKAttribute = property1.Attributes(GetType(PELLANOR.PCKAttribute))
                    If attrib IsNot Nothing Then
                        Dim sc As PELLANOR.iSmartList = TryCast(System.Windows.Forms.ListBindingHelper.GetList(dgv.DataSource, dgv.DataMember), PELLANOR.iSmartList)

                        Dim readonlylist As Integer = -1
                        ' EditableLists overrides the attribute for each property. For example, a
                        ' stored 1 allows deleting even when the attribute is Readonly, and a
                        ' stored 0 forbids it. A missing entry, or no dictionary at all, leaves
                        ' -1, and the attribute's Readonly flag then decides.
                        If sc.EditableLists IsNot Nothing AndAlso Not sc.EditableLists.TryGetValue(property1.Name, readonlylist) Then readonlylist = -1
                        If readonlylist > 0 OrElse (readonlylist = -1 AndAlso Not attrib.Readonly) Then
                            f.CanDelete = True
                            ' Adding also needs the attribute to be Editable, while editing is
                            ' granted by Editable alone, whatever the delete decision was.
                            If attrib.Editable Then f.CanAdd = True
                        End If

                        If attrib.Editable Then f.CanEdit = True
                    End If
                End If
            End If

            ' The form is shown modally with the grid's form as its owner, and the Using block
            ' disposes it afterwards.
            f.ShowDialog(dgv.FindForm())
        End Using
    End Sub

    ''' <summary>
    ''' Turns a comma-separated list of property names into descriptors and builds the columns from
    ''' them.
    ''' </summary>
    Public Shared Sub GenerateColumns(ByVal DataGridView As DataGridView, ByVal DataPropertyNames As String)
        Dim Columns As System.ComponentModel.PropertyDescriptorCollection = ListBindingHelper.GetListItemProperties(DataGridView.DataSource, DataGridView.DataMember, Nothing)
        Dim newColumns As New List(Of PropertyDescriptor)
        ' Empty names, such as those from ",," or a trailing comma, are skipped. Names that cannot
        ' be resolved are dropped without any error.
        For Each name As String In Split(DataPropertyNames, ",")
            If name <> String.Empty Then
                Dim column As PropertyDescriptor = Columns.Find(name, True)
                ' A dotted name the list does not describe ("OrderLine.ArticleNo") is reached through
                ' its parent, settable when the parent's PCKAttribute is Editable, and added to the
                ' list's item properties (where they can be added to) so the grid binds it.
                If column Is Nothing AndAlso name.Contains(".") AndAlso Not CType(Columns, IList).IsReadOnly Then
                    ' For example, "A.B.C" starts at A, wraps B together with A, and then wraps C
                    ' together with that wrapper. If any part is missing the chain ends in Nothing
                    ' and the name is dropped.
                    column = Columns.Find(name.Split("."c)(0), True)
                    For Each part As String In name.Split("."c).Skip(1)
                        If column Is Nothing Then Exit For
                        Dim parentAttrib As PELLANOR.PCKAttribute = column.Attributes(GetType(PELLANOR.PCKAttribute))
                        Dim child As PropertyDescriptor = column.GetChildProperties.Find(part, True)
                        column = If(child Is Nothing, Nothing, New PELLANOR.MyPropertyDescriptor(child, column, parentAttrib Is Nothing OrElse Not parentAttrib.Editable))
                    Next
                    ' Once a dotted descriptor has been added, later calls find it directly, so it
                    ' is not wrapped or added a second time.
                    If column IsNot Nothing Then Columns.Add(column)
                End If
                If Not column Is Nothing Then
                    newColumns.Add(column)
                End If
            End If

        Next
        GenerateColumns(DataGridView, newColumns)

    End Sub

    ''' <summary>
    ''' Rebuilds the columns from the names of the currently visible columns. Hidden columns are
    ''' therefore removed for good. A column's Name is always the property name, even when its
    ''' DataPropertyName is dotted.
    ''' </summary>
    Public Shared Sub GenerateColumns(ByVal DataGridView As DataGridView)
        If DataGridView Is Nothing Then Exit Sub
        Dim newColumns As New System.Collections.Generic.List(Of String)
        Dim c As DataGridViewColumn = DataGridView.Columns.FirstColumn(DataGridViewElementStates.Visible)
        Do Until c Is Nothing
            newColumns.Add(c.Name)
            c = DataGridView.Columns.NextColumn(c, DataGridViewElementStates.Visible, DataGridViewElementStates.None)
        Loop
        ' The names are joined with commas into the same format that the string overload splits.
        GenerateColumns(DataGridView, Join(newColumns.ToArray(), ","))
    End Sub
End Class
