' Holds a bindable list of T objects, loaded either through a static GetList method on T or by
' filling fresh instances one at a time, and keeps list-level IsChanged and IsValid flags in step
' with events raised by its items. Removed rows are parked in DeletedItems until AcceptChanges
' saves every item, deletes the parked ones and moves back any whose delete failed. Filtering
' keeps the full set in mOriginal and rebuilds the visible Items from it. Sorting reorders Items
' in place and records the sort keys that the binary searches in FindCore and the FindSorted
' functions rely on. Long operations start a timer whose ticks run on another thread and show a
' status dialog, fed by the shared mStatusText, mCounter and mTotal fields.
Imports System.ComponentModel
Imports System.Timers
Imports PELLANOR.ALTALIO

''' <summary>En liste av objekter som kan sorteres, filtreres kan tracke forandringer som er gjort, og som kan søkes i med ID.</summary>
''' <typeparam name="T">Type objekter som skal inngå i listen. Må være av type ObjectBase.</typeparam>
''' <seealso cref="PELLANOR.ALTALIO.BindingList(Of T)" />
''' <seealso cref="System.ComponentModel.IBindingListView" />
''' <seealso cref="System.ComponentModel.IChangeTracking" />
''' <seealso cref="System.ComponentModel.ITypedList" />
''' <seealso cref="iFiltered" />
''' <seealso cref="iSmartList" />
Partial Public Class SmartList(Of T)
    Inherits ALTALIO.BindingList(Of T)
    Implements System.ComponentModel.IBindingListView, IChangeTracking, ITypedList, iFiltered, iSmartList

#Region "Events"


    ''' <summary>
    ''' Raised by InsertItem with the new item, but only while RaiseListChangedEvents is on, so bulk
    ''' loads in the Fill overloads do not raise it.
    ''' </summary>
    Public Event NewAdded(sender As Object, Newitem As Object)
    ''' <summary>
    ''' Raised by SetIsValid when the list-level validity flips, not for every item event.
    ''' </summary>
    Public Event IsValidChanged(sender As Object, e As IsValidChangedEventArgs)
    ''' <summary>Occurs when the <see cref="IsChanged" /> state changes.</summary>
    Public Event IsChangedChanged(sender As Object, e As IsChangedChangedEventArgs)
    ''' <summary>
    ''' Raised after a removal with the removed item itself as sender; the event args carry the
    ''' DoNotLog flag, which RemoveItem always sends as False.
    ''' </summary>
    Public Event ItemDeleted(sender As Object, e As ItemDeletedEventArgs)
    ''' <summary>Occurs when list is filtered.</summary>
    Public Event IsFilteredChanged As EventHandler Implements iFiltered.IsFilteredChanged
#End Region
#Region "Constructors"

    ''' <summary>
    ''' Loads rows through Fill(Filter), and only afterwards stores the filter text in Filt.
    ''' </summary>
    Public Sub New(Filter As String)
        Me.New()
        Fill(Filter)
        Filt = Filter
    End Sub

    ''' <summary>
    ''' The parent must implement IObjectBase or DirectCast throws; it is stored before loading so
    ''' AddNewCore can later build children with it.
    ''' </summary>
    Public Sub New(Parent As Object)
        Me.New()
        mParent = DirectCast(Parent, IObjectBase)
        Fill(Parent)
    End Sub
    ''' <summary>
    ''' Same as the parent constructor, but loading is optional, so a child list can be tied to its
    ''' parent now and filled later.
    ''' </summary>
    Public Sub New(Parent As Object, Fill As Boolean)
        Me.New()
        mParent = DirectCast(Parent, IObjectBase)
        If Fill Then
            Me.Fill(Parent)
        End If
    End Sub

    ''' <summary>
    ''' Populate True loads every row through the parameterless Fill.
    ''' </summary>
    Public Sub New(Populate As Boolean)
        Me.New()
        If Populate Then Fill()
    End Sub
    ''' <summary>
    ''' Looks up public static GetList methods on T once per list; when present they replace the
    ''' per-object loading loop in the Fill overloads. Validity starts True because an empty list
    ''' holds no invalid item.
    ''' </summary>
    Public Sub New()
        mStatusSyncLock = New Object
        mIsValid = True
        ' The overload taking a String serves Fill() and Fill(Filter); when T has none,
        ' mGetListMethod stays Nothing and the fallback loop is used.
        Dim Method As Reflection.MethodInfo = GetType(T).GetMethod("GetList", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public, Nothing, {GetType(String)}, Nothing)
        If Method IsNot Nothing Then mGetListMethod = DirectCast(System.Delegate.CreateDelegate(GetType(GetList), Nothing, Method), GetList)

        ' The overload taking ObjectBase serves Fill(Parent); GetMethod is given the exact
        ' parameter type, so a GetList declared with another parent type is not picked up.
        Method = GetType(T).GetMethod("GetList", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public, Nothing, {GetType(ObjectBase)}, Nothing)
        If Method IsNot Nothing Then mGetListParentMethod = DirectCast(System.Delegate.CreateDelegate(GetType(GetListParent), Nothing, Method), GetListParent)
    End Sub
