' Shows any bindable list of items in a grid whose columns come from a column specification, and
' sizes the window to fit the rows and columns within the screen's working area. Items and
' DefaultColumns must be set before the form loads, because Load binds the grid and builds its
' columns only once. When a generated image column maps to a property of the list items, images
' dropped onto a row are written into that property. The optional command button raises
' CommandButtonPressed with the item of the current row, and Paint draws icons showing which of
' add, edit and delete are allowed.
Imports PELLANOR
Public Class GenericDataGridForm

    ''' <summary>
    ''' Raised only by the command button, carrying the bound item of the current row and never the
    ''' placeholder new row.
    ''' </summary>
    Public Event CommandButtonPressed(ByVal Item As Object)

    Private mItems As Object
    Private mDefaultColumns As String = String.Empty
    Public Property CommandButtonText As String
    Public Property CanDelete As Boolean
        Get
            Return DataGridView1.AllowUserToDeleteRows
        End Get
        Set(value As Boolean)
            DataGridView1.AllowUserToDeleteRows = value
        End Set
    End Property

    ''' <summary>
    ''' Maps onto the grid's ReadOnly flag inverted, so setting CanEdit to False makes the whole
    ''' grid read-only.
    ''' </summary>
    Public Property CanEdit As Boolean
        Get
            Return Not DataGridView1.ReadOnly
        End Get
        Set(value As Boolean)
            DataGridView1.ReadOnly = Not value
        End Set
    End Property
    Public Property CanAdd As Boolean
        Get
            Return DataGridView1.AllowUserToAddRows
        End Get
        Set(value As Boolean)
            DataGridView1.AllowUserToAddRows = value
        End Set
    End Property

    Private Sub GenericDataGridForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' If the user leaves the grid on the uncommitted new row, the item created for it is
        ' cancelled so a half-made entry is not left in the bound list.
        If DataGridView1.CurrentRow IsNot Nothing AndAlso
            DataGridView1.CurrentRow.IsNewRow AndAlso
            DataGridView1.BindingContext IsNot Nothing Then
            Dim cm As CurrencyManager
            ' The CurrencyManager is looked up with the same DataSource and DataMember as the
            ' grid, so it manages the list the grid edits; lists that do not implement
            ' ICancelAddNew are left alone.
            cm = TryCast(Me.BindingContext(DataGridView1.DataSource, DataGridView1.DataMember), CurrencyManager)
            If cm IsNot Nothing Then
                Dim cancelNew As ComponentModel.ICancelAddNew
                cancelNew = TryCast(cm.List, ComponentModel.ICancelAddNew)
                If cancelNew IsNot Nothing Then
                    cancelNew.CancelNew(DataGridView1.NewRowIndex)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Descriptor of the item property behind an image column; it stays Nothing, and dropping stays
    ''' off, when no image column maps to a real property.
    ''' </summary>
    Private mImageProperty As ComponentModel.PropertyDescriptor

    Private Sub GenericDataGridForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Turned off before binding so that only the columns built by GenerateColumns appear, not
        ' one per property.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mItems
        If mItems IsNot Nothing Then
            Text = mItems.GetPluralClassName
            DataGridViewMaker.GenerateColumns(mDefaultColumns, DataGridView1)
            For Each col As DataGridViewColumn In DataGridView1.Columns
                If TypeOf col Is DataGridViewImageColumn Then
                    Dim prop As ComponentModel.PropertyDescriptor = ListBindingHelper _
                            .GetListItemProperties(DataGridView1.DataSource, DataGridView1.DataMember, Nothing) _
                            .Find(col.DataPropertyName, True)
                    If prop IsNot Nothing Then
                        DataGridView1.AllowDrop = True
                        ' The guard keeps the drag handlers from being attached twice when several
                        ' image columns match; the last matching column decides which property
                        ' receives dropped images.
                        If mImageProperty Is Nothing Then
                            AddHandler DataGridView1.DragEnter, AddressOf DataGridView1_DragEnter
                            AddHandler DataGridView1.DragDrop, AddressOf DataGridView1_DragDrop
                        End If
                        mImageProperty = prop
                    End If
                End If
            Next

        End If

        'Set height
        Dim winBorder As Size = Size.Subtract(Me.Size, DataGridView1.Size)
        ' Work area is the screen's working area minus the window chrome, so the grid size
        ' computed below can be turned back into a window size by adding winBorder.
        Dim workArea As Size = Size.Subtract(Screen.FromControl(Me).WorkingArea.Size, winBorder)

        Dim w As Single
        ' Example: 30 rows of 22 pixels plus a 23-pixel header plus 2 gives 685; against a work
        ' area 600 high this exceeds it, so 19 pixels are reserved for a vertical scrollbar.
        If DataGridView1.RowCount *
                DataGridView1.RowTemplate.Height +
                DataGridView1.ColumnHeadersHeight + 2 > workArea.Height Then
            'Vertical scrollbar. Add 19
            w = DataGridView1.Columns.GetColumnsWidth(DataGridViewElementStates.Visible) +
            DataGridView1.RowHeadersWidth +
            19

        Else
            w = DataGridView1.Columns.GetColumnsWidth(DataGridViewElementStates.Visible) +
             DataGridView1.RowHeadersWidth +
             2
        End If
        ' Extra width and, below, two extra row heights are added when the new-row placeholder is
        ' shown.
        If DataGridView1.AllowUserToAddRows Then
            w += 17
        End If

        Dim h As Single
        ' Width is clamped to the work area first; when it was too wide, 19 pixels of height are
        ' reserved for the horizontal scrollbar before height is clamped in turn.
        If w > workArea.Width Then
            w = workArea.Width
            'Horizontal scrollbar. Add 19
            h = DataGridView1.RowTemplate.Height * DataGridView1.RowCount +
                DataGridView1.ColumnHeadersHeight + 19
        Else
            h = DataGridView1.RowTemplate.Height * DataGridView1.RowCount +
                DataGridView1.ColumnHeadersHeight + 2
        End If
        If DataGridView1.AllowUserToAddRows Then
            h += 2 * DataGridView1.RowTemplate.Height
        End If
        If h > workArea.Height Then
            h = workArea.Height
        End If
        Me.Size = Size.Add(New Size(w, h), winBorder)

        CenterToParent()
        If Not String.IsNullOrWhiteSpace(CommandButtonText) Then
            Button2.Text = CommandButtonText
            Button2.Visible = True
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub DataGridView1_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        ' Only these four formats are accepted; for anything else Effect stays at its default and
        ' the drop is refused.
        If (e.Data.GetDataPresent("FileDrop") OrElse e.Data.GetDataPresent("FileGroupDescriptor", False) OrElse e.Data.GetDataPresent("Bitmap") OrElse e.Data.GetDataPresent("HTML Format", False)) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub DataGridView1_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        ' Drop coordinates arrive in screen space and must be converted to grid client space
        ' before hit testing; a negative row index means the drop missed every row.
        Dim p As Point = Me.DataGridView1.PointToClient(New Point(e.X, e.Y))
        Dim rowIdx As Integer = Me.DataGridView1.HitTest(p.X, p.Y).RowIndex
        If rowIdx < 0 Then
            MessageBox.Show("Du må slippe bildet på en rad", "Kan ikke legge inn bilde", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Dropping on the placeholder row first creates the backing item when the list is not yet
        ' that long, so mItems(rowIdx) below has an item to write to.
        If rowIdx = DataGridView1.NewRowIndex Then
            If rowIdx >= Items.count Then
                Items.AddNew
            End If
        End If
        ' Formats are tried in this order, so a file path wins over a bitmap, HTML and virtual
        ' file contents when several are offered.
        If e.Data.GetDataPresent("FileDrop") Then
            Try

                ' The file is read fully into memory, so the file itself is not held open by the
                ' image.
                Me.mImageProperty.SetValue(Me.mItems(rowIdx),
                                           Image.FromStream(New IO.MemoryStream(
                                                            IO.File.ReadAllBytes(CStr(e.Data.GetData("FileDrop")(0)))),
                                                            True))
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Kunne ikke lese bildefilen", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf e.Data.GetDataPresent("Bitmap") Then
            Dim bm As Object = e.Data.GetData("Bitmap")
            Try
                Me.mImageProperty.SetValue(Me.mItems(rowIdx),
                                               bm)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Kunne ikke lese bildefilen", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf e.Data.GetDataPresent("HTML Format") Then
            ' For HTML drops the image address is taken from the fragment and fetched; if no image
            ' comes back, the property is left unchanged without a message.
            Dim url As String = PELLANOR.Tools.GetImgUrlFromHtmlFragment(CStr(e.Data.GetData("HTML Format")))
            Dim img As Drawing.Image = PELLANOR.Tools.GetImageFromUrl(url)
            If (img IsNot Nothing) Then
                Me.mImageProperty.SetValue(Me.mItems(rowIdx),
                                               img)
            End If
        ElseIf e.Data.GetDataPresent("FileGroupDescriptor") Then
            ' A FileGroupDescriptor drop carries its data in the FileContents format, which is
            ' read as a stream.
            Dim bm As Object = e.Data.GetData("FileContents", True)
            Try
                Me.mImageProperty.SetValue(Me.mItems(rowIdx),
                                               Image.FromStream(CType(bm, IO.Stream), True))
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Kunne ikke lese bildefilen", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        ' Called after every drop on a row, including drops on existing rows and failed reads, to
        ' commit any item started by AddNew.
        Me.Items.EndNew(rowIdx)
    End Sub

    Private Sub GenericDataGridForm_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Icons are laid out right to left from 19 pixels left of Button1, each 16 pixels wide, so
        ' delete sits nearest the button and add furthest away; a padlock replaces them when
        ' nothing is allowed.
        Dim x As Integer = Button1.Left - 19
        Dim y As Integer = Button1.Top
        If CanAdd OrElse CanEdit OrElse CanDelete Then
            If CanDelete Then
                e.Graphics.DrawIcon(My.Resources.Trash, New Rectangle(x, y, 16, 16))
                x -= 16
            End If
            If CanEdit Then
                e.Graphics.DrawIcon(My.Resources.Edit, New Rectangle(x, y, 16, 16))
                x -= 16
            End If
            If CanAdd Then
                e.Graphics.DrawIcon(My.Resources.Add, New Rectangle(x, y, 16, 16))
                x -= 16
            End If
        Else
            e.Graphics.DrawIcon(My.Resources.Padlock, New Rectangle(x, y, 16, 16))

        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The placeholder new row has no bound item, so it is skipped rather than indexing past
        ' the list.
        If DataGridView1.CurrentRow IsNot Nothing AndAlso Not DataGridView1.CurrentRow.IsNewRow Then
            RaiseEvent CommandButtonPressed(mItems(DataGridView1.CurrentRow.Index))

        End If
    End Sub

    ''' <summary>
    ''' Read by Load to bind the grid and indexed late-bound by row position, so the object must
    ''' support indexing, Count, AddNew and EndNew for the drop code.
    ''' </summary>
    Public Property Items As Object
        Get
            Return mItems
        End Get
        Set(value As Object)
            mItems = value
        End Set
    End Property

    ''' <summary>
    ''' Column specification passed to DataGridViewMaker.GenerateColumns when the form loads.
    ''' </summary>
    Public Property DefaultColumns As String
        Get
            Return mDefaultColumns
        End Get
        Set(value As String)
            mDefaultColumns = value
        End Set
    End Property
End Class
