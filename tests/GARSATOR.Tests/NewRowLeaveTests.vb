Imports PELLANOR

''' <summary>
''' A bound grid under Mono keeps in its list exactly the rows the user typed: entering the new row
''' and leaving it untouched adds nothing, and the rows kept are the rows shown.
''' </summary>
Public Class NewRowLeaveTests

    ''' <summary>
    ''' Reads the grid's cells as Navn/Pris strings and skips the empty new row, so the result can
    ''' be compared with Kept.
    ''' </summary>
    Private Shared Function Shown(dgv As DataGridView) As String()
        Return Enumerable.Range(0, dgv.RowCount).Where(Function(i) Not dgv.Rows(i).IsNewRow).Select(Function(i) String.Format("{0}/{1}", dgv.Rows(i).Cells("Navn").Value, dgv.Rows(i).Cells("Pris").Value)).ToArray
    End Function

    ''' <summary>
    ''' Uses the same format as Shown, but reads the bound list or the store; an untyped price
    ''' prints as 0.
    ''' </summary>
    Private Shared Function Kept(list As IEnumerable(Of TestVare)) As String()
        Return list.Select(Function(v) v.Navn & "/" & v.Pris).ToArray
    End Function

    ''' <summary>Types text into the current cell and presses a key (Tab or Enter) the way the user does.</summary>
    Private Shared Sub TypeAndPress(dgv As DataGridView, text As String, key As Keys)
        Assert.True(dgv.BeginEdit(True))
        dgv.EditingControl.Text = text
        dgv.NotifyCurrentCellDirty(True)
        ' ProcessDialogKey is protected, so it is called by reflection on the editing control; Tab
        ' or Enter then commits the cell and moves on, as a real key press does.
        GetType(Control).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv.EditingControl, New Object() {key})
        UI.Pump()
    End Sub

    Private Shared Function MakeGrid(f As Form, list As SmartList(Of TestVare)) As DataGridViewRemap
        ' Columns are not generated from the data source; only Navn and Pris are added, and Shown
        ' reads them by name.
        Dim dgv As New DataGridViewRemap With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False}
        f.Controls.Add(dgv)
        dgv.DataSource = list
        DataGridViewMaker.GenerateColumns("Navn,Pris", dgv)
        f.Show()
        UI.Pump()
        Return dgv
    End Function

    <Fact>
    Public Sub NewRow_EnteredAndLeftWithoutTyping_AddsNoRow()
        UI.Prepare()
        TestVare.ResetStore(New TestVare("1001", "Skjorte", 199D))
        Dim list As New SmartList(Of TestVare)(String.Empty)
        Using f As New Form With {.Size = New Size(600, 400)}
            Dim dgv = MakeGrid(f, list)
            ' Entering and leaving the new row twice checks that a second visit adds nothing
            ' either.
            For i As Integer = 1 To 2
                dgv.CurrentCell = dgv.Rows(dgv.NewRowIndex).Cells("Navn")
                UI.Pump()
                dgv.CurrentCell = dgv.Rows(0).Cells("Navn")
                UI.Pump()
            Next
            Assert.Equal({"Skjorte/199"}, Kept(list))
            ' One data row plus the grid's new row.
            Assert.Equal(2, dgv.RowCount)
            ' The store is checked after AcceptChanges, so an empty row left in the list would
            ' show up there as a second article.
            list.AcceptChanges()
        End Using
        Assert.Equal({"Skjorte/199"}, Kept(TestVare.Store.Values))
        Assert.Null(UI.LastError)
    End Sub

    ''' <summary>Clicking a button (Lagre) from the new row: an untouched row is dropped, a typed one kept.</summary>
    <Fact>
    Public Sub NewRow_LeftForAButton_KeepsOnlyWhatWasTyped()
        UI.Prepare()
        TestVare.ResetStore(New TestVare("1001", "Skjorte", 199D))
        Dim list As New SmartList(Of TestVare)(String.Empty)
        Using f As New Form With {.Size = New Size(600, 400)}
            Dim save As New Button With {.Dock = DockStyle.Bottom}
            f.Controls.Add(save)
            Dim dgv = MakeGrid(f, list)
            ' The grid gets focus first, so moving focus to the button is a real leave of the
            ' grid.
            dgv.Focus()
            dgv.CurrentCell = dgv.Rows(dgv.NewRowIndex).Cells("Navn")
            ' Focus leaves for the button without any typing, so the untouched new row must not be
            ' saved.
            save.Focus()
            UI.Pump()
            list.AcceptChanges()
            Assert.Equal({"Skjorte/199"}, Kept(TestVare.Store.Values))
            dgv.Focus()
            dgv.CurrentCell = dgv.Rows(dgv.NewRowIndex).Cells("Navn")
            Assert.True(dgv.BeginEdit(True))
            ' The text is typed but the edit is never ended; leaving for the button must still
            ' commit it.
            dgv.EditingControl.Text = "Sokker"
            dgv.NotifyCurrentCellDirty(True)
            save.Focus()
            UI.Pump()
            list.AcceptChanges()
            ' No price was typed for Sokker, so it is kept with Pris 0.
            Assert.Equal({"Skjorte/199", "Sokker/0"}, Kept(TestVare.Store.Values))
            Assert.Equal(Kept(TestVare.Store.Values), Shown(dgv))
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub NewRow_TypedAgainAfterAnEdit_GetsItsOwnItem()
        UI.Prepare()
        TestVare.ResetStore(New TestVare("1001", "Skjorte", 199D))
        Dim list As New SmartList(Of TestVare)(String.Empty)
        Using f As New Form With {.Size = New Size(600, 400)}
            Dim dgv = MakeGrid(f, list)
            UI.TypeInCell(dgv, dgv.NewRowIndex, "Navn", "Sokker")
            ' After the Sokker edit ends, NewRowIndex has moved one row down, so this types into a
            ' fresh new row that must become its own item.
            UI.TypeInCell(dgv, dgv.NewRowIndex, "Navn", "Bukse")
            dgv.CurrentCell = dgv.Rows(0).Cells("Navn")
            UI.Pump()
            Assert.Equal({"Skjorte/199", "Sokker/0", "Bukse/0"}, Shown(dgv))
            Assert.Equal(Shown(dgv), Kept(list))
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub Rows_TypedEditedAndDeleted_AreTheRowsKeptAndSaved()
        UI.Prepare()
        TestVare.ResetStore(New TestVare("1001", "Skjorte", 199D))
        Dim list As New SmartList(Of TestVare)(String.Empty)
        Using f As New Form With {.Size = New Size(600, 400)}
            Dim dgv = MakeGrid(f, list)
            dgv.CurrentCell = dgv.Rows(dgv.NewRowIndex).Cells("Navn")
            ' Each call types into whichever cell the previous key press left current; the
            ' assertion below fixes that the pairs end up as Sokker/25 and Bukse/300.
            TypeAndPress(dgv, "Sokker", Keys.Tab)
            TypeAndPress(dgv, "25", Keys.Tab)
            TypeAndPress(dgv, "Bukse", Keys.Enter)
            TypeAndPress(dgv, "300", Keys.Enter)
            dgv.CurrentCell = dgv.Rows(0).Cells("Pris")
            ' Editing the price of an existing row changes that item in place; it adds no row.
            TypeAndPress(dgv, "150", Keys.Tab)
            Assert.Equal({"Skjorte/150", "Sokker/25", "Bukse/300"}, Shown(dgv))
            Assert.Equal(Shown(dgv), Kept(list))
            ' Deleting index 2 must remove Bukse from the list as well as from the grid.
            UI.DeleteRow(dgv, 2)
            UI.Pump()
            ' The new item takes the deleted row's place at the end.
            UI.TypeInCell(dgv, dgv.NewRowIndex, "Navn", "Hatt")
            dgv.CurrentCell = dgv.Rows(0).Cells("Navn")
            UI.Pump()
            Assert.Equal({"Skjorte/150", "Sokker/25", "Hatt/0"}, Shown(dgv))
            Assert.Equal(Shown(dgv), Kept(list))
            list.AcceptChanges()
        End Using
        ' The store ends with the edited price 150 and without Bukse.
        Assert.Equal({"Skjorte/150", "Sokker/25", "Hatt/0"}, Kept(TestVare.Store.Values))
        Assert.Null(UI.LastError)
    End Sub

    ''' <summary>In an empty list the row typed goes in the column the user chose, not the first one.</summary>
    <Fact>
    Public Sub NewRow_OfAnEmptyList_TypedInTheSecondColumn_KeepsTheColumn()
        UI.Prepare()
        TestVare.ResetStore()
        Dim list As New SmartList(Of TestVare)(String.Empty)
        Using f As New Form With {.Size = New Size(600, 400)}
            Dim dgv = MakeGrid(f, list)
            ' Only Pris is typed, so Navn must stay empty and must not take the price.
            UI.TypeInCell(dgv, dgv.NewRowIndex, "Pris", "25")
            ' An empty Navn shows as nothing before the slash.
            Assert.Equal({"/25"}, Shown(dgv))
            Assert.Equal(Shown(dgv), Kept(list))
        End Using
        Assert.Null(UI.LastError)
    End Sub
End Class