#End Region
#Region "Status functions"

    ''' <summary>
    ''' Replaces any previous timer and dialog, then starts a fresh timer. With ShowOnce the timer
    ''' fires a single time after Delay milliseconds, so a dialog only appears when the work
    ''' outlasts the delay; otherwise it repeats so the counter text keeps updating.
    ''' </summary>
    Private Sub InitTimer(Delay As Double, ShowOnce As Boolean)
        If mTimer IsNot Nothing Then
            mTimer.Stop()
            mTimer.Dispose()
            mTimer = Nothing
        End If
        If mStatus IsNot Nothing Then
            mStatus.unload()
            mStatus = Nothing
        End If
        mTimer = New System.Timers.Timer()
        mTimer.Interval = Delay
        mTimer.AutoReset = Not ShowOnce
        If ShowOnce Then
            AddHandler mTimer.Elapsed, AddressOf UpdateStatusOnce
        Else
            AddHandler mTimer.Elapsed, AddressOf UpdateStatus
        End If
        mTimer.Start()
    End Sub
    ''' <summary>
    ''' Stops the timer before unloading the dialog, and unloads under the same lock the tick
    ''' handlers take, so a tick running on a thread-pool thread cannot create or write to a dialog
    ''' while it is being torn down.
    ''' </summary>
    Private Sub DisposeTimer()
        If mTimer IsNot Nothing Then
            mTimer.Stop()
            mTimer.Dispose()
            mTimer = Nothing
        End If
        SyncLock mStatusSyncLock
            If mStatus IsNot Nothing Then
                mStatus.unload()
                mStatus = Nothing
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Repeating tick for counted work such as AcceptChanges and filtering. The worker loops use
    ''' the mCounter field itself as their loop variable, so the text follows live progress: with
    ''' mCounter 4 and mTotal 10 it shows the status text followed by 5 / 10.
    ''' </summary>
    Private Sub UpdateStatus(sender As Object, e As ElapsedEventArgs)
        ' A tick already queued when DisposeTimer ran finds mTimer Nothing and exits.
        If mTimer Is Nothing Then Exit Sub
        SyncLock mStatusSyncLock
            If mStatus Is Nothing Then
                mStatus = StatusDialog.GetStatusDialog(mStatusText & (mCounter + 1) & " / " & mTotal, Nothing)
                ' No dialog could be obtained, so the timer stops instead of trying again on every
                ' tick.
                If mStatus Is Nothing Then
                    CType(sender, System.Timers.Timer).Stop()
                    Exit Sub
                End If

                ' After the first display the refresh interval becomes 500 ms, whatever delay was
                ' used for the first appearance (2000 ms in AcceptChanges).
                CType(sender, System.Timers.Timer).Interval = 500
            End If
            mStatus.DisplayText(mStatusText & (mCounter + 1) & " / " & mTotal)
        End SyncLock
    End Sub
    ''' <summary>
    ''' One-shot tick for work without a counter: it shows mStatusText once, and the dialog stays up
    ''' until DisposeTimer unloads it.
    ''' </summary>
    Private Sub UpdateStatusOnce(sender As Object, e As ElapsedEventArgs)
        If mTimer Is Nothing Then Exit Sub
        SyncLock mStatusSyncLock
            If mStatus Is Nothing Then
                mStatus = StatusDialog.GetStatusDialog(mStatusText, Nothing)
                If mStatus Is Nothing Then
                    CType(sender, System.Timers.Timer).Stop()
                End If
            End If
        End SyncLock
    End Sub
#End Region
#Region "IObjectBase Implementation"
    ''' <summary>Fills this list with a collection of objects.</summary>
    ''' <remarks>Note that this method to clears the list, so all objects in it are first removed.</remarks>
    Public Overloads Sub Fill()

        'Start timer
        InitTimer(500, True)

        ' The caller's RaiseListChangedEvents setting is saved and restored both on success and in
        ' the Catch, so a failed load does not leave binding notifications switched off.
        Dim NewState As Boolean = RaiseListChangedEvents
        Try
            ' Set right after the timer starts, because the single tick may come 500 ms later
            ' while loading is still running.
            mStatusText = String.Format("Henter {0}...", GetPluralClassName())

            'Set to false to improve performance
            RaiseListChangedEvents = False

            'Remove all data
            MyBase.Clear()

            'Fill list
            If mGetListMethod IsNot Nothing Then
                ' GetList receives Nothing as its filter here.
                For Each Item As T In mGetListMethod.Invoke(Nothing)
                    MyBase.Add(Item)
                Next
            Else
                ' Fallback when T has no static GetList: the same reader variable, first Nothing,
                ' is handed to each Fill call on a fresh T, and the loop stops when Fill returns
                ' False; that last unfilled instance is dropped.
                Dim dat As System.Data.SqlClient.SqlDataReader = Nothing
                Dim NewObject As IObjectBase = DirectCast(Activator.CreateInstance(Of T)(), IObjectBase)
                Do While NewObject.Fill(dat, String.Empty)
                    MyBase.Add(DirectCast(NewObject, T))
                    NewObject = DirectCast(Activator.CreateInstance(Of T)(), IObjectBase)
                Loop
            End If
        Catch ex As Exception
            'Stop timer, since exception was raised
            DisposeTimer()
            RaiseListChangedEvents = NewState

            'Throw exeption to any catch statement in outer code
            Throw
        End Try
        ' Disposed here rather than in a Finally, since the Catch already disposes before
        ' rethrowing.
        DisposeTimer()

        'Set to orginal value
        RaiseListChangedEvents = NewState

        'Set flags
        SetIsChanged(Me, New IsChangedChangedEventArgs(False))
        ' Freshly loaded data counts as unchanged and valid; both calls make a list that was
        ' flagged otherwise rescan its items and raise the matching event when the flag flips.
        SetIsValid(Me, New IsValidChangedEventArgs(True))

        'Apply filter
        If CurrentFilters.Count > 0 Then SetFilterInternal(CurrentFilters.ToArray)

        'Sort the list
        If Me.mSortedColumn IsNot Nothing Then ApplySortCore(Me.mSortedColumn, Me.mSortDirection) Else FireListChanged(ListChangedType.Reset, -1)
    End Sub

    ''' <summary>
    ''' Loads the children of Parent in the same steps as Fill(), but uses the static
    ''' GetList(ObjectBase) when T has one and otherwise builds each T through a constructor that
    ''' takes the parent.
    ''' </summary>
    Public Overloads Sub Fill(Parent As IObjectBase)

        'Start timer
        InitTimer(500, True)

        Dim NewState As Boolean = RaiseListChangedEvents
        Try
            mStatusText = String.Format("Henter {0}...", GetPluralClassName())

            'Set to false to improve performance
            RaiseListChangedEvents = False


            'Remove all data
            MyBase.Clear()

            'Fill list
            If mGetListParentMethod IsNot Nothing Then
                ' Parent must actually be an ObjectBase for this cast, although the parameter only
                ' asks for IObjectBase.
                For Each Item As T In mGetListParentMethod.Invoke(DirectCast(Parent, ObjectBase))
                    MyBase.Add(Item)
                Next
            Else
                Dim dat As System.Data.SqlClient.SqlDataReader = Nothing
                ' T needs a public constructor accepting the parent and must implement IChild;
                ' each new instance is filled from the shared reader until fill returns False.
                Dim NewObject As IChild = CType(Activator.CreateInstance(GetType(T), {Parent}), IChild)
                Do While NewObject.fill(dat, Parent)
                    MyBase.Add(DirectCast(NewObject, T))
                    NewObject = CType(Activator.CreateInstance(GetType(T), {Parent}), IChild)
                Loop
            End If
        Catch ex As Exception
            'Stop timer, since exception was raised
            DisposeTimer()
            RaiseListChangedEvents = NewState
            Throw
        End Try
        DisposeTimer()

        'Set to orginal value
        RaiseListChangedEvents = NewState

        'Set flags
        SetIsChanged(Me, New IsChangedChangedEventArgs(False))
        SetIsValid(Me, New IsValidChangedEventArgs(True))

        'Apply filter
        If CurrentFilters.Count > 0 Then SetFilterInternal(CurrentFilters.ToArray)

        'Sort the list
        If Me.mSortedColumn IsNot Nothing Then ApplySortCore(Me.mSortedColumn, Me.mSortDirection) Else FireListChanged(ListChangedType.Reset, -1)
    End Sub


    ''' <summary>
    ''' Loads the rows selected by the filter text, in the same steps as Fill().
    ''' </summary>
    Public Overloads Sub Fill(Filter As String)

        'Start timer
        InitTimer(500, True)

        Dim NewState As Boolean = RaiseListChangedEvents
        Try
            mStatusText = String.Format("Henter {0}...", GetPluralClassName())

            'Set to false to improve performance
            RaiseListChangedEvents = False


            'Remove all data
            MyBase.Clear()

            'Fill list
            If mGetListMethod IsNot Nothing AndAlso Not Filter.ToLower.Contains("order by") Then
                ' Reached only when the lower-cased filter text has no order by clause; text with
                ' one goes to the per-object loop, which passes it whole to Fill. Filter must not
                ' be Nothing while T has a GetList method, since ToLower is called on it.
                For Each Item As T In mGetListMethod.Invoke(Filter)
                    MyBase.Add(Item)
                Next
            Else
                Dim dat As System.Data.SqlClient.SqlDataReader = Nothing
                Dim NewObject As IObjectBase = DirectCast(Activator.CreateInstance(Of T)(), IObjectBase)
                Do While NewObject.Fill(dat, Filter)
                    MyBase.Add(DirectCast(NewObject, T))
                    NewObject = DirectCast(Activator.CreateInstance(Of T)(), IObjectBase)
                Loop
            End If
        Catch ex As Exception
            'Stop timer, since exception was raised
            DisposeTimer()
            RaiseListChangedEvents = NewState
            Throw
        End Try
        DisposeTimer()

        'Set to orginal value
        RaiseListChangedEvents = NewState

        'Set flags
        SetIsChanged(Me, New IsChangedChangedEventArgs(False))
        SetIsValid(Me, New IsValidChangedEventArgs(True))

        'Apply filter
        If CurrentFilters.Count > 0 Then SetFilterInternal(CurrentFilters.ToArray)

        'Sort the list
        If Me.mSortedColumn IsNot Nothing Then ApplySortCore(Me.mSortedColumn, Me.mSortDirection) Else FireListChanged(ListChangedType.Reset, -1)
    End Sub
#End Region
#Region "ALTALIOClassAttribute"

    ''' <summary>
    ''' Uses the localized plural name from T's ALTALIOClassAttribute, and the plain type name when
    ''' that is blank or only whitespace; the load and sort status texts show it.
    ''' </summary>
    Public Function GetPluralClassName() As String
        If String.IsNullOrWhiteSpace(ALTALIOClassAttribute.LocalizedPluralClassName) Then
            Return GetType(T).Name
        Else
            Return ALTALIOClassAttribute.LocalizedPluralClassName
        End If
    End Function

    ''' <summary>
    ''' Singular counterpart, shown in the save, delete and filter status texts.
    ''' </summary>
    Public Function GetClassName() As String
        If String.IsNullOrWhiteSpace(ALTALIOClassAttribute.LocalizedClassName) Then
            Return GetType(T).Name
        Else
            Return ALTALIOClassAttribute.LocalizedClassName
        End If
    End Function
