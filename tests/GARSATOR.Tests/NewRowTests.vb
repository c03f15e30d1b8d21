Imports PELLANOR

Public Class NewRowTests

    <Fact>
    Public Sub NewRow_TypedByTheUser_IsAddedOnceToTheList()
        UI.Prepare()
        TestVare.ResetStore(New TestVare("1001", "Skjorte", 199D))
        Dim list As New SmartList(Of TestVare)(String.Empty)
        Using f As New Form With {.Size = New Size(600, 400), .Name = "NewRowForm"}
            Dim dgv As New DataGridViewRemap With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False}
            f.Controls.Add(dgv)
            dgv.DataSource = list
            DataGridViewMaker.GenerateColumns("Navn,Pris", dgv)
            f.Show()
            UI.Pump()
            ' Typing into the new row creates the item, which then sits at index 1.
            UI.TypeInCell(dgv, dgv.NewRowIndex, "Navn", "Sokker")
            ' Row 1 is addressed directly, so the price must go onto the same item and must not
            ' add a second one.
            UI.TypeInCell(dgv, 1, "Pris", "25")
            dgv.CurrentCell = dgv.Rows(0).Cells("Navn")
            Assert.Equal({"Skjorte/199", "Sokker/25"}, list.Select(Function(v) v.Navn & "/" & v.Pris).ToArray)
        End Using
        Assert.Null(UI.LastError)
    End Sub
End Class
