''' <summary>
''' Checks how CompareRule decides whether a Row passes a filter. Passes builds a rule from an
''' operator, a filter text and a property descriptor taken from the shared Props collection, always
''' with FilterOperation.Or, and then asks Valid about a single row. The column-against-column form
''' is built directly with two descriptors and a factor. The cases cover date precision, contains on
''' dates, missing or empty values, booleans given as text, and fuzzy and contains matching on
''' names.
''' </summary>
Public Class CompareRuleTests

    Public Class Row
        Public Property Name As String
        Public Property Sold As Date
        Public Property Paid As Boolean
        Public Property Due As Date?
        Public Property Delivered As Date
    End Class

    ''' <summary>
    ''' The descriptors are read once and looked up by property name in every test.
    ''' </summary>
    Private Shared ReadOnly Props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(Row))

    Private Shared Function Passes(code As CompareOperator, value As String, prop As String, row As Row) As Boolean
        Return New CompareRule(Of Row)(FilterOperation.Or, code, value, Props(prop)).Valid(row)
    End Function

    <Fact>
    Public Sub DatesCompareByDayOrByMinute()
        ' Sold has 40 seconds. A date alone matches any time on that day, and "10:30" matches
        ' regardless of the seconds, but "10:31" does not.
        Dim r As New Row With {.Sold = New Date(2024, 3, 5, 10, 30, 40)}
        Assert.True(Passes(CompareOperator.Equal, "2024-03-05", "Sold", r))
        Assert.True(Passes(CompareOperator.Equal, "2024-03-05 10:30", "Sold", r))
        Assert.False(Passes(CompareOperator.Equal, "2024-03-05 10:31", "Sold", r))
        Assert.True(Passes(CompareOperator.GreaterOrEqual, "2024-03-05", "Sold", r))
        Assert.True(Passes(CompareOperator.LessThan, "2024-03-06", "Sold", r))
        ' The constructor parses the value immediately, so a text that is not a date throws
        ' FormatException before Valid is called.
        Assert.Throws(Of FormatException)(Function() New CompareRule(Of Row)(FilterOperation.Or, CompareOperator.Equal, "ikke dato", Props("Sold")))
    End Sub

    <Fact>
    Public Sub DatesFilterByContainsAndAgainstAnotherDateColumn()
        Dim r As New Row With {.Sold = New Date(2024, 3, 5, 10, 30, 40), .Delivered = New Date(2024, 3, 7)}
        Assert.True(Passes(CompareOperator.Like, "2024-03-05", "Sold", r))
        Assert.False(Passes(CompareOperator.NotLike, "2024-03-05", "Sold", r))
        ' A column comparison without a factor passes the rows where the two dates differ.
        Assert.True(New CompareRule(Of Row)(FilterOperation.Or, Props("Delivered"), Props("Sold"), 0D).Valid(r))
        ' Once the two dates are equal, the column comparison no longer passes.
        r.Delivered = r.Sold
        Assert.False(New CompareRule(Of Row)(FilterOperation.Or, Props("Delivered"), Props("Sold"), 0D).Valid(r))
    End Sub

    <Fact>
    Public Sub NullableAndEmptyValues()
        Dim none As New Row
        Dim some As New Row With {.Name = "Ola", .Due = New Date(2024, 1, 1)}
        ' An empty filter value finds the rows without a value; "not equal" finds the others.
        Assert.True(Passes(CompareOperator.Equal, "", "Name", none))
        Assert.False(Passes(CompareOperator.Equal, "", "Name", some))
        Assert.True(Passes(CompareOperator.NotEqual, "", "Name", some))
        ' A missing date passes only "not equal" and "does not contain".
        Assert.False(Passes(CompareOperator.Equal, "2024-01-01", "Due", none))
        Assert.True(Passes(CompareOperator.NotEqual, "2024-01-01", "Due", none))
        Assert.True(Passes(CompareOperator.Equal, "2024-01-01", "Due", some))
    End Sub

    <Fact>
    Public Sub BooleansAndFuzzyText()
        Dim r As New Row With {.Name = "Kari Nordmann", .Paid = True}
        ' "1" is read as True, and "false" is read as False.
        Assert.True(Passes(CompareOperator.Equal, "1", "Paid", r))
        Assert.False(Passes(CompareOperator.Equal, "false", "Paid", r))
        ' Fuzzy matching ignores case and tolerates the missing "n" in "nordman". A different name
        ' does not match.
        Assert.True(Passes(CompareOperator.Fuzzy, "kari nordman", "Name", r))
        Assert.False(Passes(CompareOperator.Fuzzy, "per hansen", "Name", r))
        ' The trailing space makes Like fail: "nordman " is not a substring of "Kari Nordmann".
        Assert.False(Passes(CompareOperator.Like, "nordman ", "Name", r))
        Assert.True(Passes(CompareOperator.NotLike, "olsen", "Name", r))
    End Sub
End Class