#End Region

    ''' <summary>
    ''' Joins each item's ToString with a comma and space, so items A, B and C give A, B, C; an
    ''' empty list gives an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        If Count = 0 Then Return String.Empty

        Dim str As String = Items(0).ToString
        For i = 1 To Count - 1
            str = str & ", " & Items(i).ToString
        Next
        Return str
    End Function
#Region "SmartList Properties"

    ''' <summary>
    ''' The parent passed to a constructor; AddNewCore builds new items with it.
    ''' </summary>
    Public ReadOnly Property Parent As IObjectBase
        Get
            Return mParent
        End Get
    End Property
    ''' <summary>
    ''' Created on first access; removed rows wait here until AcceptChanges calls Delete on them or
    ''' UndeleteItem moves them back.
    ''' </summary>
    Public ReadOnly Property DeletedItems() As System.ComponentModel.BindingList(Of T)
        Get
            If mDeletedItems Is Nothing Then
                mDeletedItems = New System.ComponentModel.BindingList(Of T)
            End If
            Return mDeletedItems
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Lets binding code call Find, which is answered by FindCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>Finds the index of an object based on the value of a property.</summary>
    Protected Overrides Function FindCore(prop As PropertyDescriptor, key As Object) As Integer
        ' Starts at 1 so the loop makes its first probe also when index starts at 0 (a single item).
        Dim remainder As Integer = 1
        ' A binary search is only valid when prop is the current primary sort column, matched by
        ' name; any other property falls back to a linear scan with Object.Equals.
        If Me.mSortedColumn IsNot Nothing AndAlso prop.Name = Me.mSortedColumn.Name Then
            ' Use a binary search on the sorted column.
            Dim size As Integer = Me.Count - 1
            ' compareVal flips the meaning of a comparison result for a descending sort, so the
            ' same step rules below move the probe toward the key in either direction.
            Dim compareVal As Integer = 1
            If Me.mSortDirection = ListSortDirection.Descending Then compareVal = -compareVal

            ' Starts at the upper middle: Floor(size / 2) + size Mod 2 is size / 2 rounded up, so
            ' Count 6 gives size 5 and a first index of 3.
            Dim index As Integer = CInt(System.Math.Floor(CDec(size / 2)) + size Mod 2)
            Dim mid As Integer = index

            ' Check the bounds of the search region and size of the list.
            Do While mid + remainder > 0 AndAlso index <= size
                ' Each pass halves mid, and remainder keeps the bit shifted out, so the step mid +
                ' remainder shrinks by about half each time. For Count 5 (first index 2, mid 2)
                ' and a key above every value in ascending order, the probes are 2, 3 and 4, after
                ' which the step is 0 and the loop ends with -1.
                remainder = mid And 1
                mid = mid >> 1

                ' Obtain the column specified by prop from the item at the
                ' current index in the list, and compare it to key.
                Dim compareResult As Object = key.CompareTo(prop.GetValue(Me(index)))
                If compareResult = 0 Then

                    ' The first match is not necessarily the first item, so
                    ' iterate backwards until the match is found.
                    If index > 0 AndAlso key.CompareTo(prop.GetValue(Me(index - 1))) = 0 Then
                        ' When the row before the match also matches, the index steps back by the
                        ' current step and the search goes on, heading for the first of a run of
                        ' equal values.
                        index = index - (mid + remainder)
                        Continue Do
                    End If
                    ' Return the index into the list.
                    Return index
                End If

                ' Trim the list and try again.
                If compareResult = -compareVal Then
                    index = index - (mid + remainder)
                ElseIf compareResult = compareVal Then
                    index = index + (mid + remainder)
                End If
            Loop
        Else
            'The list is not sorted on that property, so search through all items
            For i As Integer = 0 To Count - 1
                Dim rowValue As Object = prop.GetValue(Me(i))
                ' Object.Equals compares boxed values by type as well as value, so an Integer key
                ' does not match a Long property holding the same number.
                If Object.Equals(rowValue, key) Then Return i
            Next
        End If
        ' The item was not found.
        Return -1
    End Function
    ''' <summary>
    ''' Finds the first row whose primary sort column matches Key given as text and returns its
    ''' index, or the last probed index when there is no match, so callers can move near where the
    ''' key would sit. A sort must already be applied, because mSortedColumn is read without a
    ''' check.
    ''' </summary>
    Public Function FindSortedProperty(Key As String, ByRef NearestIndex As Integer, Optional MatchWholeKey As Boolean = False) As Boolean Implements iSmartList.FindSortedProperty
        ' An empty key counts as a match at the top of the list.
        If Key = String.Empty Then
            NearestIndex = 0
            Return True
        End If
        Dim Type As Type = Me.mSortedColumn.PropertyType
        ' A Nullable(Of X) column is searched as X, so a nullable Decimal column still parses Key
        ' as Decimal.
        If Type.IsGenericType AndAlso Type.GetGenericTypeDefinition Is GetType(Nullable(Of)) Then Type = Type.GetGenericArguments()(0)
        If Type Is GetType(String) Then
            Return FindSortedStringProperty(Key, NearestIndex, MatchWholeKey)
        ElseIf Type Is GetType(Decimal) Then
            Dim value As Decimal
            ' Parsing uses the current culture; text that does not parse gives index 0 and False
            ' without any search.
            If Decimal.TryParse(Key, value) Then
                Return FindSortedComparableProperty(value, NearestIndex)
            Else
                NearestIndex = 0
                Return False
            End If
        ElseIf Type Is GetType(Date) Then
            Dim value As Date
            If Date.TryParse(Key, value) Then
                Return FindSortedComparableProperty(value, NearestIndex)
            Else
                NearestIndex = 0
                Return False
            End If
        Else
            ' Every other type, such as Integer, goes through the column's TypeConverter.
            Return FindSortedNumericProperty(Key, NearestIndex)
        End If
    End Function

    ''' <summary>
    ''' Binary search between the exclusive bounds lo = -1 and hi = Count, ignoring case. CInt
    ''' rounds halves to even, which sets each step: for Count 5 and a key before every row in
    ''' ascending order the probes are 2, 1 and 0, then mid becomes CInt(0.5) = 0 and NearestIndex
    ''' ends at 0; for a key after every row the probes are 2 and 4 and it ends at 4.
    ''' </summary>
    Private Function FindSortedStringProperty(key As String, ByRef NearestIndex As Integer, MatchWholeKey As Boolean) As Boolean
        Dim index As Integer
        Dim compareVal As Integer = 1
        If Me.mSortDirection = ListSortDirection.Descending Then compareVal = -compareVal

        Dim lo As Integer = -1
        Dim hi As Integer = Me.Count
        ' On an empty list mid is CInt(0.5) = 0, the loop never runs, and the result is False with
        ' NearestIndex 0.
        Dim mid As Integer = CInt((hi - lo) / 2)

        ' Whole-key matching compares the full text, ignoring case. The other branch compares only
        ' the first key.Length characters, so "ab" matches "Abcd". A row with no value compares as "".
        If MatchWholeKey Then
            Do While mid > 0
                index = lo + mid

                ' Obtain the sorted column from the item at the current
                ' index in the list, and compare it to key.
                Dim compareResult As Integer = String.Compare(key, Convert.ToString(Me.mSortedColumn.GetValue(Me(index))), True)
                If compareResult = 0 Then

                    ' The first match is not necessarily the first item, so
                    ' keep searching backwards until the first match is found.
                    If index > 0 AndAlso String.Compare(key, Convert.ToString(Me.mSortedColumn.GetValue(Me(index - 1))), True) = 0 Then
                        ' Moving hi down to this index keeps the search in the part before it, so
                        ' it settles on the earliest matching row.
                        hi = index
                    Else
                        ' Return the index into the list.
                        NearestIndex = index
                        Return True
                    End If
                ElseIf compareResult = -compareVal Then
                    ' Trim the list and try again.
                    hi = index
                ElseIf compareResult = compareVal Then
                    lo = index
                End If
                mid = CInt((hi - lo) / 2)
            Loop
        Else '(only match the first part)
            Do While mid > 0
                index = lo + mid

                ' Obtain the sorted column from the item at the current
                ' index in the list, and compare it to key.
                Dim compareResult As Integer = String.Compare(key, 0, Convert.ToString(Me.mSortedColumn.GetValue(Me(index))), 0, key.Length, True)
                If compareResult = 0 Then

                    ' The first match is not necessarily the first item, so
                    ' keep searching backwards until the first match is found.
                    If index > 0 AndAlso String.Compare(key, 0, Convert.ToString(Me.mSortedColumn.GetValue(Me(index - 1))), 0, key.Length, True) = 0 Then
                        hi = index
                    Else
                        ' Return the index into the list.
                        NearestIndex = index
                        Return True
                    End If
                ElseIf compareResult = -compareVal Then
                    ' Trim the list and try again.
                    hi = index
                ElseIf compareResult = compareVal Then
                    lo = index
                End If
                mid = CInt((hi - lo) / 2)
            Loop
        End If
        ' The item was not found.
        NearestIndex = index
        Return False
    End Function

    ''' <summary>
    ''' Same search for Decimal and Date keys. Key.CompareTo receives the boxed column value, so the
    ''' column values must have the same type as the key; a row holding Nothing counts as smaller
    ''' than the key.
    ''' </summary>
    Private Function FindSortedComparableProperty(Key As IComparable, ByRef NearestIndex As Integer) As Boolean
        Dim index As Integer
        Dim compareVal As Integer = 1
        If Me.mSortDirection = ListSortDirection.Descending Then compareVal = -compareVal

        Dim lo As Integer = -1
        Dim hi As Integer = Me.Count

        Dim mid As Integer = CInt((hi - lo) / 2)
        Do While mid > 0
            index = lo + mid

            Dim compareResult As Integer = Key.CompareTo(Me.mSortedColumn.GetValue(Me(index)))
            If compareResult = 0 Then

                ' The first match is not necessarily the first item, so
                ' keep searching backwards until the first match is found.
                If index > 0 AndAlso Key.CompareTo(Me.mSortedColumn.GetValue(Me(index - 1))) = 0 Then
                    hi = index
                Else
                    ' Return the index into the list.
                    NearestIndex = index
                    Return True
                End If
            ElseIf compareResult = -compareVal Then
                ' Trim the list and try again.
                hi = index
            ElseIf compareResult = compareVal Then
                lo = index
            End If
            mid = CInt((hi - lo) / 2)
        Loop

        ' The item was not found.

        NearestIndex = index
        Return False
    End Function

    ''' <summary>
    ''' Converts Key with the column's TypeConverter, and any conversion error gives index 0 and
    ''' False. The converted value is compared late bound, so its type must offer a CompareTo that
    ''' accepts the column values.
    ''' </summary>
    Private Function FindSortedNumericProperty(Key As String, ByRef NearestIndex As Integer) As Boolean
        Dim index As Integer
        Dim val As Object
        Try
            val = Me.mSortedColumn.Converter.ConvertFromString(Key)
        Catch ex As Exception
            NearestIndex = 0
            Return False
        End Try

        Dim compareVal As Integer = 1
        If Me.mSortDirection = ListSortDirection.Descending Then compareVal = -compareVal

        Dim lo As Integer = -1
        Dim hi As Integer = Me.Count

        Dim mid As Integer = CInt((hi - lo) / 2)
        Do While mid > 0
            index = lo + mid

            Dim compareResult As Object = val.CompareTo(Me.mSortedColumn.GetValue(Me(index)))
            If compareResult = 0 Then

                ' The first match is not necessarily the first item, so
                ' keep searching backwards until the first match is found.
                If index > 0 AndAlso val.CompareTo(Me.mSortedColumn.GetValue(Me(index - 1))) = 0 Then
                    hi = index
                Else
                    ' Return the index into the list.
                    NearestIndex = index
                    Return True
                End If
            ElseIf compareResult = -compareVal Then
                ' Trim the list and try again.
                hi = index
            ElseIf compareResult = compareVal Then
                lo = index
            End If
            mid = CInt((hi - lo) / 2)
        Loop

        ' The item was not found.
        NearestIndex = index
        Return False
    End Function

    ''' <summary>Sorts the items based on given property</summary>
    ''' <param name="prop">Kan ikke være PropertyDescriptor fra UC</param>
    ''' <param name="direction">Ascending, Descending</param>
    Protected Overrides Sub ApplySortCore(prop As PropertyDescriptor, direction As ListSortDirection)
        ' Once any sort exists, every request becomes a multi-key sort through ApplySort. Sorting
        ' the primary column again only changes its direction, while a new column goes first and
        ' the earlier keys follow, without duplicates and at most three in all. With sorts A, B,
        ' C, choosing D gives D, A, B, and choosing B gives B, A, C.
        If mSorts IsNot Nothing Then
            If mSorts(0).PropertyDescriptor.Equals(prop) Then
                ' The description inside mSorts is changed in place and the same collection is
                ' sorted again.
                mSorts(0).SortDirection = direction
                ApplySort(mSorts)
            Else
                Dim NewSorts As New Generic.List(Of ListSortDescription)
                NewSorts.Add(New ListSortDescription(prop, direction))
                For Each Sort As ListSortDescription In mSorts
                    For Each NewSort As ListSortDescription In NewSorts
                        If Sort.PropertyDescriptor.Equals(NewSort.PropertyDescriptor) Then GoTo NextSort
                    Next
                    NewSorts.Add(Sort)
NextSort:
                    ' Also reached after a skipped duplicate, so the limit of three is checked on
                    ' every pass.
                    If NewSorts.Count = 3 Then Exit For
                Next
                ApplySort(New ListSortDescriptionCollection(NewSorts.ToArray))
            End If
            Return
        End If

        'Start timer
        InitTimer(500, True)
        Try
            mStatusText = String.Format("Sorterer {0} {1}...", Me.Count, GetPluralClassName)
            ' Comparer is used when the column type, or the inner type of a Nullable, implements
            ' IComparable. AndAlso binds tighter than OrElse, so the test reads (nullable with
            ' comparable inner type) OrElse comparable type. Other types go to ComparerNothing,
            ' which only orders rows by whether they hold a value.
            If (prop.PropertyType.IsGenericType AndAlso prop.PropertyType.GetGenericTypeDefinition Is GetType(Nullable(Of))) AndAlso GetType(IComparable).IsAssignableFrom(prop.PropertyType.GetGenericArguments(0)) OrElse GetType(IComparable).IsAssignableFrom(prop.PropertyType) Then
                ' Items is the list's backing List(Of T) and is sorted in place; List.Sort is not
                ' stable, so rows with equal keys may change order.
                CType(Items, Generic.List(Of T)).Sort(New Comparer(prop, direction))
            Else
                CType(Items, Generic.List(Of T)).Sort(New ComparerNothing(prop, direction))
            End If
        Catch ex As Exception
            'Stop timer, since exception was raised
            DisposeTimer()

            'Throw exeption to any catch statement in outer code
            Throw
        End Try
        DisposeTimer()

        ' The sort state is recorded only after sorting succeeds, and mSorts is set so later calls
        ' take the multi-key path above.
        mIsSorted = True
        mSortedColumn = prop
        mSortDirection = direction
        mSorts = New ListSortDescriptionCollection(New ListSortDescription() {New ListSortDescription(mSortedColumn, mSortDirection)})
        FireListChanged(ListChangedType.Reset, -1)
    End Sub

    Protected Overrides ReadOnly Property SortPropertyCore As PropertyDescriptor
        Get
            Return mSortedColumn
        End Get
    End Property

    Protected Overrides ReadOnly Property SortDirectionCore As ListSortDirection
        Get
            Return mSortDirection
        End Get
    End Property

    ''' <summary>
    ''' Empty: a remove-sort request leaves the current order and the recorded sort state as they
    ''' are.
    ''' </summary>
    Protected Overrides Sub RemoveSortCore()
    End Sub

    Protected Overrides ReadOnly Property IsSortedCore As Boolean
        Get
            Return mIsSorted
        End Get
    End Property

    Protected Overrides ReadOnly Property SupportsSortingCore As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Moves a parked item from DeletedItems back to the visible list; Index counts within
    ''' DeletedItems, not within the list.
    ''' </summary>
    Public Sub UndeleteItem(Index As Integer)
        Dim Item As T = mDeletedItems(Index)
        mDeletedItems.RemoveAt(Index)
        MyBase.Add(Item)
    End Sub
    ''' <summary>Removes an item without adding it to <see cref="DeletedItems" />, and raises <see cref="E:ItemDeleted" />.</summary>
    Public Sub DeleteItemWithoutAddingToDeletedItems(index As Integer, DoNotLog As Boolean)
        ' A protected ObjectBase item cannot be removed: the WarningException is thrown before
        ' anything changes.
        Dim obj = TryCast(CObj(Me(index)), ObjectBase)
        If obj IsNot Nothing AndAlso obj.Protected Then Throw New WarningException("Kan ikke slette beskyttet " & obj.GetClassName)
        Dim Item As T = Me(index)

        ' MyBase.RemoveItem skips this class's RemoveItem override, and that is what keeps the
        ' item out of DeletedItems.
        MyBase.RemoveItem(index)

        If obj IsNot Nothing Then
            ' Unhooking stops a removed item from still driving this list's IsChanged and IsValid
            ' flags.
            RemoveHandler obj.IsChangedChanged, AddressOf SetIsChanged
            RemoveHandler obj.IsValidChanged, AddressOf SetIsValid
        End If
        ' A filtered list also holds the item in mOriginal; without this it would come back when
        ' the filter is removed.
        If mOriginal IsNot Nothing Then mOriginal.Remove(Item)

        ' Removal always marks the list changed, and SetIsValid(True) makes an invalid list
        ' rescan, since the removed item may have been its only invalid one.
        SetIsChanged(Me, New IsChangedChangedEventArgs(True))
        SetIsValid(Me, New IsValidChangedEventArgs(True))
        RaiseEvent ItemDeleted(Item, New ItemDeletedEventArgs(DoNotLog))
    End Sub

    ''' <summary>See <see cref="M:RemoveItem(System.Int32)" /></summary>
    Public Overloads Sub DeleteItem(index As Integer, Optional DoNotLog As Boolean = False)
        ' Same steps as DeleteItemWithoutAddingToDeletedItems, but the item is parked in
        ' DeletedItems so AcceptChanges deletes it, and DoNotLog is passed on in ItemDeleted.
        Dim obj = TryCast(CObj(Me(index)), ObjectBase)
        If obj IsNot Nothing AndAlso obj.Protected Then Throw New WarningException("Kan ikke slette beskyttet " & obj.GetClassName)
        Dim Item As T = Me(index)

        'Add to removed items, but not if this is an add new cancel
        Dim AddToDeleteList As Boolean = mAddNewPos < 0 OrElse Not mAddNewPos = index
        ' AddToDeleteList was decided before removal, while index still lines up with mAddNewPos:
        ' removing the row still pending from AddNew is a cancel and is not scheduled for
        ' deletion.
        MyBase.RemoveItem(index)
        If AddToDeleteList Then DeletedItems.Add(Item)

        If obj IsNot Nothing Then
            RemoveHandler obj.IsChangedChanged, AddressOf SetIsChanged
            RemoveHandler obj.IsValidChanged, AddressOf SetIsValid
        End If
        If mOriginal IsNot Nothing Then mOriginal.Remove(Item)

        SetIsChanged(Me, New IsChangedChangedEventArgs(True))
        SetIsValid(Me, New IsValidChangedEventArgs(True))
        RaiseEvent ItemDeleted(Item, New ItemDeletedEventArgs(DoNotLog))

    End Sub

    ''' <summary>
    ''' Override of the base removal step, with the same rules as DeleteItem and DoNotLog False.
    ''' </summary>
    Protected Overrides Sub RemoveItem(index As Integer)
        Dim obj = TryCast(CObj(Me(index)), ObjectBase)
        If obj IsNot Nothing AndAlso obj.Protected Then Throw New WarningException("Kan ikke slette beskyttet " & obj.GetClassName)

        Dim Item As T = Me(index)

        'Add to removed items, but not if this is an add new cancel
        Dim AddToDeleteList As Boolean = mAddNewPos < 0 OrElse Not mAddNewPos = index
        MyBase.RemoveItem(index)
        If AddToDeleteList Then DeletedItems.Add(Item)

        If obj IsNot Nothing Then
            RemoveHandler obj.IsChangedChanged, AddressOf SetIsChanged
            RemoveHandler obj.IsValidChanged, AddressOf SetIsValid
        End If
        If mOriginal IsNot Nothing Then mOriginal.Remove(Item)

        SetIsChanged(Me, New IsChangedChangedEventArgs(True))
        SetIsValid(Me, New IsValidChangedEventArgs(True))
        RaiseEvent ItemDeleted(Item, New ItemDeletedEventArgs(False))
    End Sub


