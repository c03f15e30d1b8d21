''' <summary>
''' Holds one filter condition for items of type T and answers, through Valid, whether an item meets
''' it. Each constructor picks the kind of condition, stores the operand it needs in fields and
''' binds mValidFunction to the matching check, so Valid itself only dispatches. The compare code in
''' mCompare is shared by the value checks: 0 equal, 1 not less, 2 not greater, 3 not equal, 4
''' greater, 5 less, 6 and 8 contains the text, 7 does not contain it, with 8 on strings also
''' allowing a fuzzy word match. Missing item values and empty rule text go to ValidToNothing and
''' ValidNothingTo, which decide from the code alone.
''' </summary>
Public Class CompareRule(Of T)
    Private mOperation As FilterOperation
    Private mValidFunction As ValidDelegate
    Private mProp As ComponentModel.PropertyDescriptor
    Private mProp2 As ComponentModel.PropertyDescriptor
    Private mList As List(Of T)
    ''' <summary>
    ''' Allowed percentage deviation for the two-property numeric rule; a difference exactly equal
    ''' to it still counts as within range.
    ''' </summary>
    Private mFactor As Decimal
    ''' <summary>
    ''' Compare code 0 to 8 as used by the Select Case checks; a code outside that range falls
    ''' through every Select Case, so those checks return the default False.
    ''' </summary>
    Private mCompare As Integer
    Private mString As String
    Private mBoolean As Boolean
    Private mDateTime As Date
    ''' <summary>
    ''' Operand for ValidIComparable: parsed once from the rule text, or overwritten with the second
    ''' property's value on each call by the property-versus-property rule.
    ''' </summary>
    Private miComparable As IComparable
    ''' <summary>
    ''' Lowercased rule text split on spaces, used only by the fuzzy match of code 8.
    ''' </summary>
    Private mPattern As String()

    ''' <summary>
    ''' Property-versus-property rule: for each item the value of Prop2 becomes the operand and Prop
    ''' is compared to it with the compare code, e.g. code 4 passes when Prop is greater than Prop2.
    ''' Both descriptors must exist and have the identical property type, otherwise a
    ''' FormatException is thrown; Prop2 comes before Prop in the argument list.
    ''' </summary>
    Public Sub New(Operation As FilterOperation, Compare As Integer, Prop2 As ComponentModel.PropertyDescriptor, Prop As ComponentModel.PropertyDescriptor)
        If Prop Is Nothing OrElse Prop2 Is Nothing Then Throw New FormatException("Kan ikke sammenligne. Fant ikke en av egenskapene.")
        If Prop.PropertyType IsNot Prop2.PropertyType Then Throw New FormatException("Kan ikke sammenligne ulike typer.")
        Me.mProp = Prop
        Me.mProp2 = Prop2
        Me.mCompare = Compare
        Me.mOperation = Operation
        Me.mValidFunction = AddressOf ValidValueComparePropery
    End Sub

    ''' <summary>
    ''' Duplicate rule: an item passes when another entry of list has an equal value of prop. The
    ''' list reference itself is stored, so later additions or removals are seen by later checks;
    ''' prop's values must implement IComparable.
    ''' </summary>
    Public Sub New(operation As FilterOperation, prop As ComponentModel.PropertyDescriptor, list As List(Of T))
        Me.mProp = prop
        Me.mList = list
        Me.mOperation = operation
        Me.mValidFunction = AddressOf ValidHasDuplicate
    End Sub

    ''' <summary>
    ''' Deviation rule between two properties of the same item. Numeric value types are
    ''' compared as a percentage difference against Factor. Other comparable types pass when
    ''' the two values differ.
    ''' </summary>
    Public Sub New(Operation As FilterOperation, Prop2 As ComponentModel.PropertyDescriptor, Prop As ComponentModel.PropertyDescriptor, Factor As Decimal)
        If Prop Is Nothing OrElse Prop2 Is Nothing Then Throw New FormatException("Kan ikke sammenligne. Fant ikke en av egenskapene.")
        If Prop.PropertyType IsNot Prop2.PropertyType Then Throw New FormatException("Kan ikke sammenligne ulike typer.")
        Me.mProp = Prop
        Me.mProp2 = Prop2
        Me.mFactor = Factor
        Me.mOperation = Operation
        ' The type code is taken from the underlying type of a Nullable property, so a nullable
        ' Decimal is classified like Decimal.
        Dim valueCode As TypeCode = Type.GetTypeCode(If(Nullable.GetUnderlyingType(Prop.PropertyType), Prop.PropertyType))
        ' Value types whose type code lies from Boolean to Decimal, leaving out Char and plain
        ' Boolean, take the percentage check; other IComparable types fall back to a plain
        ' inequality check, and anything else is rejected with a FormatException.
        If Me.mProp.PropertyType.IsValueType AndAlso Me.mProp.PropertyType IsNot GetType(Boolean) AndAlso valueCode >= TypeCode.Boolean AndAlso valueCode <= TypeCode.Decimal AndAlso valueCode <> TypeCode.Char Then
            Me.mValidFunction = AddressOf ValidValuePropery
        ElseIf GetType(IComparable).IsAssignableFrom(Prop.PropertyType) Then
            Me.mValidFunction = AddressOf ValidProperty
        Else
            Throw New FormatException("Dette feltet er ikke sammenlignbart")
        End If
    End Sub

    ''' <summary>
    ''' Rule against a value typed as text: the text is converted once here to the property's type,
    ''' so each Valid call only compares. Empty or missing text means comparing against nothing and
    ''' is handled by ValidNothingTo.
    ''' </summary>
    Public Sub New(Operation As FilterOperation, Compare As Integer, Value As String, Prop As ComponentModel.PropertyDescriptor)
        Me.mOperation = Operation
        Me.mCompare = Compare
        Me.mProp = Prop
        Dim isNullable As Boolean = False
        Dim nominalType As Type = Prop.PropertyType
        If String.IsNullOrEmpty(Value) Then
            Me.mValidFunction = AddressOf ValidNothingTo
        Else
            ' A Nullable(Of X) property is matched on X; the flag only matters for dates, whose
            ' checks must then allow a missing item value.
            If Prop.PropertyType.IsGenericType AndAlso Prop.PropertyType.GetGenericTypeDefinition Is GetType(Nullable(Of )) Then
                nominalType = Prop.PropertyType.GetGenericArguments(0)
                isNullable = True
            End If
            If nominalType Is GetType(String) Then
                ' Lowercased once so the contains checks, which lowercase the item value, match
                ' regardless of case.
                Me.mString = Value.ToLower
                Me.mValidFunction = AddressOf ValidString
                Me.mPattern = Me.mString.Split(" ")
            ElseIf nominalType Is GetType(Boolean) Then
                ' Only "0" or "false" in any letter case give False; any other text, such as "no",
                ' gives True.
                If Value = "0" OrElse Value = String.Empty OrElse Value.ToLower = Boolean.FalseString.ToLower Then
                    Me.mBoolean = False
                Else
                    Me.mBoolean = True
                End If
                Me.mValidFunction = AddressOf ValidBoolean
            ElseIf nominalType Is GetType(Date) Then
                Dim Dato As Date
                If Date.TryParse(Value, Dato) Then
                    ' A colon marks a time, so the rule compares to the minute, e.g. a value with
                    ' 10:15 matches items from 10:15:00 to 10:15:59; without a colon only the date
                    ' part is compared.
                    If Value.Contains(":") Then
                        ' Dividing Ticks by TicksPerMinute yields a whole-minute count that is
                        ' then used as a tick value; the item side is reduced the same way, so
                        ' both only need to agree to the minute.
                        Me.mDateTime = New Date(Dato.Ticks \ TimeSpan.TicksPerMinute)
                        If isNullable Then
                            Me.mValidFunction = AddressOf ValidNullableDateTime
                        Else
                            Me.mValidFunction = AddressOf ValidDateTime
                        End If
                    Else
                        Me.mDateTime = Dato.Date
                        If isNullable Then
                            Me.mValidFunction = AddressOf ValidNullableDate
                        Else
                            Me.mValidFunction = AddressOf ValidDate
                        End If
                    End If
                Else
                    Throw New FormatException("Kunne ikke konvertere '" & Value & "' til en gyldig dato")
                End If
            ElseIf GetType([Enum]).IsAssignableFrom(nominalType) Then
                Try
                    ' Enum.Parse accepts a member name, matched case-sensitively, or a numeric
                    ' text; any failure is rethrown as a FormatException naming the property type.
                    Me.miComparable = CType([Enum].Parse(nominalType, Value), IComparable)
                Catch ex As Exception
                    Throw New FormatException("Kunne ikke konvertere '" & Value & "' til en gyldig " & Prop.PropertyType.Name)
                End Try
                Me.mValidFunction = AddressOf ValidIComparable
            ElseIf GetType(IComparable).IsAssignableFrom(nominalType) Then
                Try
                    ' Conversion uses the property's own TypeConverter, so the text must be in the
                    ' form that converter expects.
                    Me.miComparable = CType(Prop.Converter.ConvertFromString(Value), IComparable)
                Catch ex As Exception
                    Throw New FormatException("Kunne ikke konvertere '" & Value & "' til en gyldig " & Prop.PropertyType.Name)
                End Try
                Me.mValidFunction = AddressOf ValidIComparable
            ElseIf Value = String.Empty Then
                Me.mValidFunction = AddressOf ValidNothingTo
            Else
                ' Types that cannot be compared ignore the text and only test whether the item
                ' value is missing, with the outcomes of ValidToNothing.
                Me.mValidFunction = AddressOf ValidToNothing
            End If
        End If
    End Sub

    Public ReadOnly Property Operation() As Global.PELLANOR.FilterOperation
        Get
            Return Me.mOperation
        End Get
    End Property

    ''' <summary>
    ''' Runs the check bound by the constructor that created this rule.
    ''' </summary>
    Public Function Valid(Value As T) As Boolean
        Return Me.mValidFunction(Value)
    End Function

    ''' <summary>
    ''' Linear scan per call, so checking every item of an n-item list costs about n squared
    ''' comparisons. The item itself is skipped by reference, and a missing item value matches only
    ''' another missing value.
    ''' </summary>
    Private Function ValidHasDuplicate(item As T) As Boolean
        Dim itemValue As IComparable = CType(mProp.GetValue(item), IComparable)
        For Each thisItem As T In Me.mList
            If Not ReferenceEquals(thisItem, item) Then
                If If(itemValue Is Nothing, Me.mProp.GetValue(thisItem) Is Nothing, itemValue.CompareTo(Me.mProp.GetValue(thisItem)) = 0) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    Private Function ValidValueComparePropery(item As T) As Boolean
        ' Refreshes the shared operand from the second property on every call and then reuses the
        ' value-rule logic, so one instance must not check two items at the same time.
        Me.miComparable = CType(mProp2.GetValue(item), IComparable)
        Return Me.ValidIComparable(item)
    End Function

    ''' <summary>
    ''' Percentage deviation relative to Prop2: with Prop 110 and Prop2 100 the deviation is 10, so
    ''' Factor 10 fails the item and Factor 5 passes it. A zero on either side fails, which also
    ''' avoids dividing by zero; a missing value converts to 0 and fails the same way.
    ''' </summary>
    Private Function ValidValuePropery(item As T) As Boolean
        Dim value As Decimal = mProp.GetValue(item)
        Dim value2 As Decimal = mProp2.GetValue(item)
        If value = 0 OrElse value2 = 0 Then
            Return False
        ElseIf Math.Abs(((value - value2) / value2) * 100) <= Me.mFactor Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Passes when the two values differ; two missing values count as equal and fail, while exactly
    ''' one missing value passes.
    ''' </summary>
    Private Function ValidProperty(item As T) As Boolean
        If If(mProp.GetValue(item) Is Nothing, Me.mProp2.GetValue(item) Is Nothing, CType(mProp.GetValue(item), IComparable).CompareTo(Me.mProp2.GetValue(item)) = 0) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' A missing date goes to ValidToNothing, so it passes only codes 3 and 7.
    ''' </summary>
    Private Function ValidNullableDate(item As T) As Boolean
        Dim value As Nullable(Of Date) = mProp.GetValue(item)
        If value Is Nothing Then
            Return Me.ValidToNothing(item)
        End If
        Return CompareDateTime(value.Value.Date)
    End Function

    Private Function ValidDate(item As T) As Boolean
        ' Time of day is dropped on the item side to match the date-only rule value.
        Dim value As Date = CDate(mProp.GetValue(item))
        Return CompareDateTime(value.Date)
    End Function

    Private Function ValidNullableDateTime(item As T) As Boolean
        Dim value As Nullable(Of Date) = mProp.GetValue(item)
        If value Is Nothing Then
            Return Me.ValidToNothing(item)
        End If
        ' Item side is reduced to whole minutes exactly as the rule value was in the constructor.
        Return CompareDateTime(New Date(value.Value.Ticks \ TimeSpan.TicksPerMinute))
    End Function

    Private Function ValidDateTime(item As T) As Boolean
        Dim value As Date = CDate(mProp.GetValue(item))
        Return CompareDateTime(New Date(value.Ticks \ TimeSpan.TicksPerMinute))
    End Function

    ''' <summary>
    ''' Applies the compare code to the prepared item date and mDateTime; codes 6 to 8 compare the
    ''' lowercased text forms of both values, with 8 behaving like 6 for dates.
    ''' </summary>
    Private Function CompareDateTime(value As Date) As Boolean
        Select Case Me.mCompare
            Case 0
                If value.CompareTo(mDateTime) = 0 Then
                    Return True
                Else
                    Return False
                End If
            Case 1
                If value.CompareTo(mDateTime) = -1 Then
                    Return False
                Else
                    Return True
                End If
            Case 2
                If value.CompareTo(mDateTime) = 1 Then
                    Return False
                Else
                    Return True
                End If
            Case 3
                If value.CompareTo(mDateTime) = 0 Then
                    Return False
                Else
                    Return True
                End If
            Case 4
                If value.CompareTo(mDateTime) = 1 Then
                    Return True
                Else
                    Return False
                End If
            Case 5
                If value.CompareTo(mDateTime) = -1 Then
                    Return True
                Else
                    Return False
                End If
            Case 6, 8
                If value.ToString.ToLower.Contains(Me.mDateTime.ToString.ToLower) Then
                    Return True
                Else
                    Return False
                End If
            Case 7
                If value.ToString.ToLower.Contains(Me.mDateTime.ToString.ToLower) Then
                    Return False
                Else
                    Return True
                End If
        End Select
    End Function

    ''' <summary>
    ''' Math.Sign turns CompareTo results of any size into -1, 0 or 1, e.g. a result of 7 counts as
    ''' greater. A missing item value is decided by ValidToNothing, and codes 6 to 8 compare
    ''' lowercased text forms.
    ''' </summary>
    Private Function ValidIComparable(item As T) As Boolean
        Dim value As IComparable = CType(mProp.GetValue(item), IComparable)
        If value Is Nothing Then
            Return Me.ValidToNothing(item)
        End If
        Select Case Me.mCompare
            Case 0
                If value.CompareTo(Me.miComparable) = 0 Then
                    Return True
                Else
                    Return False
                End If
            Case 1
                If Math.Sign(value.CompareTo(Me.miComparable)) = -1 Then
                    Return False
                Else
                    Return True
                End If
            Case 2
                If Math.Sign(value.CompareTo(Me.miComparable)) = 1 Then
                    Return False
                Else
                    Return True
                End If
            Case 3
                If value.CompareTo(Me.miComparable) = 0 Then
                    Return False
                Else
                    Return True
                End If
            Case 4
                If Math.Sign(value.CompareTo(Me.miComparable)) = 1 Then
                    Return True
                Else
                    Return False
                End If
            Case 5
                If Math.Sign(value.CompareTo(Me.miComparable)) = -1 Then
                    Return True
                Else
                    Return False
                End If
            Case 6, 8
                If value.ToString.ToLower.Contains(Me.miComparable.ToString.ToLower) Then
                    Return True
                Else
                    Return False
                End If
            Case 7
                If value.ToString.ToLower.Contains(Me.miComparable.ToString.ToLower) Then
                    Return False
                Else
                    Return True
                End If
        End Select
    End Function

    ''' <summary>
    ''' False orders before True, so code 4 passes only a True item against a False rule and code 5
    ''' only the reverse; codes 6 to 8 compare the texts "true" and "false", so they behave like
    ''' equality.
    ''' </summary>
    Private Function ValidBoolean(item As T) As Boolean
        Dim value As Boolean = mProp.GetValue(item)
        Select Case Me.mCompare
            Case 0
                If value.CompareTo(Me.mBoolean) = 0 Then
                    Return True
                Else
                    Return False
                End If
            Case 1
                If value.CompareTo(Me.mBoolean) = -1 Then
                    Return False
                Else
                    Return True
                End If
            Case 2
                If value.CompareTo(Me.mBoolean) = 1 Then
                    Return False
                Else
                    Return True
                End If
            Case 3
                If value.CompareTo(Me.mBoolean) = 0 Then
                    Return False
                Else
                    Return True
                End If
            Case 4
                If value.CompareTo(Me.mBoolean) = 1 Then
                    Return True
                Else
                    Return False
                End If
            Case 5
                If value.CompareTo(Me.mBoolean) = -1 Then
                    Return True
                Else
                    Return False
                End If
            Case 6, 8
                If value.ToString.ToLower.Contains(Me.mBoolean.ToString.ToLower) Then
                    Return True
                Else
                    Return False
                End If
            Case 7
                If value.ToString.ToLower.Contains(Me.mBoolean.ToString.ToLower) Then
                    Return False
                Else
                    Return True
                End If
        End Select
    End Function

    ''' <summary>
    ''' Codes 0 to 4 compare ignoring case; the contains codes test the lowercased item value
    ''' against the rule text lowercased in the constructor. Code 8 passes on a direct contains and
    ''' otherwise falls back to the fuzzy word match.
    ''' </summary>
    Private Function ValidString(item As T) As Boolean
        Dim value As String = CStr(mProp.GetValue(item))
        If value Is Nothing Then Return Me.ValidToNothing(item)
        Select Case Me.mCompare
            Case 0
                If String.Compare(value, Me.mString, True) = 0 Then
                    Return True
                Else
                    Return False
                End If
            Case 1
                If String.Compare(value, Me.mString, True) = -1 Then
                    Return False
                Else
                    Return True
                End If
            Case 2
                If String.Compare(value, Me.mString, True) = 1 Then
                    Return False
                Else
                    Return True
                End If
            Case 3
                If String.Compare(value, Me.mString, True) = 0 Then
                    Return False
                Else
                    Return True
                End If
            Case 4
                If String.Compare(value, Me.mString, True) = 1 Then
                    Return True
                Else
                    Return False
                End If
            Case 5
                If String.Compare(value, Me.mString) = -1 Then
                    Return True
                Else
                    Return False
                End If
            Case 6
                If value.ToLower.Contains(Me.mString) Then
                    Return True
                Else
                    Return False
                End If
            Case 7
                If value.ToLower.Contains(Me.mString) Then
                    Return False
                Else
                    Return True
                End If
            Case 8
                If value.ToLower.Contains(Me.mString) Then
                    Return True
                Else
                    Return ValidJaroWinkler(value)
                End If
        End Select
    End Function

    ''' <summary>
    ''' Rule text was empty: code 0 and the contains codes 6 and 8 pass only missing values, codes 1
    ''' and 2 pass everything, and codes 3, 4, 5 and 7 pass only present values.
    ''' </summary>
    Private Function ValidNothingTo(item As T) As Boolean
        Select Case Me.mCompare
            Case 0
                If Me.mProp.GetValue(item) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            Case 1
                Return True
            Case 2
                Return True
            Case 3
                If Me.mProp.GetValue(item) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            Case 4
                If Me.mProp.GetValue(item) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            Case 5
                If Me.mProp.GetValue(item) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            Case 6, 8
                If Me.mProp.GetValue(item) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            Case 7
                If Me.mProp.GetValue(item) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
        End Select
    End Function

    ''' <summary>
    ''' Used when the item value is missing and for rule types that cannot be compared: codes 0, 4,
    ''' 5, 6 and 8 pass only present values, codes 1 and 2 never pass, and codes 3 and 7 pass only
    ''' missing values.
    ''' </summary>
    Private Function ValidToNothing(item As T) As Boolean
        Select Case Me.mCompare
            Case 0
                If Me.mProp.GetValue(item) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            Case 1
                Return False
            Case 2
                Return False
            Case 3
                If Me.mProp.GetValue(item) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            Case 4
                If Me.mProp.GetValue(item) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            Case 5
                If Me.mProp.GetValue(item) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            Case 6, 8
                If Me.mProp.GetValue(item) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            Case 7
                If Me.mProp.GetValue(item) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
        End Select
    End Function

    ''' <summary>
    ''' Scores each rule word against every word of the value, keeps the best score per rule word
    ''' and passes when their average exceeds 0.7, treating a higher score as closer. With two rule
    ''' words scoring best 1.0 and 0.5 the average 0.75 passes; 1.0 and 0.3 give 0.65 and fail.
    ''' </summary>
    Private Function ValidJaroWinkler(value As String) As Boolean
        Dim currentRes As Single, sum As Single, max As Single
        Dim kVal As String() = value.Split(" ")
        For i As Integer = 0 To mPattern.Length - 1
            max = 0
            For j As Integer = 0 To kVal.Length - 1
                currentRes = Jaro_Winkler.GetDistance(mPattern(i), kVal(j))
                If currentRes > max Then
                    max = currentRes
                End If

            Next
            sum += max
        Next
        If sum / mPattern.Length > 0.7 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Shared signature of all checks, so one field can hold whichever the constructor picked.
    ''' </summary>
    Private Delegate Function ValidDelegate(value As T) As Boolean
End Class
