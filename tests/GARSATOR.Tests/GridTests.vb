Imports PELLANOR

Public Class GridTests

    ''' <summary>A form holding a smart grid over the stored articles, columns from their metadata.</summary>
    Private Shared Function GridForm(list As SmartList(Of TestVare), ByRef dgv As DataGridViewRemap) As Form
        ' Builds the form that all the grid tests use. The grid is returned through ByRef, and the
        ' form is returned so the caller's Using disposes both.
        Dim f As New Form With {.Size = New Size(600, 400), .Name = "GridForm"}
        dgv = New DataGridViewRemap With {.Name = "Grid", .Location = New Point(0, 40), .Size = New Size(580, 300), .AutoGenerateColumns = False}
        f.Controls.Add(dgv)
        ' The list is bound before GenerateColumns runs, and AutoGenerateColumns is False, so the
        ' only columns are the ones the generator makes from the articles' metadata.
        dgv.DataSource = list
        DataGridViewMaker.GenerateColumns(String.Empty, dgv)
        f.Show()
        UI.Pump()
        Return f
    End Function

    Private Shared Function ThreeArticles() As SmartList(Of TestVare)
        ' The store holds four articles, and two of them share the name Bukse (1002 at 499 and
        ' 1004 at 459). The equals, duplicates and sort tests depend on that pair. Prices 149 and
        ' 199 sit on either side of the thresholds that the filter tests use.
        TestVare.ResetStore(New TestVare("1001", "Skjorte", 199D), New TestVare("1002", "Bukse", 499D), New TestVare("1003", "Skjerf", 149D), New TestVare("1004", "Bukse", 459D))
        Return New SmartList(Of TestVare)(String.Empty)
    End Function

    <Fact>
    Public Sub FilterBar_FiltersAColumnAndRemovesTheFilter()
        UI.Prepare()
        Dim list = ThreeArticles()
        Dim dgv As DataGridViewRemap = Nothing
        Using f = GridForm(list, dgv)
            ' Turning on AutoFilter adds a DataGridViewFilter bar to the form; Single requires
            ' that there be exactly one.
            dgv.AutoFilter = True
            Dim bar = f.Controls.OfType(Of DataGridViewFilter).Single
            ' "Skj" matches Skjorte and Skjerf but not Bukse, and the list itself shrinks to the
            ' matching articles in their stored order.
            bar.SetFilter(dgv.Columns("Navn"), "Skj")
            Assert.Equal({"Skjorte", "Skjerf"}, list.Select(Function(v) v.Navn).ToArray)
            ' The price filter is added on top of the name filter: of Skjorte (199) and Skjerf
            ' (149), only Skjerf is under 150.
            bar.SetFilter(dgv.Columns("Pris"), "<150")
            Assert.Equal({"Skjerf"}, list.Select(Function(v) v.Navn).ToArray)
            list.RemoveFilter()
            ' RemoveFilter on the list clears both column filters at once, so all four articles
            ' come back.
            Assert.Equal(4, list.Count)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub ContextMenu_EqualsAndDuplicatesFilters()
        UI.Prepare()
        Dim list = ThreeArticles()
        Dim dgv As DataGridViewRemap = Nothing
        Using f = GridForm(list, dgv)
            Dim menu As New DataGridViewCommands
            dgv.ContextMenuStrip = menu
            ' right-click on the name of the second row
            Dim cell = dgv.GetCellDisplayRectangle(dgv.Columns("Navn").Index, 1, False)
            ' The cursor is put 5 pixels inside the Navn cell of row 1 (Bukse, 1002), so the
            ' right-click is aimed at that cell and the menu's items are labelled from its value.
            Cursor.Position = dgv.PointToScreen(New Point(cell.X + 5, cell.Y + 5))
            UI.Pump()
            UI.RightClick(dgv)
            Dim equalsItem = menu.Items("EqualsFilter")
            Assert.Equal("Sett filter (Navn=Bukse)", equalsItem.Text)
            equalsItem.PerformClick()
            ' Filtering on Navn=Bukse keeps both articles with that name, 1002 and 1004, in their
            ' stored order.
            Assert.Equal({"1002", "1004"}, list.Select(Function(v) v.Varenr).ToArray)
            ' The menu is closed and the filter removed first, so the duplicates filter runs on
            ' all four articles.
            menu.Close()
            list.RemoveFilter()
            UI.RightClick(dgv)
            menu.Items("DuplicatesFilter").PerformClick()
            ' Only names that occur more than once remain, which here is the Bukse pair.
            Assert.Equal({"Bukse", "Bukse"}, list.Select(Function(v) v.Navn).ToArray)
            menu.Close()
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub MakeExcelFile_WritesTheGridToAnXlsFile()
        UI.Prepare()
        Dim list = ThreeArticles()
        Dim dgv As DataGridViewRemap = Nothing
        Using f = GridForm(list, dgv)
            ' MakeExcelFile returns the path of the file it wrote. The Finally block deletes the
            ' file even when an assertion fails.
            Dim file = DataGridViewRemap.MakeExcelFile(dgv)
            Try
                Assert.EndsWith(".xls", file)
                Using fs As New IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.Read)
                    Dim book As New NPOI.HSSF.UserModel.HSSFWorkbook(fs)
                    Dim sheet = book.GetSheet("Tabell")
                    Dim navnCol = dgv.Columns("Navn").Index
                    ' Sheet row 0 holds the headers, and the sheet's columns line up with the
                    ' grid's column indices.
                    Assert.Equal("Navn", sheet.GetRow(0).GetCell(navnCol).StringCellValue)
                    ' Data start at sheet row 1, so row 2 is the second article: Bukse at 499,
                    ' written as a number and not as text.
                    Assert.Equal("Bukse", sheet.GetRow(2).GetCell(navnCol).StringCellValue)
                    Assert.Equal(499.0, sheet.GetRow(2).GetCell(dgv.Columns("Pris").Index).NumericCellValue)
                    Assert.True(sheet.GetRow(0).GetCell(navnCol).CellStyle.GetFont(book).IsBold)
                End Using
            Finally
                IO.File.Delete(file)
            End Try
        End Using
        Assert.Null(UI.LastError)
    End Sub
    <Fact>
    Public Sub ContextMenu_FilterFormSetsTheTypedCriteria()
        UI.Prepare()
        Dim list = ThreeArticles()
        Dim dgv As DataGridViewRemap = Nothing
        Using f = GridForm(list, dgv)
            Dim menu As New DataGridViewCommands
            dgv.ContextMenuStrip = menu
            UI.RightClick(dgv)
            ' FilterForm is modal, so the menu click below does not return until it closes. The
            ' action is scheduled first, and WhenShown runs it from a timer tick inside the
            ' dialog's modal loop.
            UI.WhenShown(Of FilterForm)(Sub(x)
                                            Dim tree = CType(x.Controls.Find("TreeView1", True)(0), TreeView)
                                            tree.SelectedNode = tree.Nodes("Pris")
                                            ' With the Pris node selected, Button3 adds a criteria
                                            ' row whose Field is Pris. The test then types the
                                            ' expression into that row, and Button1 accepts the
                                            ' dialog.
                                            CType(x.Controls.Find("Button3", True)(0), Button).PerformClick()
                                            Dim criteria = CType(x.Controls.Find("DataGridView1", True)(0), DataGridView)
                                            Assert.Equal("Pris", criteria.Rows(0).Cells("Field").Value)
                                            UI.TypeInCell(criteria, 0, "Exp", "<200")
                                            CType(x.Controls.Find("Button1", True)(0), Button).PerformClick()
                                        End Sub)
            menu.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Legg til filter").PerformClick()
            ' Under 200 keeps Skjorte (199) and Skjerf (149) and drops both Bukse articles (499
            ' and 459).
            Assert.Equal({"Skjorte", "Skjerf"}, list.Select(Function(v) v.Navn).ToArray)
            menu.Close()
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub ContextMenu_SelectFieldsChoosesTheColumns()
        UI.Prepare()
        Dim list = ThreeArticles()
        Dim dgv As DataGridViewRemap = Nothing
        Using f = GridForm(list, dgv)
            ' The hosting form gets a name different from the "GridForm" that the other tests'
            ' forms share.
            dgv.Parent.Name = "SelectFieldsTest"
            Dim menu As New DataGridViewCommands
            dgv.ContextMenuStrip = menu
            UI.RightClick(dgv)
            ' SelectFields is also modal, so its handling is scheduled before the menu item is
            ' clicked. The chosen-column ListBox holds TreeNode items in column order.
            UI.WhenShown(Of SelectFields)(Sub(x)
                                              Dim chosen = CType(x.Controls.Find("ListBox1", True)(0), ListBox)
                                              Assert.Equal({"Varenr", "Navn", "Pris"}, chosen.Items.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray)
                                              chosen.SelectedIndex = 0
                                              CType(x.Controls.Find("Button4", True)(0), Button).PerformClick() ' remove Varenr
                                              CType(x.Controls.Find("Button1", True)(0), Button).PerformClick() ' OK
                                          End Sub)
            menu.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Velg kolonner").PerformClick()
            ' Only visible columns are compared, in display order, so removing Varenr must hide it
            ' and leave Navn before Pris.
            Assert.Equal({"Navn", "Pris"}, dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).Select(Function(c) c.DataPropertyName).ToArray)
            menu.Close()
        End Using
        Assert.Null(UI.LastError)
    End Sub
    <Fact>
    Public Sub ContextMenu_ChangesTheSelectedRows()
        UI.Prepare()
        Dim list = ThreeArticles()
        Dim dgv As DataGridViewRemap = Nothing
        Using f = GridForm(list, dgv)
            Dim menu As New DataGridViewCommands
            dgv.ContextMenuStrip = menu
            dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            dgv.ClearSelection()
            ' Rows 0 and 2 (Skjorte and Skjerf) are selected, with full-row selection so whole
            ' rows count as selected.
            dgv.Rows(0).Selected = True
            dgv.Rows(2).Selected = True
            UI.RightClick(dgv)
            Dim change = CType(menu.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Endre valgte rader"), ToolStripMenuItem)
            Dim field = change.DropDownItems.OfType(Of ToolStripComboBox).First
            ' The field combo holds NameValuePair items, so the Pris entry is found by its Name
            ' and not by its display text.
            field.SelectedItem = field.Items.Cast(Of NameValuePair).First(Function(n) n.Name = "Pris")
            change.DropDownItems.OfType(Of ToolStripTextBox).First.Text = "100"
            change.DropDownItems.OfType(Of ToolStripButton).First(Function(b) b.Text = "Utfør endring").PerformClick()
            menu.Close()
            ' Only the selected rows get 100; Bukse 499 and 459 are untouched. IsChanged shows
            ' that the edits went through the list's change tracking.
            Assert.Equal({100D, 499D, 100D, 459D}, list.Select(Function(v) v.Pris).ToArray)
            Assert.True(list.IsChanged)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    ''' <summary>Whether the column's header is painted with a gray sort triangle at its right edge.</summary>
    Private Shared Function HasSortTriangle(dgv As DataGridView, column As String) As Boolean
        ' Row index -1 gives the column's header cell rectangle.
        Dim header = dgv.GetCellDisplayRectangle(dgv.Columns(column).Index, -1, False)
        Using bmp As New Bitmap(dgv.Width, dgv.Height)
            dgv.DrawToBitmap(bmp, New Rectangle(0, 0, dgv.Width, dgv.Height))
            ' The check samples one pixel, 5 pixels in from the header's right edge and 2 below
            ' its middle, and requires it to be exactly Color.Gray. Any other colour or an offset
            ' glyph reads as no triangle.
            Return bmp.GetPixel(header.Right - 5, header.Top + header.Height \ 2 + 2).ToArgb = Color.Gray.ToArgb
        End Using
    End Function

    <Fact>
    Public Sub Sort_OnOneColumnOfANewList_LeavesNoSecondarySortTriangle()
        UI.Prepare()
        Dim list = ThreeArticles()
        Dim dgv As DataGridViewRemap = Nothing
        Using f = GridForm(list, dgv)
            dgv.Sort(dgv.Columns("Navn"), ComponentModel.ListSortDirection.Ascending)
            ' Sorting on Navn and then on Pris leaves Navn marked with the gray triangle that the
            ' first assertion expects.
            dgv.Sort(dgv.Columns("Pris"), ComponentModel.ListSortDirection.Ascending)
            UI.Pump()
            Assert.True(HasSortTriangle(dgv, "Navn"))
            ' the articles loaded anew and sorted on the number alone
            dgv.DataSource = New SmartList(Of TestVare)(String.Empty)
            dgv.Sort(dgv.Columns("Varenr"), ComponentModel.ListSortDirection.Ascending)
            UI.Pump()
            Assert.False(HasSortTriangle(dgv, "Navn"))
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub HeaderClick_OnAComboColumnBoundToAPlainProperty_SortsTheList()
        UI.Prepare()
        Dim list = ThreeArticles()
        Dim dgv As DataGridViewRemap = Nothing
        Using f = GridForm(list, dgv)
            ' With SortMode Programmatic, the base grid does not sort the column itself, so any
            ' sorting of the list has to come from DataGridViewRemap's header-click handling.
            Dim combo As New DataGridViewComboBoxColumn With {.Name = "NavnValg", .DataPropertyName = "Navn", .DataSource = {"Bukse", "Skjerf", "Skjorte"}, .SortMode = DataGridViewColumnSortMode.Programmatic}
            dgv.Columns.Add(combo)
            UI.Pump()
            Dim click = GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' OnColumnHeaderMouseClick is protected, so it is called through reflection. The event
            ' args carry the combo column's index and row -1, which marks a header click.
            click.Invoke(dgv, New Object() {New DataGridViewCellMouseEventArgs(combo.Index, -1, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))})
            ' The list itself is reordered by the bound Navn property: both Bukse first, then
            ' Skjerf, then Skjorte.
            Assert.Equal({"Bukse", "Bukse", "Skjerf", "Skjorte"}, list.Select(Function(v) v.Navn).ToArray)
            Assert.Equal(SortOrder.Ascending, combo.HeaderCell.SortGlyphDirection)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub Enter_WithColumnStopsOnAnEmptyGrid_RaisesNoError()
        UI.Prepare()
        TestVare.ResetStore()
        Dim list As New SmartList(Of TestVare)(String.Empty)
        Dim dgv As DataGridViewRemap = Nothing
        Using f = GridForm(list, dgv)
            ' Without the new-row line the empty list gives the grid no rows, so CurrentCell is
            ' Nothing when Enter is processed.
            dgv.AllowUserToAddRows = False
            dgv.ColumnStops.Add(New DataGridViewRemap.DataGridViewRemapColumnStop("Pris"))
            dgv.Focus()
            UI.Pump()
            Assert.Null(dgv.CurrentCell)
            ' ProcessDialogKey is protected, so Enter is sent through reflection. The test passes
            ' if no handler error reaches UI.LastError.
            GetType(DataGridView).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, New Object() {Keys.Enter})
            UI.Pump()
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub Enter_PassesAnOnlyOnEmptyStopOnADateWithAValue()
        UI.Prepare()
        Dim table As New System.Data.DataTable
        table.Columns.Add("Navn", GetType(String))
        table.Columns.Add("Dato", GetType(Date))
        table.Columns.Add("Pris", GetType(Decimal))
        ' Dato has a value and Pris holds 0, and both stops are created with True as their second
        ' argument.
        table.Rows.Add("Skjorte", #12/1/2026#, 0D)
        Using f As New Form With {.Size = New Size(600, 400)}
            Dim dgv As New DataGridViewRemap With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .DataSource = table}
            f.Controls.Add(dgv)
            dgv.ColumnStops.Add(New DataGridViewRemap.DataGridViewRemapColumnStop("Dato", True))
            dgv.ColumnStops.Add(New DataGridViewRemap.DataGridViewRemapColumnStop("Pris", True))
            f.Show()
            UI.Pump()
            dgv.CurrentCell = dgv.Rows(0).Cells(0)
            ' Mono gives each cell the type Object; Windows takes it from the bound column.
            dgv.Rows(0).Cells(1).ValueType = GetType(Date)
            dgv.Rows(0).Cells(2).ValueType = GetType(Decimal)
            ' Enter from the Navn cell is expected to pass the Dato stop because Dato has a value,
            ' and to land on Pris.
            GetType(DataGridView).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, New Object() {Keys.Enter})
            Assert.Equal("Pris", dgv.CurrentCell.OwningColumn.Name)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub Paste_IntoAnUnboundList_RaisesNoError()
        UI.Prepare()
        Using f As New Form With {.Size = New Size(600, 400)}
            ' The grid is read-only and its rows are added directly, with no data source behind
            ' them.
            Dim dgv As New DataGridViewRemap With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .ReadOnly = True}
            f.Controls.Add(dgv)
            dgv.Columns.Add("Navn", "Navn")
            dgv.Rows.Add("Skjorte")
            f.Show()
            UI.Pump()
            dgv.CurrentCell = dgv.Rows(0).Cells(0)
            Clipboard.SetText("Bukse")
            ' OnKeyDown is protected, so Ctrl+V is sent through reflection. The clipboard holds
            ' "Bukse", but the cell must keep "Skjorte".
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, New Object() {New KeyEventArgs(Keys.Control Or Keys.V)})
            Assert.Equal("Skjorte", dgv.Rows(0).Cells(0).Value)
        End Using
        Assert.Null(UI.LastError)
    End Sub
End Class