#Region "IBindingListView Interface Implementation, sorting, filtring etc"

    ''' <summary>
    ''' Returns the same collection that ApplySortCore extends for multi-key sorts.
    ''' </summary>
    Public ReadOnly Property SortDescriptions As ListSortDescriptionCollection Implements IBindingListView.SortDescriptions
        Get
            Return mSorts
        End Get
    End Property

    Public ReadOnly Property SupportsAdvancedSorting As Boolean Implements IBindingListView.SupportsAdvancedSorting
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property SupportsFiltering As Boolean Implements IBindingListView.SupportsFiltering
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' With a parent, new rows are built through T's constructor taking the parent, so AddNew also
    ''' works for child lists; without one the base creates the item.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        If mParent Is Nothing Then
            Return MyBase.AddNewCore()
        Else
            Dim NewItem = Activator.CreateInstance(GetType(T), mParent)

            MyBase.Add(CType(NewItem, T))
            Return NewItem
        End If
    End Function
    ''' <summary>
    ''' A filtered list also adds the item to mOriginal, so it survives RemoveFilter; the new item
    ''' is shown even when it would fail the current filters.
    ''' </summary>
    Protected Overrides Sub InsertItem(index As Integer, item As T)
        MyBase.InsertItem(index, item)

        'Add new item to mOriginal
        If mOriginal IsNot Nothing Then mOriginal.Add(item)

        Dim obj = TryCast(CObj(item), ObjectBase)
        If obj IsNot Nothing Then
            ' The list listens to each ObjectBase item, so a change or validity flip in one item
            ' updates the list flags; the handlers are removed again on delete and clear.
            AddHandler obj.IsChangedChanged, AddressOf SetIsChanged
            AddHandler obj.IsValidChanged, AddressOf SetIsValid
            ' An invalid new item makes the list invalid at once; a valid one only causes a rescan
            ' when the list was already invalid.
            SetIsValid(Me, New IsValidChangedEventArgs(obj.IsValid))
        End If
        SetIsChanged(Me, New IsChangedChangedEventArgs(True))
        If RaiseListChangedEvents Then RaiseEvent NewAdded(Me, item)
    End Sub

