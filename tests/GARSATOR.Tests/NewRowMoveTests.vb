Imports PELLANOR

''' <summary>
''' The grid's new row under Mono: a user who deletes the last row (or clicks into the new row) and
''' then clicks another column of the new row before typing gets one new item, not an error.
''' </summary>
Public Class NewRowMoveTests

    <Fact>
    Public Sub LastRowDeleted_ThenAnotherColumnOfTheNewRowTyped_AddsOneItem()
        UI.Prepare()
        TestVare.ResetStore(New TestVare("1001", "Skjorte", 199D), New TestVare("1002", "Bukse", 399D))
        Dim list As New SmartList(Of TestVare)(String.Empty)
        Using f As New Form With {.Size = New Size(600, 400), .Name = "NewRowMoveForm"}
            Dim dgv As New DataGridViewRemap With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False}
            f.Controls.Add(dgv)
            dgv.DataSource = list
            DataGridViewMaker.GenerateColumns("Navn,Pris", dgv)
            f.Show()
            UI.Pump()
            UI.DeleteRow(dgv, 1)
            UI.Pump()
            UI.TypeInCell(dgv, dgv.NewRowIndex, "Pris", "25")
            dgv.CurrentCell = dgv.Rows(0).Cells("Navn")
            Assert.Equal({"Skjorte/199", "/25"}, list.Select(Function(v) v.Navn & "/" & v.Pris).ToArray)
        End Using
        Assert.Null(UI.LastError)
    End Sub
End Class
