Imports PELLANOR

''' <summary>
''' Registerskjermbildene (varegrupper, enheter, produsenter, lagre, størrelser, farger, ...): brukeren
''' legger til, endrer og sletter rader i rutenettet og lagrer med OK; åpnes skjermbildet igjen, står
''' radene der. Skjermbildene bak lisensen åpnes direkte.
''' </summary>
Public Class RegisterTests

    ''' <summary>
    ''' Holds the last exception that Application.ThreadException reported from the UI message loop.
    ''' Such an exception would otherwise be swallowed, so each test sets this to Nothing, hooks
    ''' KeepError, and finally asserts it is still Null. The field is Shared, so the reset is what
    ''' keeps one test's error from failing another.
    ''' </summary>
    Private Shared mLastError As Exception

    ''' <summary>Skriver i en celle slik brukeren gjør: begynn redigering, skriv, avslutt.</summary>
    Private Shared Sub Type(ByVal grid As DataGridView, ByVal row As Integer, ByVal column As String, ByVal text As String)
        ' Passing NewRowIndex here types into the grid's new row, and committing that row makes
        ' the grid add a fresh new row below it.
        grid.CurrentCell = grid.Rows(row).Cells(column)
        ' BeginEdit(True) selects the cell's existing text so the assigned text replaces it. The
        ' call returns False, and the assert fails, if the cell cannot be edited.
        Assert.True(grid.BeginEdit(True))
        grid.EditingControl.Text = text
        ' Marks the cell as changed, as a keystroke would, before EndEdit pushes the editing
        ' control's text into the cell and its bound item.
        grid.NotifyCurrentCellDirty(True)
        ' EndEdit returns False when the grid refuses the value, for example when it cannot be
        ' converted to the column type, so a refused value fails the test here.
        Assert.True(grid.EndEdit())
    End Sub

    ''' <summary>Merker raden og trykker Delete.</summary>
    Private Shared Sub Delete(ByVal grid As DataGridView, ByVal row As Integer)
        ' Only this row is selected, so Delete removes exactly one row.
        grid.CurrentCell = grid.Rows(row).Cells(0)
        grid.ClearSelection()
        grid.Rows(row).Selected = True
        ' OnKeyDown is protected, so reflection calls it with Keys.Delete. This makes the grid
        ' take the same deletion path as a real key press, not Rows.RemoveAt.
        GetType(DataGridView).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New KeyEventArgs(Keys.Delete)})
        ' Leaves the grid on row 0. In AddEditDelete row 1 is deleted, so row 0 is the only data
        ' row left when OK is pressed.
        grid.CurrentCell = grid.Rows(0).Cells(0)
    End Sub

    ''' <summary>
    ''' Åpner skjermbildet, gjør work på rutenettet, trykker OK (som lagrer og lukker) og gir
    ''' tilbake verdiene i kolonnen slik de står når skjermbildet åpnes igjen.
    ''' </summary>
    Private Shared Function Edit(Of TForm As {Form, New})(ByVal grid As String, ByVal ok As String, ByVal column As String, ByVal work As Action(Of DataGridView)) As String()
        ' The first instance does the work and is closed by OK. Using disposes it even if OK only
        ' hid it.
        Using f As New TForm
            f.Show()
            Pump()
            work(Find(Of DataGridView)(f, grid))
            Find(Of Button)(f, ok).PerformClick()
            Pump()
            ' Checked after Pump because closing may only be processed by the message loop; OK is
            ' expected either to dispose or to hide the form.
            Assert.True(f.IsDisposed OrElse Not f.Visible, "OK lukker ikke skjermbildet")
        End Using
        ' A second, fresh instance loads from the database, so the result shows what was saved,
        ' not the first form's rows in memory.
        Using f As New TForm
            f.Show()
            Pump()
            Dim g = Find(Of DataGridView)(f, grid)
            ' The new-row placeholder is left out. Values come back as formatted strings in grid
            ' order, for example {"Alfa", "Beta"} after the first pass of AddEditDelete.
            Return g.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(column).FormattedValue)).ToArray
        End Using
    End Function

    ''' <summary>
    ''' Det brukeren gjør i hvert register: to nye rader lagres; så endres den første og den andre
    ''' slettes.
    ''' </summary>
    Private Shared Sub AddEditDelete(Of TForm As {Form, New})(ByVal grid As String, ByVal ok As String, ByVal column As String)
        ' Each run starts from an empty database, so the first pass sees no rows and the expected
        ' arrays can be exact.
        NewDatabase()
        mLastError = Nothing
        ' Hooked before any form opens and removed in Finally, so a failed assert does not leave
        ' the handler attached for later tests.
        AddHandler Application.ThreadException, AddressOf KeepError
        Try
            ' Each Type commits its row and moves NewRowIndex down one place, so "Beta" goes into
            ' the next new row and is saved after "Alfa".
            Assert.Equal({"Alfa", "Beta"}, Edit(Of TForm)(grid, ok, column, Sub(g)
                                                                                   Type(g, g.NewRowIndex, column, "Alfa")
                                                                                   Type(g, g.NewRowIndex, column, "Beta")
                                                                               End Sub))
            ' This pass depends on the first one's saved rows: row 0 is "Alfa" and row 1 is
            ' "Beta". The rename comes before the delete, so index 1 still points at "Beta"; the
            ' reopened form must then show only "Alfa 2".
            Assert.Equal({"Alfa 2"}, Edit(Of TForm)(grid, ok, column, Sub(g)
                                                                             Type(g, 0, column, "Alfa 2")
                                                                             Delete(g, 1)
                                                                         End Sub))
            Assert.Null(mLastError)
        Finally
            RemoveHandler Application.ThreadException, AddressOf KeepError
        End Try
    End Sub

    ''' <summary>
    ''' Keeps only the most recent exception, overwriting any earlier one.
    ''' </summary>
    Private Shared Sub KeepError(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        mLastError = e.Exception
    End Sub

    <Fact>
    Public Sub MainGroups_are_kept()
        AddEditDelete(Of GaldeRel.MainGroupForm)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub ArticleGroup2s_are_kept()
        AddEditDelete(Of GaldeRel.ArticleGroup2Form)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub ArticleGroup3s_are_kept()
        AddEditDelete(Of GaldeRel.ArticleGroup3Form)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub Units_are_kept()
        AddEditDelete(Of GaldeRel.UnitsForm)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub Manufacturers_are_kept()
        AddEditDelete(Of GaldeRel.ManufacturersForm)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub ProductLines_are_kept()
        AddEditDelete(Of GaldeRel.ProductLinesForm)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub ArticleCategories_are_kept()
        ' Same steps as the other registers; this form's grid has a different name.
        AddEditDelete(Of GaldeRel.ArticleCategoriesForm)("DataGridViewRemap13", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub Sizes_are_kept()
        AddEditDelete(Of GaldeRel.SizeForm)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub Colors_are_kept()
        AddEditDelete(Of GaldeRel.ColorForm)("DataGridView1", "Button1", "Name")
    End Sub

    <Fact>
    Public Sub Locations_are_kept()
        AddEditDelete(Of GaldeRel.LocationForm)("DataGridView1", "Button1", "Name")
    End Sub

    ''' <summary>
    ''' Et hode-/linjeskjermbilde (to rutenett over samme liste, linjerutenettet med DataMember) i en
    ''' tom database: brukeren legger til den første raden og en linje under den; OK lagrer, og raden
    ''' og linjen står der når skjermbildet åpnes igjen.
    ''' </summary>
    Private Shared Sub AddWithLine(Of TForm As {Form, New})(ByVal grid As String, ByVal lineGrid As String, ByVal ok As String, ByVal column As String, ByVal lineColumn As String)
        NewDatabase()
        mLastError = Nothing
        AddHandler Application.ThreadException, AddressOf KeepError
        Try
            Using f As New TForm
                f.Show()
                Pump()
                Dim g = Find(Of DataGridView)(f, grid)
                Dim lines = Find(Of DataGridView)(f, lineGrid)
                ' The header row is typed first so the lines grid, bound through DataMember to the
                ' current header, has a parent to hold the line.
                Type(g, g.NewRowIndex, column, "Alfa")
                ' "12" is typed as text; EndEdit in Type converts it to the column's type.
                Type(lines, lines.NewRowIndex, lineColumn, "12")
                Find(Of Button)(f, ok).PerformClick()
                Pump()
            End Using
            Using f As New TForm
                f.Show()
                Pump()
                Dim g = Find(Of DataGridView)(f, grid)
                Dim lines = Find(Of DataGridView)(f, lineGrid)
                ' Exactly one header and one line must come back. After reopening, the lines grid
                ' shows the lines of the current header, which is the only row, "Alfa".
                Assert.Equal({"Alfa"}, g.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(column).FormattedValue)).ToArray)
                Assert.Equal({"12"}, lines.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(lineColumn).FormattedValue)).ToArray)
            End Using
            Assert.Null(mLastError)
        Finally
            RemoveHandler Application.ThreadException, AddressOf KeepError
        End Try
    End Sub

    <Fact>
    Public Sub PostingGroups_and_their_lines_are_kept()
        ' On this form OK is Button5 and both grids are the Remap kind.
        AddWithLine(Of GaldeRel.PostingGroupForm)("DataGridViewRemap1", "DataGridViewRemap2", "Button5", "Name", "Account")
    End Sub

    <Fact>
    Public Sub LabelLayouts_and_their_fields_are_kept()
        AddWithLine(Of GaldeRel.LabelLayoutsForm)("DataGridView1", "DataGridView2", "Button1", "Name", "X")
    End Sub

    ''' <summary>
    ''' Brukeren sletter den eneste bokføringsgruppen (linjerutenettet følger den) og legger til en ny med
    ''' en linje; OK lagrer bare den nye.
    ''' </summary>
    <Fact>
    Public Sub The_only_posting_group_deleted_and_a_new_one_added_is_kept()
        NewDatabase()
        mLastError = Nothing
        AddHandler Application.ThreadException, AddressOf KeepError
        Try
            Assert.Equal({"Beta"}, Edit(Of GaldeRel.PostingGroupForm)("DataGridViewRemap1", "Button5", "Name", Sub(g)
                                                                                                                   Dim lines = Find(Of DataGridView)(g.FindForm, "DataGridViewRemap2")
                                                                                                                   ' "Alfa" and its line are added and then deleted
                                                                                                                   ' within the same session, before anything is saved.
                                                                                                                   Type(g, g.NewRowIndex, "Name", "Alfa")
                                                                                                                   Type(lines, lines.NewRowIndex, "Account", "1")
                                                                                                                   ' Only the freshly added row 0 is selected, and the
                                                                                                                   ' protected OnKeyDown gets Delete as a real key
                                                                                                                   ' press would. Lines bound to the header are
                                                                                                                   ' expected to go with it.
                                                                                                                   g.CurrentCell = g.Rows(0).Cells(0)
                                                                                                                   g.Rows(0).Selected = True
                                                                                                                   GetType(DataGridView).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New KeyEventArgs(Keys.Delete)})
                                                                                                                   ' With row 0 deleted the grid has no data rows, so
                                                                                                                   ' the new row index points at the first position
                                                                                                                   ' again; "Beta" goes there and line "2" goes under
                                                                                                                   ' it.
                                                                                                                   Type(g, g.NewRowIndex, "Name", "Beta")
                                                                                                                   Type(lines, lines.NewRowIndex, "Account", "2")
                                                                                                               End Sub))
            ' Any exception the UI thread raised while deleting the header that had lines fails
            ' the test here.
            Assert.Null(mLastError)
        Finally
            RemoveHandler Application.ThreadException, AddressOf KeepError
        End Try
    End Sub

End Class