#End Region
#Region "IChangeTracking Interface Implementation, tracking of changes"

    ''' <summary>
    ''' Saves only when the list is valid and changed: every item, including those hidden by a
    ''' filter, gets AcceptChanges, then each parked item is deleted. A failing delete does not stop
    ''' the loop; its message is collected, the item is moved back to the list, and once the flags
    ''' are reset an ExceptionList with all the messages is thrown. An invalid list throws a
    ''' WarningException before anything is saved.
    ''' </summary>
    Public Sub AcceptChanges() Implements IChangeTracking.AcceptChanges
        Dim IList As IList
        'Check is list is Valid
        If IsValid Then
            If mIsChanged Then
                'Use the original list if present
                If mOriginal IsNot Nothing Then
                    IList = mOriginal
                Else
                    IList = Me.Items
                End If
                mIsChanged = False
                Dim NewState As Boolean = RaiseListChangedEvents
                Dim DeletionErrors As New Generic.List(Of String)
                Dim RemovedItems As List(Of Integer)
                Dim ex As Exception

                'Set to false to improve performance
                RaiseListChangedEvents = False

                ' Repeating timer: the dialog appears after two seconds and then shows the counter
                ' every 500 ms.
                InitTimer(2000, False)
                Try
                    'Save all changed or new data
                    mStatusText = String.Format("Lagrer {0} ", GetClassName)
                    mTotal = IList.Count
                    ' mCounter is a field, not a local, so the status timer can read which item is
                    ' being saved.
                    For mCounter = 0 To IList.Count - 1
                        CType(IList(mCounter), IChangeTracking).AcceptChanges()
                    Next

                    'Delete any data marked for deletion
                    mStatusText = String.Format("Sletter {0} ", GetClassName)
                    mTotal = DeletedItems.Count
                    RemovedItems = New Generic.List(Of Integer)
                    For mCounter = 0 To DeletedItems.Count - 1
                        Try
                            CType(DeletedItems(mCounter), IObjectBase).Delete()
                        Catch exp As Exception
                            ex = exp
                            DeletionErrors.Add(ex.Message)
                            ' Keeps the DeletedItems index of each failed delete, in ascending
                            ' order.
                            RemovedItems.Add(mCounter)
                        End Try
                    Next

                    'Remove all objects from deleted items, that was not deleted for any reason.
                    'This is so that the user can see the error information
                    'The index number has to be changed, if a previous item was not removed from the list
                    'Og snu listen først slik at indexene passer!!!
                    mStatusText = String.Format("Gjenoppretter {0} ", GetClassName)
                    mTotal = RemovedItems.Count
                    ' Reversed so the highest index is restored first: with failures at 1 and 3,
                    ' restoring 1 first would shift the item at 3 down to 2.
                    RemovedItems.Reverse()
                    For mCounter = 0 To RemovedItems.Count - 1
                        UndeleteItem(RemovedItems(mCounter))
                    Next

                    'Clear deleted items
                    DeletedItems.Clear()

                    DisposeTimer()
                Catch exp As Exception
                    'Stop timer, since exception was raised
                    DisposeTimer()
                    Throw
                Finally
                    'Reset the IsChanged flag
                    mIsChanged = True
                    ' mIsChanged is forced to True just above, so the SetIsChanged(False) call
                    ' below runs CheckChanged and raises IsChangedChanged when nothing is left
                    ' changed; it stays True while any item still reports a change.
                    RaiseListChangedEvents = NewState
                    ' One reset tells bound controls to reload, since per-item notifications were
                    ' off while saving.
                    Me.ResetBindings()
                End Try

                'Set flags
                SetIsChanged(Me, New IsChangedChangedEventArgs(False))

                'Throw error if any validation message, time outs or exceptions at the data base level
                If DeletionErrors.Count > 0 Then Throw New ExceptionList("Feil ved sletting", DeletionErrors)
            End If
        Else
            'Throw error if list is not valid
            Throw New WarningException("Listen er ikke OK")
        End If
    End Sub

    Public ReadOnly Property IsChanged As Boolean Implements IChangeTracking.IsChanged
        Get
            Return mIsChanged
        End Get
    End Property

    Public ReadOnly Property IsValid As Boolean
        Get
            Return mIsValid
        End Get
    End Property

    ''' <summary>
    ''' Rescans from scratch: pending deletions alone make the list changed; otherwise the first
    ''' changed item, shown or filtered out, decides. Every item must implement IChangeTracking or
    ''' the cast throws.
    ''' </summary>
    Protected Sub CheckChanged()
        mIsChanged = False
        If DeletedItems.Count > 0 Then
            mIsChanged = True
        Else
            Dim IList As IList
            If mOriginal IsNot Nothing Then
                IList = mOriginal
            Else
                IList = Me.Items
            End If

            For index = 0 To IList.Count - 1
                If CType(IList(index), IChangeTracking).IsChanged Then
                    mIsChanged = True
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same rescan for validity: the list is valid only when no item, shown or filtered out,
    ''' reports IsValid False, so an empty list is valid.
    ''' </summary>
    Protected Sub CheckValid()
        mIsValid = True
        Dim IList As IList
        'Set IsValid flag
        If mOriginal IsNot Nothing Then
            IList = mOriginal
        Else
            IList = Me.Items
        End If
        For index = 0 To IList.Count - 1
            If Not CType(IList(index), IObjectBase).IsValid Then
                mIsValid = False
                Exit For
            End If
        Next
    End Sub


    ''' <summary>
    ''' Shared handler for item events and the list's own calls. A True state acts only on the move
    ''' from unchanged to changed. A False state forces a full rescan, because one item reverting
    ''' says nothing about the others: with two changed items, the first one reverting keeps the
    ''' list changed and raises nothing.
    ''' </summary>
    Protected Sub SetIsChanged(ByVal sender As Object, ByVal e As IsChangedChangedEventArgs)
        If e.NewState Then
            If Not mIsChanged Then
                mIsChanged = True
                RaiseEvent IsChangedChanged(Me, New IsChangedChangedEventArgs(True))
            End If
        Else
            If mIsChanged Then
                'At least one value must be changed, since IsChanged was true
                CheckChanged()
                If Not mIsChanged Then RaiseEvent IsChangedChanged(Me, New IsChangedChangedEventArgs(False))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of SetIsChanged for validity: one invalid item flips the list at once, while a valid
    ''' report only causes a rescan when the list was invalid, and raises IsValidChanged only if the
    ''' rescan finds no invalid item.
    ''' </summary>
    Protected Sub SetIsValid(ByVal sender As Object, ByVal e As IsValidChangedEventArgs)
        If Not e.NewState Then
            If mIsValid Then
                mIsValid = False
                RaiseEvent IsValidChanged(Me, New IsValidChangedEventArgs(False))
            End If
        Else
            If Not mIsValid Then
                'At least one object must be invalid, since Ismvalid was false
                CheckValid()
                If mIsValid Then RaiseEvent IsValidChanged(Me, New IsValidChangedEventArgs(True))
            End If
        End If
    End Sub

#End Region
#Region "IFilter Interface Implementation, Filtering the list"

    ''' <summary>
    ''' String filters from IBindingListView are not applied: the getter returns an empty string and
    ''' the setter drops the value; filtering goes through SetFilter with FilterExpression objects.
    ''' </summary>
    Public Property Filter As String Implements IBindingListView.Filter
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Created on first use; holds the expressions in force in the order they were added, which is
    ''' also the order their rules are combined when the set is applied again.
    ''' </summary>
    Public ReadOnly Property CurrentFilters As List(Of FilterExpression) Implements iFiltered.CurrentFilters
        Get
            If mCurrentFilters Is Nothing Then mCurrentFilters = New List(Of FilterExpression)
            Return mCurrentFilters
        End Get
    End Property
    ''' <summary>
    ''' Adds the expressions and applies only the new ones to the rows shown now, so each call
    ''' narrows the visible rows further. An empty call does nothing and raises no event.
    ''' </summary>
    Public Sub SetFilter(ParamArray Expression() As FilterExpression) Implements iFiltered.SetFilter
        If Expression.Length = 0 Then Exit Sub
        CurrentFilters.AddRange(Expression)
        SetFilterInternal(Expression)
        RaiseEvent IsFilteredChanged(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Filters the shown rows in place. The first call saves the full set in mOriginal, which later
    ''' serves RemoveFilter and the item scans. Rules are combined strictly left to right with no
    ''' precedence, so A, then B with Or, then C with And gives (A Or B) And C. VB's Or and And on
    ''' Booleans evaluate both sides, so every rule runs for every row.
    ''' </summary>
    Private Sub SetFilterInternal(filters() As FilterExpression)

        If filters.Length = 0 Then Exit Sub
        'Start timer
        InitTimer(1000, False)
        Try
            mStatusText = String.Format("Filtrerer {0} ", GetClassName)

            ' A copy of the shown rows is taken before Items is cleared, since the rules are built
            ' from it and the loop reads from it.
            Dim IList As New Generic.List(Of T)(Items)

            If mOriginal Is Nothing Then mOriginal = New Generic.List(Of T)(Items)

            Dim ruleList As New Generic.List(Of FilterRule(Of T))
            For Each Def In filters
                ruleList.Add(New FilterRule(Of T)(Def, IList))
            Next

            Dim OldRaiseListChangedEvents As Boolean = RaiseListChangedEvents
            RaiseListChangedEvents = False
            ' Items.Clear works on the backing list directly, so ClearItems does not run and
            ' neither the item handlers nor mOriginal are touched; Items.Add below likewise skips
            ' InsertItem.
            Items.Clear()

            'Loop 
            mTotal = IList.Count
            ' mCounter and mTotal feed the counter shown by the status timer.
            For mCounter = 0 To IList.Count - 1
                Dim Valid As Boolean = ruleList(0).Valid(IList(mCounter))
                For ruleIndex As Integer = 1 To ruleList.Count - 1
                    If ruleList(ruleIndex).Operation = FilterOperation.Or Then
                        Valid = Valid Or ruleList(ruleIndex).Valid(IList(mCounter))
                    Else
                        Valid = Valid And ruleList(ruleIndex).Valid(IList(mCounter))
                    End If

                Next
                If Valid Then
                    Items.Add(IList(mCounter))
                End If
            Next
            DisposeTimer()
            RaiseListChangedEvents = OldRaiseListChangedEvents
            ' One reset replaces the per-item notifications that were switched off.
            ResetBindings()
        Catch ex As Exception
            'Stop timer, since exception was raised
            DisposeTimer()
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Removes the given expressions and rebuilds the view from the full set in mOriginal with the
    ''' ones left, since rows dropped by a removed filter cannot be recovered from the shown rows.
    ''' Expressions not in force are skipped, and an unfiltered list is left alone.
    ''' </summary>
    Public Sub RemoveFilter(Filters() As FilterExpression) Implements iFiltered.RemoveFilter

        If mOriginal Is Nothing Then Exit Sub
        For Each filterExpr In Filters
            If CurrentFilters.Contains(filterExpr) Then CurrentFilters.Remove(filterExpr)
        Next

        'Ingen filtre igjen så vi lar hele listen være synlig
        If CurrentFilters.Count = 0 Then
            ' With no expressions left, the full view is restored and IsFilteredChanged is raised.
            Me.RemoveFilter()
            Exit Sub
        End If

        Dim OldRaiseListChangedEvents As Boolean = RaiseListChangedEvents
        RaiseListChangedEvents = False
        Items.Clear()
        CType(Items, Generic.List(Of T)).AddRange(mOriginal)
        ' mOriginal is kept here, because SetFilterInternal only saves it when it is Nothing.
        SetFilterInternal(CurrentFilters.ToArray)
        RaiseListChangedEvents = OldRaiseListChangedEvents
        ' Rows come back in mOriginal order, so a recorded sort is applied again.
        If Me.mSortedColumn IsNot Nothing Then
            ApplySortCore(Me.mSortedColumn, Me.mSortDirection)
        Else
            ResetBindings()
        End If
    End Sub
    ''' <summary>
    ''' Restores every row, including those added while filtered, drops mOriginal so IsFiltered
    ''' becomes False, and clears all expressions.
    ''' </summary>
    Public Sub RemoveFilter() Implements IBindingListView.RemoveFilter, iFiltered.RemoveFilter
        If mOriginal Is Nothing Then Exit Sub
        Dim OldRaiseListChangedEvents As Boolean = RaiseListChangedEvents
        RaiseListChangedEvents = False
        Items.Clear()
        CType(Items, Generic.List(Of T)).AddRange(mOriginal)
        mOriginal = Nothing
        CurrentFilters.Clear()
        RaiseEvent IsFilteredChanged(Me, New EventArgs)
        RaiseListChangedEvents = OldRaiseListChangedEvents
        If Me.mSortedColumn IsNot Nothing Then
            ApplySortCore(Me.mSortedColumn, Me.mSortDirection)
        Else
            ResetBindings()
        End If
    End Sub

    Public ReadOnly Property IsFiltered As Boolean Implements iFiltered.IsFiltered
        Get
            If mOriginal Is Nothing Then Return False Else Return True
        End Get
    End Property
