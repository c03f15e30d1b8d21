Imports PELLANOR
Imports Touch

Public Class TouchSearchTests

    ''' <summary>
    ''' Each call resets the TestVare store to four articles and builds a new list, so no test sees
    ''' another test's items.
    ''' </summary>
    Private Shared Function Articles() As SmartList(Of TestVare)
        TestVare.ResetStore(New TestVare("1001", "Skjorte", 199D), New TestVare("1002", "Bukse", 499D), New TestVare("1003", "Sokker", 49D), New TestVare("1004", "Genser", 599D))
        Return New SmartList(Of TestVare)(String.Empty)
    End Function

    <Fact>
    Public Sub FindsTheTypedNameAndGivesThatItem()
        UI.Prepare()
        Using f As New TouchSearch(Of TestVare)(Articles()) With {.SortProperty = "Navn"}
            f.Show()
            UI.Pump()
            ' "Sok" is expected to match only Sokker (1003). OK then closes the form with that
            ' item.
            UI.Find(Of TextBox)(f, "TextBox1").Text = "Sok"
            UI.Find(Of Button)(f, "OK_Button").PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal("1003", f.SelectedItem.Varenr)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub NoMatchLeavesNothingToChoose()
        UI.Prepare()
        Using f As New TouchSearch(Of TestVare)(Articles()) With {.SortProperty = "Navn"}
            f.Show()
            UI.Pump()
            Dim box = UI.Find(Of TextBox)(f, "TextBox1")
            box.Text = "Zz"
            ' Text that matches nothing is expected to turn red.
            Assert.Equal(Color.Red, box.ForeColor)
            UI.Find(Of Button)(f, "OK_Button").PerformClick()
            ' With no match, OK is expected to leave DialogResult as None and SelectedItem as
            ' Nothing.
            Assert.Equal(DialogResult.None, f.DialogResult)
            Assert.Null(f.SelectedItem)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub AColumnFilterOffersTheValuesAlsoWhenAnItemHasNone()
        UI.Prepare()
        ' Article 1002 has no name. The test checks that the name filter still works when one item
        ' has none.
        TestVare.ResetStore(New TestVare("1001", "Skjorte", 199D), New TestVare("1002", Nothing, 499D), New TestVare("1003", "Sokker", 49D))
        Using f As New TouchSearch(Of TestVare)(New SmartList(Of TestVare)(String.Empty)) With {.SortProperty = "Varenr"}
            f.Show()
            UI.Pump()
            Dim offered As String() = Nothing
            ' The picker opens modally when the filter button is clicked, so the handler is
            ' registered first. It copies the offered values and closes the picker so the click
            ' returns.
            UI.WhenShown(Of GARSATOR.ButtonSelectForm(Of String))(Sub(picker)
                                                              offered = picker.Items.ToArray
                                                              picker.Close()
                                                          End Sub)
            ' Each filter button carries its DataGridViewColumn in Tag; the test picks the button
            ' for the Navn column.
            Dim nameFilter = UI.Find(Of FlowLayoutPanel)(f, "FlowLayoutPanel1").Controls.OfType(Of Button).Single(Function(b) CType(b.Tag, DataGridViewColumn).DataPropertyName = "Navn")
            nameFilter.PerformClick()
            ' Only the two existing names are expected, and the item without a name adds no entry.
            Assert.Equal({"Skjorte", "Sokker"}, offered)
        End Using
        Assert.Null(UI.LastError)
    End Sub
End Class
