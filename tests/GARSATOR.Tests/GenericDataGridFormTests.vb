Imports PELLANOR

Public Class GenericDataGridFormTests

    <Fact>
    Public Sub EditsASmartList_AddChangeDeleteAndSave()
        UI.Prepare()
        TestVare.ResetStore(New TestVare("1001", "Skjorte", 199D), New TestVare("1002", "Bukse", 499D), New TestVare("1003", "Sokker", 49D))
        Dim list As New SmartList(Of TestVare)(String.Empty)
        Using f As New GenericDataGridForm With {.Items = list, .CanAdd = True, .CanEdit = True, .CanDelete = True}
            f.Show()
            UI.Pump()
            Dim dgv = CType(f.Controls.Find("DataGridView1", True)(0), DataGridView)
            Assert.Equal("Varer", f.Text)
            Assert.Contains(dgv.Columns.Cast(Of DataGridViewColumn), Function(c) c.DataPropertyName = "Navn")
            ' change a price, add a row, delete a row
            UI.TypeInCell(dgv, 1, "Pris", "450")
            ' (Mono's grid can't commit a row typed into its new-row line, so the row is added
            ' through the grid's currency manager, as the new-row line does on .NET)
            Dim cm = CType(f.BindingContext(dgv.DataSource, dgv.DataMember), CurrencyManager)
            cm.AddNew()
            cm.EndCurrentEdit()
            UI.TypeInCell(dgv, list.Count - 1, "Navn", "Genser")
            UI.TypeInCell(dgv, list.Count - 1, "Varenr", "1004")
            UI.DeleteRow(dgv, 2)
            ' the paint draws the add/edit/delete icons from the resources
            Using bmp As New Bitmap(f.Width, f.Height)
                f.DrawToBitmap(bmp, New Rectangle(0, 0, f.Width, f.Height))
            End Using
            f.Close()
        End Using
        Assert.True(list.IsChanged)
        list.AcceptChanges()
        Dim stored = TestVare.Store.Values.ToList
        Assert.Equal({"Skjorte", "Bukse", "Genser"}, stored.Select(Function(v) v.Navn).ToArray)
        Assert.Equal(450D, stored(1).Pris)
        Assert.Equal("1004", stored(2).Varenr)
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub CommandButton_OnTheNewRowLineGivesNoItem()
        UI.Prepare()
        TestVare.ResetStore()
        Dim list As New SmartList(Of TestVare)(String.Empty)
        Dim pressed As New List(Of Object)
        Using f As New GenericDataGridForm With {.Items = list, .CanAdd = True, .CanEdit = True, .CommandButtonText = "Velg"}
            AddHandler f.CommandButtonPressed, Sub(item) pressed.Add(item)
            f.Show()
            UI.Pump()
            ' the user clicks the grid's new-row line, then the command button
            Dim dgv = CType(f.Controls.Find("DataGridView1", True)(0), DataGridView)
            dgv.CurrentCell = dgv.Rows(0).Cells(0)
            CType(f.Controls.Find("Button2", True)(0), Button).PerformClick()
            f.Close()
        End Using
        Assert.Empty(pressed)
        Assert.Null(UI.LastError)
    End Sub
End Class