#End Region

    Public Sub ApplySort(prop As PropertyDescriptor, direction As ListSortDirection) Implements IBindingListView.ApplySort
        ApplySortCore(prop, direction)
    End Sub
    ''' <summary>
    ''' Multi-key sort where Comparer2 tries each key in turn. The first description becomes
    ''' mSortedColumn and mSortDirection, which FindCore and FindSortedProperty search on, so the
    ''' collection needs at least one entry.
    ''' </summary>
    Public Sub ApplySort(sorts As ListSortDescriptionCollection) Implements IBindingListView.ApplySort

        'Start timer
        InitTimer(500, True)
        Try
            mStatusText = String.Format("Sorterer {0} {1}...", Me.Count, GetPluralClassName)
            CType(Items, Generic.List(Of T)).Sort(New Comparer2(sorts))
        Catch ex As Exception
            Throw
        Finally
            ' In a Finally, so the timer is disposed even when a comparer throws.
            DisposeTimer()
        End Try

        mIsSorted = True
        mSorts = sorts
        mSortedColumn = sorts.Item(0).PropertyDescriptor
        mSortDirection = sorts.Item(0).SortDirection
        FireListChanged(ListChangedType.Reset, -1)
    End Sub


    ''' <summary>
    ''' Comma-separated IDs of the shown rows only, in their current order; rows hidden by a filter
    ''' are left out. Every item must implement IObjectBase.
    ''' </summary>
    Public Function GetIdString() As String
        Dim IDs As New List(Of String)
        For Each obj In Items
            IDs.Add(CStr(DirectCast(obj, IObjectBase).ID))
        Next
        Return Strings.Join(IDs.ToArray, ",")
    End Function


    ''' <summary>Sorterer en liste basert på flere kolonner</summary>
    Public Function GetSortedList(sorts() As SmartListSortDescriptor) As List(Of T)

        ' Sorts a copy, so the list's own order and sort state stay unchanged; sorts Nothing
        ' returns the copy unsorted.
        Dim newList = New Generic.List(Of T)(Items)

        If sorts Is Nothing Then
            Return newList
        End If
        'Start timer
        InitTimer(500, True)
        Try
            mStatusText = String.Format("Sorterer {0} {1}...", Me.Count, GetPluralClassName)
            Dim newSorts As New Generic.List(Of ListSortDescription)
            Dim newPropertyDescriptor As PropertyDescriptor
            For Each sort In sorts
                ' Names are looked up, ignoring case, among the properties GetItemProperties
                ' reports, which are only the SpecificItemProperties ones when that is set; names
                ' not found are skipped.
                newPropertyDescriptor = GetItemProperties(Nothing).Find(sort.Prop, True)
                If newPropertyDescriptor IsNot Nothing Then newSorts.Add(New ListSortDescription(newPropertyDescriptor, sort.SortDirection))
            Next

            newList.Sort(New Comparer2(New ListSortDescriptionCollection(newSorts.ToArray)))
        Catch ex As Exception
            'Stop timer, since exception was raised
            DisposeTimer()
            Throw
        End Try
        DisposeTimer()


        Return newList
    End Function
    Partial Public Class SmartListSortDescriptor
        ''' <summary>
        ''' Plain holder of a property name and a direction, resolved to descriptors by
        ''' GetSortedList.
        ''' </summary>
        Public Sub New(prop As String, SortDirection As ListSortDirection)
            mProp = prop
            mSortDirection = SortDirection
        End Sub
        Public Property Prop As String
            Get
                Return mProp
            End Get
            Set(value As String)
                mProp = value
            End Set
        End Property

        Public Property SortDirection As ListSortDirection
            Get
                Return mSortDirection
            End Get
            Set(value As ListSortDirection)
                mSortDirection = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Unhooks every item, including those hidden by a filter, before the base clears; then the
    ''' filter copy and the parked deletions are dropped, so a cleared list has nothing to save or
    ''' delete, and the flag calls bring it back to unchanged and valid.
    ''' </summary>
    Protected Overrides Sub ClearItems()
        Dim IList As IList
        If mOriginal IsNot Nothing Then
            IList = mOriginal
        Else
            IList = Me.Items
        End If
        Dim item As ObjectBase


        For i As Integer = 0 To IList.Count - 1
            item = TryCast(IList(i), ObjectBase)
            If item IsNot Nothing Then
                RemoveHandler item.IsChangedChanged, AddressOf SetIsChanged
                RemoveHandler item.IsValidChanged, AddressOf SetIsValid
            End If
        Next
        MyBase.ClearItems()
        mOriginal = Nothing
        If mDeletedItems IsNot Nothing Then mDeletedItems.Clear()

        SetIsChanged(Me, New IsChangedChangedEventArgs(False))
        SetIsValid(Me, New IsValidChangedEventArgs(True))
    End Sub

    ''' <summary>Markerer alle objektene i listen som slettet.</summary>
    Public Sub MarkItemsDeleted()
        'Avslutt den pågående rediger/legg til selv om to nye legges samtidig vil det bli et problem. Men prøver å legge til nye objekter!?
        EndNew(mAddNewPos)

        'Marker alle ol som slettet
        For c = Me.Count - 1 To 0 Step -1
            ' Walks from the end so the indexes still to be removed stay valid: for three rows it
            ' removes 2, 1 and then 0.
            RemoveAt(c)
        Next
    End Sub
    ''' <summary>
    ''' Deletes every row, including those hidden by a filter, and then every parked row, inside one
    ''' SqlManager scope; Commit runs only if no DeleteFromDb call throws. The list contents and
    ''' DeletedItems are left unchanged.
    ''' </summary>
    Public Sub DeleteAllOrNoneFromDb()
        Dim IList As IList
        'Use the original list if present
        If mOriginal IsNot Nothing Then
            IList = mOriginal
        Else
            IList = Me.Items
        End If

        'Start timer
        InitTimer(2000, False)

        Try
            Using sm = New SqlManager(True)
                'Delete all data in the list
                mStatusText = String.Format("Sletter {0} ", GetClassName)
                mTotal = IList.Count
                For mCounter = 0 To IList.Count - 1
                    ' Rows in the list must be ObjectBase here, while parked rows below only need
                    ' IObjectBase.
                    CType(IList(mCounter), ObjectBase).DeleteFromDb()
                Next

                'Delete any data marked for deletion
                mStatusText = String.Format("Sletter {0} ", GetClassName)
                mTotal = DeletedItems.Count
                For mCounter = 0 To DeletedItems.Count - 1
                    CType(DeletedItems(mCounter), IObjectBase).DeleteFromDb()
                Next
                sm.Commit()
            End Using
        Catch exp As Exception
            Throw
        Finally
            'Stop timer
            DisposeTimer()
        End Try

    End Sub

#Region "ITypedList functions used for complex data binding and sorting"
    ''' <summary>
    ''' Comma-separated property names, with dotted paths for nested properties, that replace T's
    ''' own properties in GetItemProperties; setting it drops the cached descriptors so they are
    ''' built again.
    ''' </summary>
    Public Property SpecificItemProperties As String
        Get
            Return mSpecificItemProperties
        End Get
        Set(value As String)
            mSpecificItemProperties = value
            mSpecificPropertyDescriptorCollection = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Builds and caches the descriptors for SpecificItemProperties. A path such as Customer.Name
    ''' finds Customer on T, then Name among the properties of Customer's type, and wraps it in
    ''' MyPropertyDescriptor together with the Customer descriptor. Property lists of intermediate
    ''' types are cached by descriptor name, and names are matched ignoring case.
    ''' </summary>
    Private Function GetSpecificItemProperties() As PropertyDescriptorCollection
        If mSpecificPropertyDescriptorCollection IsNot Nothing Then Return mSpecificPropertyDescriptorCollection
        mSpecificPropertyDescriptorCollection = New PropertyDescriptorCollection(Nothing)

        Dim PDCs As New Generic.Dictionary(Of String, PropertyDescriptorCollection)

        Dim PDC As PropertyDescriptorCollection = ComponentModel.TypeDescriptor.GetProperties(GetType(T))

        ' Create a new set of properties.
        Dim propList() As String = mSpecificItemProperties.Split(","c)
        Dim propNames() As String
        For Each Prop In propList
            propNames = Prop.Split("."c)
            Dim PD As PropertyDescriptor = PDC.Find(propNames(0), True)
            For i As Integer = 1 To propNames.Length - 1
                If Not PDCs.ContainsKey(PD.Name) Then PDCs.Add(PD.Name, System.ComponentModel.TypeDescriptor.GetProperties(PD.PropertyType))
                PD = New MyPropertyDescriptor(PDCs(PD.Name).Find(propNames(i), True), PD, False)
            Next
            mSpecificPropertyDescriptorCollection.Add(PD)
        Next
        Return mSpecificPropertyDescriptorCollection
    End Function
    ''' <summary>
    ''' Without accessors this describes T, or only SpecificItemProperties when that is set. With
    ''' accessors, binding is asking about a nested list, so the item type of the last accessor's
    ''' list is described.
    ''' </summary>
    Public Function GetItemProperties(listAccessors() As PropertyDescriptor) As PropertyDescriptorCollection Implements ITypedList.GetItemProperties
        Dim type As Type
        If listAccessors Is Nothing OrElse listAccessors.Length = 0 Then
            If Not String.IsNullOrEmpty(mSpecificItemProperties) Then Return GetSpecificItemProperties()
            type = GetType(T)
        Else
            type = listAccessors(listAccessors.Length - 1).PropertyType
            ' Mono's GetListItemType takes a Type for a list and gives RuntimeType; the indexer gives the items' type.
            type = If(type.GetProperty("Item", {GetType(Integer)})?.PropertyType, System.Windows.Forms.ListBindingHelper.GetListItemType(type))
        End If

        Return ObjectBase.GetItemProperties(type)
    End Function

    ''' <summary>
    ''' Returns an empty name for every accessor path.
    ''' </summary>
    Public Function GetListName(listAccessors() As PropertyDescriptor) As String Implements ITypedList.GetListName
        Return String.Empty
    End Function
