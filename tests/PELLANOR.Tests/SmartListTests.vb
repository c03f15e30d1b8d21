''' <summary>
''' Exercises SmartList(Of MemArticle) the way a bound grid uses it: sorting and searching the
''' sorted column, the filter language, change tracking through AcceptChanges, and cancelling a new
''' row. Fruits builds a fresh four-item list for each test, so no test sees another's sorting,
''' filtering or removals. Filter applies one FilterExpression on a property looked up by name,
''' reads the visible names in list order through Names, then removes the filter so the next call
''' starts from all items. MemArticle's shared Saved and Deleted lists are cleared before each
''' AcceptChanges whose effect is checked.
''' </summary>
Public Class SmartListTests

    ''' <summary>
    ''' Prices 30, 10, 25, 15 and costs 30, 8, 20, 15. The insertion order Pære, Eple, Banan,
    ''' Appelsin is the unsorted order many asserts expect.
    ''' </summary>
    Private Shared Function Fruits() As SmartList(Of MemArticle)
        Dim list As New SmartList(Of MemArticle)
        list.Add(New MemArticle("Pære", 30, 30))
        list.Add(New MemArticle("Eple", 10, 8))
        list.Add(New MemArticle("Banan", 25, 20))
        list.Add(New MemArticle("Appelsin", 15, 15))
        Return list
    End Function

    Private Shared Function Names(list As IEnumerable(Of MemArticle)) As String
        Return String.Join(",", list.Select(Function(a) a.Name))
    End Function

    ''' <summary>
    ''' Find(prop, True) ignores case when looking up the property name.
    ''' </summary>
    Private Shared Function Filter(list As SmartList(Of MemArticle), prop As String, expression As String) As String
        list.SetFilter(New FilterExpression(FilterOperation.And, list.GetItemProperties(Nothing).Find(prop, True), expression))
        Dim result = Names(list)
        list.RemoveFilter()
        Return result
    End Function

    <Fact>
    Public Sub SortsAndFindsOnTheSortedColumn()
        Dim list = Fruits()
        Dim props = list.GetItemProperties(Nothing)
        list.ApplySort(props.Find("Name", True), ListSortDirection.Ascending)
        Assert.Equal("Appelsin,Banan,Eple,Pære", Names(list))

        Dim i As Integer
        ' "ep" matches Eple as a prefix at sorted index 2. With the third argument True, the whole
        ' value must match ignoring case, so "ep" fails and "EPLE" finds index 2.
        Assert.True(list.FindSortedProperty("ep", i))
        Assert.Equal(2, i)
        Assert.False(list.FindSortedProperty("ep", i, True))
        Assert.True(list.FindSortedProperty("EPLE", i, True))
        Assert.Equal(2, i)

        list.ApplySort(props.Find("Price", True), ListSortDirection.Descending)
        Assert.Equal("Pære,Banan,Appelsin,Eple", Names(list))
        ' Sorted descending by price as 30, 25, 15, 10, so "15" is found at index 2.
        Assert.True(list.FindSortedProperty("15", i))
        Assert.Equal(2, i)
    End Sub

    <Fact>
    Public Sub FindsTheOnlyItemOnTheSortedColumn()
        Dim list As New SmartList(Of MemArticle)
        list.Add(New MemArticle("Eple", 10))
        Dim props = list.GetItemProperties(Nothing)
        list.ApplySort(props.Find("Name", True), ListSortDirection.Ascending)

        Assert.Equal(0, CType(list, IBindingList).Find(props.Find("Name", True), "Eple"))
    End Sub

    <Fact>
    Public Sub FindsPastARowWithNoValueOnTheSortedColumn()
        Dim list As New SmartList(Of MemArticle)
        list.Add(New MemArticle("Eple", 10))
        list.Add(New MemArticle(Nothing, 5))
        list.Add(New MemArticle("Banan", 25))
        ' Banan is found at index 1, so the row with no name sorts ahead of it and the search has
        ' to step past that row.
        list.ApplySort(list.GetItemProperties(Nothing).Find("Name", True), ListSortDirection.Ascending)

        Dim i As Integer
        Assert.True(list.FindSortedProperty("ba", i))
        Assert.Equal(1, i)
        Assert.True(list.FindSortedProperty("BANAN", i, True))
        Assert.Equal(1, i)
    End Sub

    <Fact>
    Public Sub FiltersWithTheFilterLanguage()
        Dim list = Fruits()
        ' Worked against prices 30, 10, 25, 15: ">20" keeps 30 and 25, and "10-15" keeps both ends
        ' of the range. "#an" keeps exactly the names "*an" drops. "¤Cost" compares each item's
        ' Price with its own Cost: "#=" keeps Pære (30/30) and Appelsin (15/15), and "#10" keeps
        ' Eple (10/8) and Banan (25/20).
        Assert.Equal("Pære,Banan", Filter(list, "Price", ">20"))
        Assert.Equal("Eple,Appelsin", Filter(list, "Price", "<20"))
        Assert.Equal("Eple,Appelsin", Filter(list, "Price", "10-15"))
        Assert.Equal("Eple,Banan", Filter(list, "Name", "eple;banan"))
        Assert.Equal("Pære,Banan,Appelsin", Filter(list, "Name", "!eple"))
        Assert.Equal("Banan", Filter(list, "Name", "*an"))
        Assert.Equal("Pære,Eple,Appelsin", Filter(list, "Name", "#an"))
        Assert.Equal("Banan", Filter(list, "Name", "~bannan"))
        Assert.Equal("Pære,Appelsin", Filter(list, "Price", "¤Cost#="))
        Assert.Equal("Eple,Banan", Filter(list, "Price", "¤Cost#10"))
        ' Every Filter call removed its filter again, so all four items are visible.
        Assert.Equal(4, list.Count)

        ' Two filters narrow each other; removing one brings back what only it hid.
        Dim props = list.GetItemProperties(Nothing)
        Dim byPrice As New FilterExpression(FilterOperation.And, props.Find("Price", True), ">12")
        Dim byName As New FilterExpression(FilterOperation.And, props.Find("Name", True), "*a")
        ' ">12" keeps Pære, Banan and Appelsin, and "*a" then drops Pære. Removing only byName
        ' brings Pære back.
        list.SetFilter(byPrice, byName)
        Assert.True(list.IsFiltered)
        Assert.Equal("Banan,Appelsin", Names(list))
        list.RemoveFilter({byName})
        Assert.Equal("Pære,Banan,Appelsin", Names(list))
        list.RemoveFilter()
        Assert.False(list.IsFiltered)
        Assert.Equal(4, list.Count)
    End Sub

    <Fact>
    Public Sub FilterWithATrailingSemicolonKeepsTheTypedValue()
        Dim list = Fruits()
        ' An empty part, at the end or between two values, does not widen the match.
        Assert.Equal("Eple", Filter(list, "Name", "eple;"))
        Assert.Equal("Eple,Banan", Filter(list, "Name", "eple;;banan"))
    End Sub

    <Fact>
    Public Sub FilterWithARangeFirstKeepsAValueBelowIt()
        Dim list = Fruits()
        ' "20-30;10" keeps 30 and 25 plus 10, shown in list order. In "20-22;10-15" the first
        ' range matches nothing and the second keeps 10 and 15.
        Assert.Equal("Pære,Eple,Banan", Filter(list, "Price", "20-30;10"))
        Assert.Equal("Eple,Appelsin", Filter(list, "Price", "20-22;10-15"))
    End Sub

    <Fact>
    Public Sub FindsDuplicates()
        Dim list = Fruits()
        list.Add(New MemArticle("Kiwi", 25))
        ' "|" keeps items whose price occurs more than once: Banan and Kiwi both cost 25.
        Assert.Equal("Banan,Kiwi", Filter(list, "Price", "|"))
    End Sub

    <Fact>
    Public Sub TracksChangesAndAcceptsSavesAndDeletes()
        Dim list = Fruits()
        ' Newly added items count as changed. AcceptChanges saves them in list order, and the IDs
        ' from MemArticle.SaveMe are all above 0.
        Assert.True(list.IsChanged)
        MemArticle.Saved.Clear()
        list.AcceptChanges()
        Assert.False(list.IsChanged)
        Assert.Equal("Pære,Eple,Banan,Appelsin", String.Join(",", MemArticle.Saved))
        Assert.All(list, Sub(a) Assert.True(a.ID > 0))
        Assert.All(list, Sub(a) Assert.Equal(IObjectBase.ObjectStateEnum.Unchanged, a.ObjectState))

        ' list(1) is Eple, the only item modified, so it is the only one saved next. The item
        ' removed at index 3 waits in DeletedItems until AcceptChanges deletes it.
        list(1).Price = 11
        Assert.True(list.IsChanged)
        Dim gone = list(3)
        Dim goneId = gone.ID
        list.RemoveAt(3)
        Assert.Same(gone, list.DeletedItems.Single)

        MemArticle.Saved.Clear()
        MemArticle.Deleted.Clear()
        list.AcceptChanges()
        Assert.Equal("Eple", String.Join(",", MemArticle.Saved))
        Assert.Equal({goneId}, MemArticle.Deleted)
        Assert.Empty(list.DeletedItems)
        Assert.False(list.IsChanged)

        ' An invalid item makes the list invalid, and it is not saved.
        list(0).Name = String.Empty
        ' An empty name makes the item invalid, and AcceptChanges refuses an invalid list with a
        ' WarningException.
        Assert.False(list.IsValid)
        Assert.Throws(Of WarningException)(Sub() list.AcceptChanges())
        list(0).Name = "Pære"
        Assert.True(list.IsValid)
    End Sub

    <Fact>
    Public Sub CancelledNewRowIsNotDeleted()
        Dim list = Fruits()
        Dim bl As IBindingList = list
        ' AddNew appends a fifth row, and CancelNew at its index 4 takes it out again without
        ' adding it to DeletedItems, so no delete follows for it.
        bl.AddNew()
        Assert.Equal(5, list.Count)
        CType(list, ICancelAddNew).CancelNew(4)
        Assert.Equal(4, list.Count)
        Assert.Empty(list.DeletedItems)
    End Sub
    ''' <summary>A master item whose detail list a grid binds to through a DataMember.</summary>
    Public Class Basket
        ''' <summary>
        ''' A list-typed property, so Basket items expose a nested list to binding.
        ''' </summary>
        Public ReadOnly Property Fruits As New SmartList(Of MemArticle)
    End Class

    ''' <summary>
    ''' A nested list (a grid's DataMember) is described by its items' properties; under Mono the
    ''' list type was taken for a list and gave RuntimeType's, and a lines grid got no columns.
    ''' </summary>
    <Fact>
    Public Sub NestedListIsDescribedByItsItems()
        Dim baskets As New SmartList(Of Basket)
        ' Passing the Fruits descriptor as the list accessor asks for the properties of the nested
        ' list's items, where MemArticle's Price must appear.
        Dim member = baskets.GetItemProperties(Nothing).Find("Fruits", True)
        Assert.NotNull(baskets.GetItemProperties({member}).Find("Price", True))
    End Sub

End Class
