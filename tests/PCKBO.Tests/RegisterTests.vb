Imports PELLANOR

''' <summary>
''' Reglene i registrene: leverandørnummer ved AutoNewNo, alternativene som følger varegruppen, og
''' filtre som har sin egen sortering.
''' </summary>
Public Class RegisterTests

    ''' <summary>
    ''' Saves the supplier and returns a fresh copy loaded by ID, so the assertions check the number
    ''' as it was stored rather than the value held in memory.
    ''' </summary>
    Private Shared Function NewSupplier(ByVal Name As String, ByVal SupplierNo As String, ByVal AutoNewNo As Boolean) As Supplier
        Dim s As New Supplier With {.Name = Name, .SupplierNo = SupplierNo, .AutoNewNo = AutoNewNo}
        s.Save()
        Return New Supplier(s.ID)
    End Function

    <Fact>
    Public Sub AutoNewNo_gives_a_supplier_without_number_the_next_free_one()
        ' CreateCurrentDatabase gives the test an empty database and resets the shared Setup
        ' state. Convert.CheckDatabase has to follow it so that the tables exist before anything
        ' is saved.
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        NewSupplier("Grossisten", "7", False)
        ' "IMP" is not numeric. The expected "8" after "7" means the next free number is one above
        ' the highest numeric number (7 + 1), and text numbers are ignored.
        NewSupplier("Importøren", "IMP", False)
        Assert.Equal("8", NewSupplier("Bakeriet", "", True).SupplierNo)
        ' Et nummer som er gitt, beholdes; uten AutoNewNo forblir nummeret tomt.
        Assert.Equal("20", NewSupplier("Meieriet", "20", True).SupplierNo)
        Assert.Equal("", NewSupplier("Bryggeriet", "", False).SupplierNo)
        ' "20" was given explicitly just before, so the expected next number is 21, not 9. The
        ' number follows the highest existing one and does not fill the gap.
        Assert.Equal("21", NewSupplier("Slakteriet", "", True).SupplierNo)
    End Sub

    <Fact>
    Public Sub A_main_group_keeps_its_alternatives_and_takes_them_along_when_deleted()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim g As New MainGroup With {.Name = "Kaffe"}
        ' The alternative is added to a group that has not been saved yet. The single
        ' AcceptChanges call must store both the group and its alternatives.
        Dim a = g.Alternatives.AddNew()
        a.Alternative = "Stor"
        a.PriceChange = 10
        g.AcceptChanges()

        ' Reloading by ID shows that the alternative was stored under the new group.
        Dim r As New MainGroup(g.ID)
        Assert.Equal({"Stor"}, r.Alternatives.Select(Function(x) x.Alternative).ToArray)
        ' En endring i alternativene alene lagres med gruppen.
        r.Alternatives(0).PriceChange = 15
        r.AcceptChanges()
        Assert.Equal(15D, (New MainGroup(g.ID)).Alternatives(0).PriceChange)

        r.Delete()
        ' Fetch returns False when no row matches the where text.
        Assert.False((New MainGroup).Fetch("MainGroupID=" & g.ID))
        ' The alternatives rows for the group must be gone as well, not only the group row.
        Assert.Empty(New SmartList(Of ArticleGroupAlternative)("MainGroupID=" & g.ID))
    End Sub

    <Fact>
    Public Sub A_filter_with_its_own_order_by_is_sorted_by_it()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        ' The sizes are saved in the order 3, 1, 2, so insertion order differs from Code order.
        For Each c In {"3", "1", "2"}
            Dim s As New Size With {.Name = "Str " & c, .Code = c}
            s.Save()
        Next
        Assert.Equal({"1", "2", "3"}, New SmartList(Of Size)("1=1 order by Code").Select(Function(s) s.Code).ToArray)
        ' Without an order by in the filter, the rows come back in insertion order here: 3, 1, 2.
        Assert.Equal({"3", "1", "2"}, New SmartList(Of Size)("Code<>'x'").Select(Function(s) s.Code).ToArray)
    End Sub
End Class