#End Region
    ''' <summary>
    ''' Read once from T through TypeDescriptor and cached; when T carries no such attribute, an
    ''' instance built from empty strings is cached instead, so callers always get an instance.
    ''' </summary>
    Private ReadOnly Property ALTALIOClassAttribute As ALTALIOClassAttribute
        Get
            If mALTALIOClassAttribute Is Nothing Then
                mALTALIOClassAttribute = DirectCast(TypeDescriptor.GetAttributes(GetType(T))(GetType(ALTALIOClassAttribute)), ALTALIOClassAttribute)
                If mALTALIOClassAttribute Is Nothing Then mALTALIOClassAttribute = New ALTALIOClassAttribute(String.Empty, String.Empty, String.Empty, String.Empty)
            End If

            Return mALTALIOClassAttribute
        End Get
    End Property

    Public Function GetDefaultProperties() As String
        Return ALTALIOClassAttribute.DefaultColumns
    End Function

    Public Function GetDefaultSort() As String
        Return ALTALIOClassAttribute.DefaultSort
    End Function

    Public Property EditableLists As Dictionary(Of String, Integer) Implements iSmartList.EditableLists
        Get
            Return mEditableLists
        End Get
        Set(value As Dictionary(Of String, Integer))
            mEditableLists = value
        End Set
    End Property

#Region "Comparers"
    ''' <summary>Sorts a column.</summary>
    Partial Private Class Comparer
        Implements IComparer(Of T)

        Public Sub New(prop As PropertyDescriptor, direction As ListSortDirection)
            _prop = prop
            _direction = direction


        End Sub

        ''' <summary>
        ''' Ascending puts Nothing first: if only v2 has a value the result is -1, and otherwise
        ''' v1.CompareTo decides, including against Nothing. Descending swaps the roles so Nothing
        ''' goes last. A value that is not IComparable makes the CType throw, which is why this
        ''' comparer is only chosen for comparable types.
        ''' </summary>
        Public Function Compare(x As T, y As T) As Integer Implements IComparer(Of T).Compare
            Dim v1 = CType(Me._prop.GetValue(x), IComparable)
            Dim v2 = CType(Me._prop.GetValue(y), IComparable)

            If Me._direction = ListSortDirection.Ascending Then
                If v1 Is Nothing Then
                    If v2 Is Nothing Then
                        Return 0
                    Else
                        Return CInt(-1)
                    End If
                Else
                    Return v1.CompareTo(v2)
                End If
            Else
                If v2 Is Nothing Then
                    If v1 Is Nothing Then
                        Return 0
                    Else
                        Return CInt(-1)
                    End If
                Else
                    Return v2.CompareTo(v1)
                End If
            End If
        End Function
    End Class

    Partial Private Class Comparer2
        Implements IComparer(Of T)

        ''' <summary>
        ''' One comparer per key, chosen by the same IComparable test as ApplySortCore.
        ''' </summary>
        Public Sub New(sorts As ListSortDescriptionCollection)
            mComparers = New Generic.List(Of System.Collections.Generic.IComparer(Of T))

            For Each s As ListSortDescription In sorts
                If s.PropertyDescriptor.PropertyType.IsGenericType AndAlso s.PropertyDescriptor.PropertyType.GetGenericTypeDefinition Is GetType(Nullable(Of)) AndAlso GetType(IComparable).IsAssignableFrom(s.PropertyDescriptor.PropertyType.GetGenericArguments(0)) OrElse GetType(IComparable).IsAssignableFrom(s.PropertyDescriptor.PropertyType) Then
                    mComparers.Add(New Comparer(s.PropertyDescriptor, s.SortDirection))
                Else
                    mComparers.Add(New ComparerNothing(s.PropertyDescriptor, s.SortDirection))
                End If
            Next
        End Sub
        ''' <summary>
        ''' Keys are tried in order and the first nonzero result wins, so with keys A then B, rows
        ''' equal on A are ordered by B.
        ''' </summary>
        Public Function Compare(x As T, y As T) As Integer Implements IComparer(Of T).Compare
            Dim Compar As Integer
            For cmp = 0 To mComparers.Count - 1
                Compar = mComparers(cmp).Compare(x, y)
                If Compar <> 0 Then Return Compar
            Next
            Return 0
        End Function
    End Class
    ''' <summary>Sorts a column.</summary>
    Partial Private Class ComparerNothing
        Implements IComparer(Of T)

        Public Sub New(prop As PropertyDescriptor, direction As ListSortDirection)
            _prop = prop
            _direction = direction


        End Sub

        ''' <summary>
        ''' For types that cannot be compared, only whether a row holds a value sets the order:
        ''' ascending puts Nothing before a value, descending puts a value before Nothing, and any
        ''' two values count as equal.
        ''' </summary>
        Public Function Compare(x As T, y As T) As Integer Implements IComparer(Of T).Compare
            Dim v1 = _prop.GetValue(x)
            Dim v2 = _prop.GetValue(y)

            If _direction = ListSortDirection.Ascending Then
                If v1 Is Nothing Then
                    If v2 Is Nothing Then
                        Return 0
                    Else
                        Return CInt(-1)
                    End If
                ElseIf v2 Is Nothing Then
                    Return 1
                Else
                    Return 0
                End If

            Else
                If v2 Is Nothing Then
                    If v1 Is Nothing Then
                        Return 0
                    Else
                        Return CInt(-1)
                    End If
                ElseIf v1 Is Nothing Then
                    Return 1
                Else
                    Return 0
                End If
            End If
        End Function
    End Class
#End Region
    Public Class SmartListFilterDescriptor

    End Class
End Class
