' A data-bound list of business objects of type T that loads itself from storage, tracks added,
' changed and deleted items, and saves or deletes them in bulk. Loading uses a static GetList
' method found on T by reflection; without one, it loops, asking fresh T instances to fill
' themselves until one reports no more rows, and then reapplies the active filters and the current
' sort. While a filter is active, mOriginal holds every item and Items holds only the visible
' ones, and the change, validity, save and delete logic reads mOriginal whenever it exists. Each
' inserted item's IsChangedChanged and IsValidChanged events are hooked and folded into list-level
' flags, and they are unhooked again on removal or clear. Long operations start a timer that shows
' a status dialog only if they outlast its delay, and each such method disposes the timer when it
' finishes or fails.
Imports System.ComponentModel
Imports System.Linq.Expressions
Imports System.Timers
Imports System.Data.SqlClient
Imports System.Reflection

Public Class SmartList(Of T)
    Inherits ALTALIO.BindingList(Of T)
    Implements IBindingListView
    Implements IChangeTracking
    Implements ITypedList
    Implements iFiltered 'Filter
    Implements iSmartList 'FindSortedProperty
    ''' <summary>
    ''' Raised from InsertItem with the inserted item, but only while RaiseListChangedEvents is on,
    ''' so bulk loads that switch events off do not raise it once per row.
    ''' </summary>
    Public Event NewAdded(ByVal sender As SmartList(Of T), ByVal Item As Object)
    ''' <summary>
    ''' Raised only on a real transition of the list-level validity flag, never on a repeated state.
    ''' </summary>
    Public Event IsValidChanged(ByVal sender As SmartList(Of T), ByVal e As IsValidChangedEventArgs)
    ''' <summary>
    ''' Raised only on a real transition of the list-level change flag; see SetIsChanged.
    ''' </summary>
    Public Event IsChangedChanged(ByVal sender As SmartList(Of T), ByVal e As IsChangedChangedEventArgs)
    ''' <summary>
    ''' The sender is the removed item itself, not the list, and the event args carry the DoNotLog
    ''' choice.
    ''' </summary>
    Public Event ItemDeleted(ByVal sender As Object, ByVal e As ItemDeletedEventArgs)
    Public Event IsFilteredChanged As EventHandler Implements Pellanor.iFiltered.IsFilteredChanged


    ''' <summary>
    ''' Shape of an optional public static GetList(String) on T, bound in the constructor and used
    ''' by Fill() and Fill(Filter).
    ''' </summary>
    Delegate Function GetList(ByVal Filter As String) As List(Of T)
    ''' <summary>
    ''' Shape of an optional public static GetList(ObjectBase) on T, used by Fill(Parent) to load
    ''' the children of a parent object.
    ''' </summary>
    Delegate Function GetListParent(ByVal Parent As ObjectBase) As List(Of T)

    Dim mGetListMethod As GetList
    Dim mGetListParentMethod As GetListParent

    ''' <summary>
    ''' Loads at once using the filter and then keeps the filter in Filt.
    ''' </summary>
    Public Sub New(ByVal Filter As String)
        Me.New()
        Me.Fill(Filter)
        Me.Filt = Filter
    End Sub

    ''' <summary>
    ''' Keeps the parent, which AddNewCore later passes to each new item's constructor, and loads
    ''' the parent's children at once.
    ''' </summary>
    Public Sub New(ByVal Parent As Object)
        Me.New()
        mParent = Parent
        Fill(Parent)
    End Sub

    ''' <summary>
    ''' The Boolean parameter named Fill hides the Fill method inside this constructor, which is why
    ''' the call below goes through Me.
    ''' </summary>
    Public Sub New(ByVal Parent As Object, ByVal Fill As Boolean)
        Me.New()
        mParent = Parent
        If Fill Then
            Me.Fill(Parent)
        End If
    End Sub

    ''' <summary>
    ''' Passing False gives an empty list that the caller fills later.
    ''' </summary>
    Public Sub New(ByVal Populate As Boolean)
        Me.New()
        If Populate Then
            Fill()
        End If
    End Sub

    ''' <summary>
    ''' GetMethod is asked for an exact parameter list, so a GetList(ObjectBase) overload is never
    ''' taken for GetList(String) or the other way round; both delegates are bound as open static
    ''' delegates with a Nothing target.
    ''' </summary>
    Public Sub New()
        MyBase.new()
        Dim types As Type() = {GetType(String)}
        Dim m As MethodInfo = GetType(T).GetMethod("GetList", _
           BindingFlags.Public Or BindingFlags.Static, Nothing, types, Nothing)

        If Not m Is Nothing Then
            ' Left as Nothing when T has no matching method; the Fill overloads then fall back to
            ' the per-item Fill loop.
            mGetListMethod = DirectCast([Delegate].CreateDelegate(GetType(GetList), Nothing, m), GetList)
        End If
        Dim types2 As Type() = {GetType(ObjectBase)}
        Dim m2 As MethodInfo = GetType(T).GetMethod("GetList", _
           BindingFlags.Public Or BindingFlags.Static, Nothing, types2, Nothing)

        If Not m2 Is Nothing Then
            mGetListParentMethod = DirectCast([Delegate].CreateDelegate(GetType(GetListParent), Nothing, m2), GetListParent)
        End If
    End Sub

#Region "Access"
    ''' <summary>
    ''' Drives the delayed status dialog; it is replaced by each InitTimer call and set to Nothing
    ''' by DisposeTimer.
    ''' </summary>
    Dim mTimer As Timers.Timer
    ''' <summary>
    ''' mTotal and mCounter are the progress numbers shown as "counter / total"; the loops in
    ''' AcceptChanges, SetFilterInternal and DeleteAllOrNoneFromDb use mCounter directly as their
    ''' loop variable so that the dialog sees live progress.
    ''' </summary>
    Private mTotal As Integer
    Private mCounter As Integer
    Private mStatusText As String
    ''' <summary>
    ''' The dialog is created on a timer thread and unloaded on the calling thread, so every access
    ''' to it happens under mStatusSyncLock.
    ''' </summary>
    Private mStatus As StatusDialog
    Private mStatusSyncLock As New Object
    ''' <summary>
    ''' With ShowOnce the timer fires once after Delay and only shows mStatusText; otherwise it
    ''' fires repeatedly and refreshes the counters. A previous timer and dialog are torn down
    ''' first, so consecutive operations never leave two timers running.
    ''' </summary>
    Private Sub InitTimer(ByVal Delay As Double, ByVal ShowOnce As Boolean)
        If Not mTimer Is Nothing Then
            mTimer.Stop()
            mTimer.Dispose()
            mTimer = Nothing
        End If
        If Not mStatus Is Nothing Then
            mStatus.unload()
            mStatus = Nothing
        End If
        mTimer = New Timers.Timer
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
    ''' The timer is stopped before the dialog is unloaded, so a tick arriving after this point
    ''' finds mTimer Nothing and does nothing.
    ''' </summary>
    Private Sub DisposeTimer()
        If Not mTimer Is Nothing Then
            mTimer.Stop()
            mTimer.Dispose()
            mTimer = Nothing
        End If
        SyncLock mStatusSyncLock
            If Not mStatus Is Nothing Then
                mStatus.unload()
                mStatus = Nothing
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread, so the mTimer check lets a late
    ''' tick that arrives after DisposeTimer return without reopening a dialog.
    ''' </summary>
    Private Sub UpdateStatus(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        If Not mTimer Is Nothing Then
            SyncLock mStatusSyncLock
                If mStatus Is Nothing Then
                    ' The first tick opens the dialog; if the dialog cannot be obtained, the timer
                    ' is stopped and no further attempts are made.
                    mStatus = StatusDialog.GetStatusDialog(mStatusText & mCounter & " / " & mTotal, Nothing)
                    If mStatus Is Nothing Then
                        DirectCast(sender, Timers.Timer).Stop
                        Exit Sub
                    Else
                        ' After the first tick (for example after 2000 ms in AcceptChanges) the
                        ' counter text is refreshed every 500 ms, showing text such as the status
                        ' prefix followed by "37 / 120".
                        DirectCast(sender, Timers.Timer).Interval = 500
                    End If
                End If
                mStatus.DisplayText(mStatusText & mCounter & " / " & mTotal)
            End SyncLock
        End If
    End Sub
    ''' <summary>
    ''' One-shot variant: the dialog opens once with the fixed status text and is not updated until
    ''' DisposeTimer removes it.
    ''' </summary>
    Private Sub UpdateStatusOnce(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        If Not mTimer Is Nothing Then
            SyncLock mStatusSyncLock
                If mStatus Is Nothing Then
                    mStatus = StatusDialog.GetStatusDialog(mStatusText, Nothing)
                    If mStatus Is Nothing Then
                        DirectCast(sender, Timers.Timer).Stop
                        Exit Sub
                    End If
                End If
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' Loads every row. The list is cleared and rebuilt with change events off, then the change and
    ''' validity flags are recomputed, the remembered filters are reapplied, and either the stored
    ''' sort is reapplied or one Reset notification is fired.
    ''' </summary>
    Public Sub Fill()
        Dim lRaiseListChangedEvents As Boolean
        InitTimer(500, True)
        ' The caller's RaiseListChangedEvents setting is restored on both the success path and the
        ' failure path.
        lRaiseListChangedEvents = RaiseListChangedEvents
        Try
            mStatusText = "Henter " & GetPluralClassName() & "..."
            RaiseListChangedEvents = False
            Clear()
            If Not mGetListMethod Is Nothing Then
                Dim Temp As T
                ' GetList is invoked with a Nothing filter, meaning the same method serves both an
                ' unfiltered load and a filtered one.
                For Each Temp In mGetListMethod.Invoke(Nothing)
                    MyBase.Add(Temp)
                Next
            Else
                Dim r As SqlDataReader = Nothing
                ' Fallback loop: the same reader variable r is handed to each new instance; every
                ' instance whose Fill returns True is added, and the last instance, which returned
                ' False, is discarded.
                Dim lObject As IObjectBase = DirectCast(Activator.CreateInstance(Of T)(), IObjectBase)
                While lObject.Fill(r, String.Empty)
                    MyBase.Add(DirectCast(lObject, T))
                    lObject = DirectCast(Activator.CreateInstance(Of T)(), IObjectBase)
                End While
            End If
        Catch ex As Exception
            DisposeTimer()
            RaiseListChangedEvents = lRaiseListChangedEvents
            Throw
        End Try
        DisposeTimer()
        RaiseListChangedEvents = lRaiseListChangedEvents
        ' Passing False does not force the flag; SetIsChanged re-scans the items and deleted list,
        ' so it clears only when nothing is left dirty.
        SetIsChanged(Me, New IsChangedChangedEventArgs(False))
        SetIsValid(Me, New IsValidChangedEventArgs(True))
        ' CurrentFilters survives Clear() (ClearItems only drops mOriginal), so filters set before
        ' a reload narrow the fresh data as well.
        If CurrentFilters.Count > 0 Then
            SetFilterInternal(CurrentFilters.ToArray)
        End If
        ' ApplySortCore fires its own Reset, which is why Reset is fired here only when there is
        ' no sort.
        If Not mSortedColumn Is Nothing Then
            ApplySortCore(mSortedColumn, mSortDirection)
        Else
            FireListChanged(ListChangedType.Reset, -1)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Fill(), but loads the children of Parent, either through GetList(ObjectBase) or
    ''' by constructing each T with Parent as its constructor argument and calling its fill with
    ''' Parent.
    ''' </summary>
    Public Sub Fill(ByVal Parent As IObjectBase)
        Dim lRaiseListChangedEvents As Boolean
        InitTimer(500, True)
        lRaiseListChangedEvents = RaiseListChangedEvents

        Try
            mStatusText = "Henter " & GetPluralClassName() & "..."
            RaiseListChangedEvents = False
            Clear()
            If Not mGetListParentMethod Is Nothing Then
                Dim Temp As T
                For Each Temp In mGetListParentMethod.Invoke(DirectCast(Parent, ObjectBase))
                    MyBase.Add(Temp)
                Next
            Else
                Dim r As SqlDataReader = Nothing
                ' T is expected to have a constructor taking the parent and to implement IChild;
                ' the loop stops at the first fill that returns False.
                Dim lObject As IChild = DirectCast(Activator.CreateInstance(GetType(T), Parent), IChild)
                While lObject.fill(r, Parent)
                    MyBase.Add(DirectCast(lObject, T))
                    lObject = DirectCast(Activator.CreateInstance(GetType(T), Parent), IChild)
                End While
            End If
        Catch ex As Exception
            DisposeTimer()
            Throw
        End Try
        DisposeTimer()
        RaiseListChangedEvents = lRaiseListChangedEvents
        SetIsChanged(Me, New IsChangedChangedEventArgs(False))
        SetIsValid(Me, New IsValidChangedEventArgs(True))
        If CurrentFilters.Count > 0 Then
            SetFilterInternal(CurrentFilters.ToArray)
        End If
        If Not mSortedColumn Is Nothing Then
            ApplySortCore(mSortedColumn, mSortDirection)
        Else
            FireListChanged(ListChangedType.Reset, -1)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Fill(), but the filter is passed to the loader.
    ''' </summary>
    Public Sub Fill(ByVal Filter As String)
        Dim lRaiseListChangedEvents As Boolean
        InitTimer(500, True)
        lRaiseListChangedEvents = RaiseListChangedEvents
        Try
            mStatusText = "Henter " & GetPluralClassName() & "..."
            RaiseListChangedEvents = False
            Clear()

            ' Any filter containing "order by" in any letter case (for example "Name like 'A%'
            ' ORDER BY Name") skips GetList and goes through the per-item Fill path with the raw
            ' filter text.
            If Not mGetListMethod Is Nothing AndAlso Not Filter.ToLower.Contains("order by") Then
                Dim Temp As T
                For Each Temp In mGetListMethod.Invoke(Filter)
                    MyBase.Add(Temp)
                Next
            Else
                Dim r As SqlDataReader = Nothing
                Dim lObject As IObjectBase = DirectCast(Activator.CreateInstance(Of T)(), IObjectBase)
                While lObject.Fill(r, Filter)
                    MyBase.Add(DirectCast(lObject, T))
                    lObject = DirectCast(Activator.CreateInstance(Of T)(), IObjectBase)
                End While
            End If
        Catch ex As Exception
            DisposeTimer()
            Throw
        End Try
        DisposeTimer()
        RaiseListChangedEvents = lRaiseListChangedEvents
        SetIsChanged(Me, New IsChangedChangedEventArgs(False))
        SetIsValid(Me, New IsValidChangedEventArgs(True))
        If CurrentFilters.Count > 0 Then
            SetFilterInternal(CurrentFilters.ToArray)
        End If
        If Not mSortedColumn Is Nothing Then
            ApplySortCore(mSortedColumn, mSortDirection)
        Else
            FireListChanged(ListChangedType.Reset, -1)
        End If
    End Sub

    ''' <summary>
    ''' Joins the ToString of each visible item with ", "; for example items A, B and C give "A, B,
    ''' C", and an empty list gives an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        If Me.Count = 0 Then
            Return String.Empty
        Else
            Dim TempView As String
            TempView = Me.Items(0).ToString
            For Num As Integer = 1 To Me.Count - 1
                TempView = TempView & ", " & Me.Items(Num).ToString
            Next
            Return TempView
        End If
    End Function

#End Region

    ''' <summary>
    ''' The parent object given to a constructor, or Nothing for a top-level list.
    ''' </summary>
    ReadOnly Property Parent() As IObjectBase
        Get
            Return mParent
        End Get
    End Property

    Private mPluralClassName As String
    ''' <summary>
    ''' Computed once and cached. It falls back to the type name when T has no ALTALIOClassAttribute
    ''' or its LocalizedClassName is Nothing, and otherwise returns LocalizedPluralClassName; the
    ''' loaders and sorters use it in their status text.
    ''' </summary>
    Public Function GetPluralClassName() As String
        If mPluralClassName Is Nothing Then
            Dim ClassAttribute As ALTALIOClassAttribute = TypeDescriptor.GetAttributes(GetType(T))(GetType(ALTALIOClassAttribute))
            If ClassAttribute Is Nothing OrElse ClassAttribute.LocalizedClassName Is Nothing Then
                mPluralClassName = GetType(T).Name
            Else
                mPluralClassName = ClassAttribute.LocalizedPluralClassName
            End If
        End If
        Return mPluralClassName
    End Function

    ''' <summary>
    ''' Items removed through RemoveItem wait here until AcceptChanges deletes them from storage,
    ''' until UndeleteItem puts them back, or until ClearItems discards them.
    ''' </summary>
    Private mDeletedItems As BindingList(Of T)
    ''' <summary>
    ''' Created on first access, so callers never see Nothing.
    ''' </summary>
    ReadOnly Property DeletedItems() As BindingList(Of T)
        Get
            If mDeletedItems Is Nothing Then
                mDeletedItems = New BindingList(Of T)()
            End If
            Return Me.mDeletedItems
        End Get
    End Property

#Region "Sorting"
    ''' <summary>
    ''' Comma-separated property paths set through SpecificItemProperties; when set, they replace
    ''' the default column set in GetItemProperties.
    ''' </summary>
    Private mSpecificItemProperties As String
    ''' <summary>
    ''' Cache for the descriptors built from mSpecificItemProperties; the property setter resets it
    ''' to Nothing.
    ''' </summary>
    Private mSpecificPropertyDescriptorCollection As PropertyDescriptorCollection
    Private mEditableLists As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Turning this on lets IBindingList.Find reach FindCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' When prop is the sorted column, the order allows a binary search that returns the first of
    ''' several equal keys; any other property gets a linear scan using Object.Equals.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        If Not mSortedColumn Is Nothing AndAlso prop.Name = mSortedColumn.Name Then
            Dim Size As Integer = Me.Count - 1
            Dim DirectionMultiplier As Integer = 1
            If mSortDirection = ListSortDirection.Descending Then
                DirectionMultiplier = -1
            End If

            ' Do a binary search.
            Dim i As Integer = CType(Decimal.Add(Decimal.Floor(Size / 2), (Size Mod 2)), Integer)
            Dim Stp As Integer = i
            ' Starts at 1 so the loop makes its first probe also when i starts at 0 (a single item).
            Dim c As Integer = 1
            While (Stp + c) > 0 AndAlso i <= Size
                c = Stp And 1
                ' c keeps the low bit of Stp before it is halved, so an odd step is not lost: the
                ' move is Stp + c, which rounds the half up.
                Stp >>= 1
                ' key is Object, so CompareTo is bound at run time; only the results -1, 0 and 1
                ' move the probe.
                Dim comp As Object = key.CompareTo(prop.GetValue(Me(i)))
                If comp = 0 Then
                    ' Found a hit - but is it the first one?
                    If i > 0 AndAlso key.CompareTo(prop.GetValue(Me(i - 1))) = 0 Then
                        ' An equal neighbour on the left means the first match lies further left,
                        ' so the search keeps narrowing to the left instead of returning.
                        i -= (Stp + c)
                        Continue While
                    End If

                    ' It is the first one.
                    Return i
                End If
                ' The sign is flipped for descending order: there a larger key lies to the left,
                ' so comp = 1 moves left.
                If comp = -DirectionMultiplier Then
                    i -= (Stp + c)
                ElseIf comp = DirectionMultiplier Then
                    i += (Stp + c)
                End If
            End While

            ' Not found. 
            Return -1
        Else 'linear search 
            Dim ItemCount As Integer = Me.Count - 1
            For LinearIndex As Integer = 0 To ItemCount
                If Object.Equals(prop.GetValue(Me(LinearIndex)), key) Then
                    Return LinearIndex
                End If
            Next
        End If

        Return -1
    End Function
    ''' <summary>
    ''' Finds closest match to key on the sorted property
    ''' </summary> 
    ''' <param name="key">key to find</param>
    ''' <param name="NearestIndex">Nearest index</param>
    ''' <returns>exact hit (false if not)</returns>
    ''' <remarks>Requires IComparable implementation on property</remarks>
    Public Function FindSortedProperty(ByVal key As String, ByRef NearestIndex As Integer) As Boolean Implements iSmartList.FindSortedProperty
        ' An empty key counts as a hit at the top of the list.
        If key = String.Empty Then
            NearestIndex = 0
            Return True
        End If
        ' Requires a sort to have been applied, since it reads mSortedColumn. String columns get a
        ' case-insensitive prefix match, and any other type is converted from the text and
        ' compared by value.
        If mSortedColumn.PropertyType Is GetType(String) Then
            Return FindSortedStringProperty(key, NearestIndex)
        Else
            Return FindSortedNumericProperty(key, NearestIndex)
        End If


    End Function
    ''' <summary>
    ''' Binary search over a half-open range (lo, hi), starting at lo = -1 and hi = Count. A key
    ''' matches an item when it equals that many leading characters of the item's upper-cased text,
    ''' so "ab" matches "ABBA".
    ''' </summary>
    Private Function FindSortedStringProperty(ByVal key As String, ByRef NearestIndex As Integer) As Boolean
        Dim Direction As Integer = 1
        If mSortDirection = ListSortDirection.Descending Then
            Direction = -1
        End If
        Dim i, c, lo, hi As Integer
        Dim comp As Integer
        lo = -1
        hi = Me.Count
        ' CType of a Double uses banker's rounding: for Count 4, (4 - -1) / 2 = 2.5 gives 2, so
        ' the first probe is index 1; for an empty list 0.5 gives 0, the loop is skipped, and the
        ' result is False with NearestIndex 0.
        c = CType((hi - lo) / 2, Integer)
        While c > 0
            'c is our half of the search range
            i = lo + c
            'Compare key against the item in the list
            comp = UCase(key).CompareTo(Left(UCase(mSortedColumn.GetValue(Me(i)).ToString), key.Length))
            If comp = 0 Then
                'key is a hit, but maybe it's the first one if there are duplicates, check it out
                If i > 0 AndAlso UCase(key).CompareTo(Left(UCase(mSortedColumn.GetValue(Me(i - 1)).ToString), key.Length)) = 0 Then
                    'Yes, because earlier one is a hit, too
                    'Redefine the end of the search range
                    'We should NOT add One to hit our exact target, since ALREADY know previous is another hit
                    'if we wanted to use this code in a set intersection which returns the first (usually irrelevant) index
                    'of items in set B intersect set A, you'd add one to the hit
                    'See how we redefine the end of the search range when we hit here, BUT the start of the search range
                    'when we MISS.  Smart!
                    hi = i
                    'Redefine our half of the search range
                    c = CType(((hi - lo) / 2), Integer)
                    'And go around again
                    Continue While
                Else
                    'This is the first hit
                    NearestIndex = i
                    ' On a miss, NearestIndex is the last probed position, which gives the caller
                    ' somewhere near the key to scroll to.
                    Return True
                End If
            ElseIf comp = -Direction Then
                'Miss, so redefine the end of the search range
                hi = i 'We should NOT add One here.  If we want to use this code as an intersection with indexes
                'as discussed above, then make this line look like the one above that says we should add one.
            ElseIf comp = Direction Then
                'Miss, so redefine the beginning of the search range
                'there is a possibility that the hit is at the MISS point, so make sure to NOT add one
                lo = i
            End If
            'Redefine our half of the search range
            c = CType(((hi - lo) / 2), Integer)
        End While
        'Not found or found enough
        NearestIndex = i
        Return False
    End Function
    ''' <summary>
    ''' Same search as the string version, but the key is first turned into the column's type by its
    ''' TypeConverter and compared by value with no prefix rule.
    ''' </summary>
    Private Function FindSortedNumericProperty(ByVal key As String, ByRef NearestIndex As Integer) As Boolean
        Dim lkey As Object
        Try
            lkey = mSortedColumn.Converter.ConvertFromString(key)
        Catch ex As Exception
            ' Text that cannot be converted (for example letters for an integer column) is
            ' reported as no hit at index 0.
            NearestIndex = 0
            Return False
        End Try

        Dim Direction As Integer = 1
        If mSortDirection = ListSortDirection.Descending Then
            Direction = -1
        End If
        Dim i, c, lo, hi As Integer
        Dim comp As Object
        lo = -1
        hi = Me.Count
        c = CType((hi - lo) / 2, Integer)
        While c > 0
            'c is our half of the search range
            i = lo + c
            'Compare key against the item in the list
            comp = lkey.CompareTo(mSortedColumn.GetValue(Me(i)))
            If comp = 0 Then
                'key is a hit, but maybe it's the first one if there are duplicates, check it out
                If i > 0 AndAlso lkey.CompareTo(mSortedColumn.GetValue(Me(i - 1))) = 0 Then
                    'Yes, because earlier one is a hit, too
                    'Redefine the end of the search range
                    'We should NOT add One to hit our exact target, since ALREADY know previous is another hit
                    'if we wanted to use this code in a set intersection which returns the first (usually irrelevant) index
                    'of items in set B intersect set A, you'd add one to the hit
                    'See how we redefine the end of the search range when we hit here, BUT the start of the search range
                    'when we MISS.  Smart!
                    hi = i
                    'Redefine our half of the search range
                    c = CType(((hi - lo) / 2), Integer)
                    'And go around again
                    Continue While
                Else
                    'This is the first hit
                    NearestIndex = i
                    Return True
                End If
            ElseIf comp = -Direction Then
                'Miss, so redefine the end of the search range
                hi = i 'We should NOT add One here.  If we want to use this code as an intersection with indexes
                'as discussed above, then make this line look like the one above that says we should add one.
            ElseIf comp = Direction Then
                'Miss, so redefine the beginning of the search range
                'there is a possibility that the hit is at the MISS point, so make sure to NOT add one
                lo = i
            End If
            'Redefine our half of the search range
            c = CInt((hi - lo) / 2)
        End While
        'Not found or found enough
        NearestIndex = i
        Return False
    End Function
    ''' <summary>
    ''' Sort state: mSorts holds the full multi-column description, and mSortedColumn and
    ''' mSortDirection mirror its first entry, which FindCore and FindSortedProperty rely on.
    ''' </summary>
    Dim mIsSorted As Boolean
    Dim mSorts As ListSortDescriptionCollection
    Dim mSortedColumn As PropertyDescriptor
    Private mSortDirection As ListSortDirection
    ''' <summary>
    ''' Only the very first sort takes the single-column path below; once mSorts is set (nothing in
    ''' this class resets it), every later call is turned into a multi-column ApplySort.
    ''' </summary>
    Protected Overrides Sub ApplySortCore(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)
        If Not mSorts Is Nothing Then
            ' Sorting again on the current primary column only changes its direction in place, so
            ' the secondary columns keep their order.
            If mSorts(0).PropertyDescriptor.Equals(prop) Then
                mSorts(0).SortDirection = direction
                ApplySort(mSorts)
            Else
                ' A new primary column goes first, followed by the previous columns without
                ' duplicates, capped at three. Example: [Name, Date], then Amount, gives [Amount,
                ' Name, Date]; then Name gives [Name, Amount, Date].
                Dim NewSorts As New List(Of ListSortDescription)
                NewSorts.Add(New ListSortDescription(prop, direction))
                For Each lsort As ListSortDescription In mSorts
                    'recreate sort polish...
                    For Each lsort2 As ListSortDescription In NewSorts
                        If lsort.PropertyDescriptor.Equals(lsort2.PropertyDescriptor) Then
                            GoTo nextsort
                        End If
                    Next
                    NewSorts.Add(lsort)
nextsort:
                    If NewSorts.Count = 3 Then
                        Exit For
                    End If
                Next
                ApplySort(New ListSortDescriptionCollection(NewSorts.ToArray))
            End If
            Exit Sub
        End If
        InitTimer(500, True)
        Try
            mStatusText = "Sorterer " & Me.Count & " " & GetPluralClassName() & "..."
            ' Comparable types, and Nullable of a comparable type, get a value comparison; every
            ' other type is ordered only by whether its value is Nothing.
            If (prop.PropertyType.IsGenericType AndAlso prop.PropertyType.GetGenericTypeDefinition Is GetType(Global.System.Nullable(Of )) AndAlso GetType(IComparable).IsAssignableFrom(prop.PropertyType.GetGenericArguments(0))) OrElse GetType(IComparable).IsAssignableFrom(prop.PropertyType) Then
                ' Sorting the inner list directly avoids one notification per moved item; the
                ' single Reset at the end tells the bound controls.
                DirectCast(Items, List(Of T)).Sort(New Comparer(prop, direction))
            Else
                DirectCast(Items, List(Of T)).Sort(New ComparerNothing(prop, direction))
            End If
        Catch ex As Exception
            DisposeTimer()
            Throw
        End Try
        DisposeTimer()

        mIsSorted = True
        mSortedColumn = prop
        mSortDirection = direction
        mSorts = New ListSortDescriptionCollection(New ListSortDescription() {New ListSortDescription(mSortedColumn, mSortDirection)})

        FireListChanged(ListChangedType.Reset, -1)
    End Sub

    ''' <summary>
    ''' Single-column comparison of IComparable values; in ascending order Nothing comes first, and
    ''' descending order reverses the comparison so that Nothing comes last.
    ''' </summary>
    Private Class Comparer
        Implements IComparer(Of T)
        Private _direction As ListSortDirection
        Private _prop As PropertyDescriptor

        Public Sub New(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)
            _prop = prop
            _direction = direction
        End Sub


        ''' <summary>
        ''' When only the second value is Nothing in ascending order, the comparison is left to the
        ''' first value's CompareTo.
        ''' </summary>
        Public Overloads Function Compare(ByVal x As T, ByVal y As T) As Integer Implements System.Collections.Generic.IComparer(Of T).Compare
            Dim ix As IComparable = CType(_prop.GetValue(x), IComparable)
            Dim iy As IComparable = CType(_prop.GetValue(y), IComparable)

            If _direction = ListSortDirection.Ascending Then
                If ix Is Nothing Then
                    If iy Is Nothing Then
                        Return 0
                    End If
                    Return -1
                End If

                Return ix.CompareTo(iy)
            Else
                If iy Is Nothing Then
                    If ix Is Nothing Then
                        Return 0
                    End If
                    Return -1
                End If

                Return iy.CompareTo(ix)


            End If

        End Function
    End Class

    ''' <summary>
    ''' Multi-column comparison that tries each column's comparer in order and returns the first
    ''' non-zero result, so later columns only break ties.
    ''' </summary>
    Private Class Comparer2
        Implements IComparer(Of T)

        Private mComparers As List(Of IComparer(Of T))

        Public Sub New(ByVal sorts As ListSortDescriptionCollection)
            mComparers = New List(Of IComparer(Of T))
            For Each lsort As ListSortDescription In sorts
                ' Each column gets the same comparer choice as ApplySortCore, based on whether its
                ' type is comparable.
                If (lsort.PropertyDescriptor.PropertyType.IsGenericType AndAlso lsort.PropertyDescriptor.PropertyType.GetGenericTypeDefinition Is GetType(Global.System.Nullable(Of )) AndAlso GetType(IComparable).IsAssignableFrom(lsort.PropertyDescriptor.PropertyType.GetGenericArguments(0))) OrElse GetType(IComparable).IsAssignableFrom(lsort.PropertyDescriptor.PropertyType) Then
                    mComparers.Add(New Comparer(lsort.PropertyDescriptor, lsort.SortDirection))
                Else
                    mComparers.Add(New ComparerNothing(lsort.PropertyDescriptor, lsort.SortDirection))
                End If
            Next
        End Sub
        Public Overloads Function Compare(ByVal x As T, ByVal y As T) As Integer Implements System.Collections.Generic.IComparer(Of T).Compare
            Dim SortN As Integer
            For SortN = 0 To mComparers.Count - 1
                Dim result As Integer = mComparers(SortN).Compare(x, y)
                If result <> 0 Then
                    Return result
                End If
            Next
            Return 0
        End Function
    End Class
    ''' <summary>
    ''' For non-comparable property types: only Nothing against a value decides the order (Nothing
    ''' first in ascending, last in descending), and any two non-Nothing values compare equal.
    ''' </summary>
    Private Class ComparerNothing
        Implements IComparer(Of T)
        Private _direction As ListSortDirection
        Private _prop As PropertyDescriptor

        Public Sub New(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)
            _prop = prop
            _direction = direction
        End Sub

        Public Overloads Function Compare(ByVal x As T, ByVal y As T) As Integer Implements System.Collections.Generic.IComparer(Of T).Compare
            Dim ix As Object = _prop.GetValue(x)
            Dim iy As Object = _prop.GetValue(y)

            If _direction = ListSortDirection.Ascending Then
                If ix Is Nothing Then
                    If iy Is Nothing Then
                        Return 0
                    End If
                    Return -1
                ElseIf iy Is Nothing Then
                    Return 1
                End If

                ' Because List(Of T).Sort is not stable, items with non-Nothing values may end up
                ' in any order relative to each other.
                Return 0
            Else
                If iy Is Nothing Then
                    If ix Is Nothing Then
                        Return 0
                    End If
                    Return -1
                ElseIf ix Is Nothing Then
                    Return 1
                End If

                Return 0
            End If

        End Function
    End Class

    ''' <summary>
    ''' Names a column as text plus a direction, for GetSortedList, which resolves the name against
    ''' GetItemProperties ignoring case.
    ''' </summary>
    Public Class SmartListSortDescriptor

        Public Sub New(ByVal prop As String, ByVal SortDirection As ListSortDirection)
            mProp = prop
            mSortDirection = SortDirection
        End Sub
        Private mProp As String
        Public Property Prop() As String
            Get
                Return Me.mProp
            End Get
            Set(value As String)
                mProp = value
            End Set
        End Property
        Private mSortDirection As ListSortDirection
        Public Property SortDirection() As ListSortDirection
            Get
                Return Me.mSortDirection
            End Get
            Set(value As ListSortDirection)
                mSortDirection = value
            End Set
        End Property
    End Class
    Public Class SmartListFilterDescriptor

    End Class

    Protected Overrides ReadOnly Property IsSortedCore() As Boolean
        Get
            Return mIsSorted
        End Get
    End Property
    Protected Overrides ReadOnly Property SortPropertyCore() As PropertyDescriptor
        Get
            Return mSortedColumn
        End Get
    End Property
    Protected Overrides ReadOnly Property SortDirectionCore() As ListSortDirection
        Get
            Return mSortDirection
        End Get
    End Property
    ''' <summary>
    ''' Left empty, so a sort once applied stays in effect, and the Fill methods and filter removal
    ''' keep reapplying it.
    ''' </summary>
    Protected Overrides Sub RemoveSortCore()

    End Sub
    Protected Overrides ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The restored item is appended at the end of the list, not put back at its old position.
    ''' </summary>
    Public Sub UndeleteItem(ByVal Index As Integer)
        Dim Temp As T = mDeletedItems.Item(Index)
        mDeletedItems.RemoveAt(Index)
        MyBase.Add(Temp)
    End Sub
    ''' <summary>
    ''' The item is reported through ItemDeleted and then removed through the base RemoveItem
    ''' directly, so this class's RemoveItem override (protection check, DeletedItems entry,
    ''' mOriginal update) does not run for it.
    ''' </summary>
    Public Sub DeleteItem(ByVal index As Integer, Optional ByVal DoNotLog As Boolean = False)
        RaiseEvent ItemDeleted(Me.Item(index), New ItemDeletedEventArgs(DoNotLog))
        MyBase.RemoveItem(index)
        SetIsChanged(Me, New IsChangedChangedEventArgs(True))
        SetIsValid(Me, New IsValidChangedEventArgs(True))
    End Sub
    ''' <summary>
    ''' Override reached by Remove and RemoveAt. A protected ObjectBase cannot be removed at all;
    ''' any other item is unhooked, queued for deletion, dropped from the unfiltered copy and
    ''' reported.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        Dim Temp As ObjectBase = TryCast(Me(index), ObjectBase)
        If Not Temp Is Nothing Then
            If Temp.Protected Then
                Throw New WarningException("Kan ikke slette beskyttet " & Temp.GetClassName)
            End If
            RemoveHandler Temp.IsChangedChanged, AddressOf SetIsChanged
            RemoveHandler Temp.IsValidChanged, AddressOf SetIsValid
        End If
        Dim thisOne As T = MyBase.Item(index)

        ' An item at the pending AddNew position is a cancelled new row that never reached
        ' storage, so it is simply dropped. For example, AddNew at 7 followed by a cancel removes
        ' index 7 without queueing it.
        If mAddNewPos < 0 OrElse mAddNewPos <> index Then 'Kontrollerer om det ikke er et avbrutt addnew
            'Delete
            DeletedItems.Add(thisOne)
        End If
        MyBase.RemoveItem(index)
        ' Without this, RemoveFilter would restore the removed item from the unfiltered copy.
        If Not mOriginal Is Nothing Then
            mOriginal.Remove(thisOne)
        End If
        RaiseEvent ItemDeleted(thisOne, New ItemDeletedEventArgs(False))
        SetIsChanged(Me, New IsChangedChangedEventArgs(True))
        ' Validity is re-checked, because the removed item may have been the only invalid one.
        SetIsValid(Me, New IsValidChangedEventArgs(True))
    End Sub
    Public ReadOnly Property SortDescriptions() As ListSortDescriptionCollection Implements Global.System.ComponentModel.IBindingListView.SortDescriptions
        Get
            Return mSorts
        End Get
    End Property
    Public ReadOnly Property SupportsAdvancedSorting() As Boolean Implements Global.System.ComponentModel.IBindingListView.SupportsAdvancedSorting
        Get
            Return True
        End Get
    End Property
    Public ReadOnly Property SupportsFiltering() As Boolean Implements Global.System.ComponentModel.IBindingListView.SupportsFiltering
        Get
            Return True
        End Get
    End Property
#End Region

    ''' <summary>
    ''' A child list builds new items through T's parent constructor so that they are attached to
    ''' mParent; a top-level list uses the base behaviour.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        If mParent Is Nothing Then
            Return MyBase.AddNewCore()
        Else
            AddNewCore = Activator.CreateInstance(GetType(T), mParent)
            MyBase.Add(AddNewCore)
        End If
    End Function
    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
        MyBase.InsertItem(index, item)
        ' While filtered, the new item is also added to the unfiltered copy so that it survives
        ' RemoveFilter and is seen by AcceptChanges.
        If Not mOriginal Is Nothing Then
            mOriginal.Add(item)
        End If
        Dim lObjectBase As ObjectBase = TryCast(CObj(item), ObjectBase)
        If Not lObjectBase Is Nothing Then
            AddHandler lObjectBase.IsChangedChanged, AddressOf SetIsChanged
            AddHandler lObjectBase.IsValidChanged, AddressOf SetIsValid
            ' The new item's own state is folded in at once: an invalid item makes the list
            ' invalid straight away.
            SetIsValid(Me, New IsValidChangedEventArgs(lObjectBase.IsValid))
        End If
        SetIsChanged(Me, New IsChangedChangedEventArgs(True))
        If RaiseListChangedEvents Then
            RaiseEvent NewAdded(Me, item)
        End If
    End Sub

    ''' <summary>
    ''' Saves the list. It refuses unless the list is valid and does nothing unless something
    ''' changed. It saves every item (including items hidden by a filter), then deletes the queued
    ''' items, and puts back any whose delete failed.
    ''' </summary>
    Public Sub AcceptChanges() Implements System.ComponentModel.IChangeTracking.AcceptChanges
        If Me.IsValid Then
            If mIsChanged Then
                Dim lList As IList
                If Not mOriginal Is Nothing Then
                    lList = DirectCast(mOriginal, IList)
                Else
                    lList = DirectCast(Items, IList)
                End If
                ' The flag is cleared before saving so that item notifications raised during the
                ' save do not trigger a full re-scan of the list for each item.
                mIsChanged = False
                Dim lraiselistchangedevents As Boolean = Me.RaiseListChangedEvents
                Dim ErrStr As New List(Of String)
                RaiseListChangedEvents = False
                InitTimer(2000, False)
                Try
                    mStatusText = "Lagrer nr. "
                    mTotal = lList.Count
                    For mCounter = 0 To lList.Count - 1
                        ' Each item must implement IChangeTracking; an exception here aborts the
                        ' save, restores the change flag and leaves the delete queue untouched.
                        CType(lList(mCounter), IChangeTracking).AcceptChanges()
                    Next
                    mStatusText = "Sletter nr. "
                    mTotal = Me.DeletedItems.Count
                    Dim Del As New List(Of Integer)
                    For mCounter = 0 To Me.DeletedItems.Count - 1
                        ' A failed delete does not stop the others: its message and queue index
                        ' are collected instead.
                        Try
                            CType(DeletedItems.Item(mCounter), IObjectBase).Delete()
                        Catch ex As Exception
                            ErrStr.Add(ex.message)
                            Del.Add(mCounter)
                        End Try
                    Next
                    mStatusText = "Gjenoppretter nr. "
                    mTotal = Del.Count
                    ' Restoring from the highest index down keeps the lower indices valid;
                    ' failures at 1 and 3 restore 3 first and then 1.
                    Del.Reverse()
                    For mCounter = 0 To Del.Count - 1
                        UndeleteItem(Del(mCounter))
                    Next
                Catch ex As Exception
                    mIsChanged = True
                    DisposeTimer()
                    Me.RaiseListChangedEvents = lraiselistchangedevents
                    Throw
                End Try
                DisposeTimer()

                ' Successful deletes leave the queue here; failed ones were already moved back
                ' into the list, so the user sees them again.
                DeletedItems.Clear()
                Me.RaiseListChangedEvents = lraiselistchangedevents
                ' SetIsChanged(False) only re-scans when the flag is True, so it is set first to
                ' force an honest re-check and the event that follows.
                mIsChanged = True
                SetIsChanged(Me, New IsChangedChangedEventArgs(False))
                ResetBindings()
                If ErrStr.Count > 0 Then
                    ' The collected delete errors are thrown only after the list state has been
                    ' updated, so the list stays consistent even when the caller catches the
                    ' error.
                    Throw New ExceptionList("Feil ved sletting", ErrStr)
                End If
            End If
        Else
            Throw New WarningException("Listen er ikke OK")
        End If
    End Sub
    Dim mIsChanged As Boolean
    Public Overloads ReadOnly Property IsChanged() As Boolean Implements System.ComponentModel.IChangeTracking.IsChanged
        Get
            Return Me.mIsChanged
        End Get
    End Property
    Dim mIsValid As Boolean = True
    Public ReadOnly Property IsValid() As Boolean
        Get
            Return Me.mIsValid
        End Get
    End Property

    ''' <summary>
    ''' The list counts as changed when any delete is queued or when any item, including items
    ''' hidden by a filter, reports IsChanged; it stops at the first one found.
    ''' </summary>
    Protected Sub CheckChanged()
        mIsChanged = False
        If Me.DeletedItems.Count > 0 Then
            mIsChanged = True
            Exit Sub
        End If
        Dim lList As IList
        If Not mOriginal Is Nothing Then
            lList = DirectCast(mOriginal, IList)
        Else
            lList = DirectCast(Items, IList)
        End If
        For Index As Integer = 0 To lList.Count - 1
            If (CType(lList.Item(Index), IChangeTracking)).IsChanged Then
                mIsChanged = True
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' The list is valid only if every item, including items hidden by a filter, is valid; each
    ''' item is expected to implement IObjectBase.
    ''' </summary>
    Protected Sub CheckValid()
        mIsValid = True
        Dim lList As IList
        If Not mOriginal Is Nothing Then
            lList = DirectCast(mOriginal, IList)
        Else
            lList = DirectCast(Items, IList)
        End If
        For Index As Integer = 0 To lList.Count - 1
            If Not (CType(lList.Item(Index), IObjectBase)).IsValid Then
                mIsValid = False
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Handler for both item events and the list's own calls. Becoming dirty is a cheap flag set,
    ''' while becoming clean needs a re-scan. Example: with two dirty items, one saves, the re-scan
    ''' finds the other one, and no event is raised.
    ''' </summary>
    Protected Sub SetIsChanged(ByVal sender As Object, ByVal e As IsChangedChangedEventArgs)
        If e.NewState Then
            If Not mIsChanged Then
                mIsChanged = True
                RaiseEvent IsChangedChanged(Me, New IsChangedChangedEventArgs(True))
            End If
        Else
            If mIsChanged Then
                CheckChanged()
                If Not mIsChanged Then
                    RaiseEvent IsChangedChanged(Me, New IsChangedChangedEventArgs(False))
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirror of SetIsChanged: one invalid item invalidates the list at once, but becoming valid
    ''' again needs a full re-check, because another item may still be invalid.
    ''' </summary>
    Protected Sub SetIsValid(ByVal sender As Object, ByVal e As IsValidChangedEventArgs)
        If Not e.NewState Then
            ' New state invalid
            If mIsValid Then
                'If not all ready invalidated
                mIsValid = False
                RaiseEvent IsValidChanged(Me, New IsValidChangedEventArgs(False))
            End If
        Else
            ' New state valid
            If Not mIsValid Then
                'If not all ready validated
                CheckValid()
                If mIsValid Then
                    RaiseEvent IsValidChanged(Me, New IsValidChangedEventArgs(True))
                End If
            End If
        End If
    End Sub

#Region "Filter"

    ''' <summary>
    ''' The string filter of IBindingListView is not supported: reading it always gives an empty
    ''' string and setting it does nothing. Filtering goes through SetFilter and FilterExpression
    ''' instead.
    ''' </summary>
    Property Filter() As String Implements Global.System.ComponentModel.IBindingListView.Filter
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' The filters in effect; Fill and RemoveFilter reapply them, and they survive a reload.
    ''' </summary>
    Dim mCurrentFilters As List(Of FilterExpression)
    Public ReadOnly Property CurrentFilters() As List(Of FilterExpression) Implements Pellanor.iFiltered.CurrentFilters
        Get
            If mCurrentFilters Is Nothing Then
                mCurrentFilters = New List(Of FilterExpression)
            End If
            Return mCurrentFilters
        End Get
    End Property
    ''' <summary>
    ''' New expressions are added to the ones already in effect, and only the new ones are applied,
    ''' because Items already holds the rows that passed the earlier filters.
    ''' </summary>
    Public Sub SetFilter(ByVal Expression() As FilterExpression) Implements Pellanor.iFiltered.SetFilter
        If Expression.Length = 0 Then Exit Sub
        CurrentFilters.AddRange(Expression)
        SetFilterInternal(Expression)
        RaiseEvent IsFilteredChanged(Me, New EventArgs)
    End Sub
    ''' <summary>
    ''' Keeps the rows that pass the combined rules. The rules are combined strictly from left to
    ''' right with no precedence: A, Or B, And C means (A Or B) And C, and the first rule's own
    ''' operation is ignored.
    ''' </summary>
    Private Sub SetFilterInternal(ByVal filters As FilterExpression())
        If filters.Length = 0 Then Exit Sub
        InitTimer(1000, False)
        Try
            mStatusText = "Filtrerer nr. "
            Dim FilterRules As New List(Of FilterRule(Of T))
            For Each filter As FilterExpression In filters
                FilterRules.Add(New FilterRule(Of T)(filter))
            Next

            ' The inner list is copied and cleared directly rather than through Clear(), which
            ' would run ClearItems, unhook the item events, drop mOriginal and empty the delete
            ' queue.
            Dim lTemp As List(Of T) = New List(Of T)(Items)
            ' The unfiltered copy is taken only once, at the first filter, so stacked filters
            ' never overwrite it with already filtered rows.
            If mOriginal Is Nothing Then
                mOriginal = New List(Of T)(Items)
            End If
            Dim lRaiseListChangedEvents As Boolean
            lRaiseListChangedEvents = RaiseListChangedEvents
            RaiseListChangedEvents = False
            Items.Clear()
            mTotal = lTemp.Count
            For mCounter = 0 To lTemp.Count - 1
                ' Or and And are not short-circuit, so every rule is evaluated for every row.
                Dim lokfilter As Boolean = FilterRules(0).Valid(lTemp(mCounter))
                For filtercounter As Integer = 1 To FilterRules.Count - 1
                    If FilterRules(filtercounter).Operation = FilterRule(Of T).JoinOperations.Or Then
                        lokfilter = lokfilter Or FilterRules(filtercounter).Valid(lTemp(mCounter))
                    Else
                        lokfilter = lokfilter And FilterRules(filtercounter).Valid(lTemp(mCounter))
                    End If
                Next
                If lokfilter Then
                    Items.Add(lTemp(mCounter))
                End If
            Next
            DisposeTimer()
            RaiseListChangedEvents = lRaiseListChangedEvents
            ' A single ResetBindings replaces the per-row notifications that were suppressed.
            ResetBindings()
        Catch ex As Exception
            DisposeTimer()
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Works only while filtered. It drops the given expressions, and if none are left it removes
    ''' filtering completely; otherwise it rebuilds Items from the unfiltered copy and reapplies the
    ''' remaining filters.
    ''' </summary>
    Public Sub RemoveFilter(ByVal Filters() As FilterExpression) Implements Pellanor.iFiltered.RemoveFilter
        If Not mOriginal Is Nothing Then
            For Each FilterItem As FilterExpression In Filters
                If CurrentFilters.Contains(FilterItem) Then
                    CurrentFilters.Remove(FilterItem)
                End If
            Next
            If CurrentFilters.Count = 0 Then
                RemoveFilter()
            Else
                Dim lRaiseListChangedEvents As Boolean
                lRaiseListChangedEvents = RaiseListChangedEvents
                RaiseListChangedEvents = False
                Items.Clear()
                ' mOriginal is kept here, so SetFilterInternal filters against it without taking a
                ' new snapshot.
                DirectCast(Items, List(Of T)).AddRange(mOriginal)
                SetFilterInternal(CurrentFilters.ToArray)
                RaiseListChangedEvents = lRaiseListChangedEvents
                If Not mSortedColumn Is Nothing Then
                    ApplySortCore(mSortedColumn, mSortDirection)
                Else
                    ResetBindings()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Restores every row, including rows added while filtered, forgets all filters and re-sorts,
    ''' since mOriginal is still in the order it had when filtering began.
    ''' </summary>
    Public Sub RemoveFilter() Implements Pellanor.iFiltered.RemoveFilter, Global.System.ComponentModel.IBindingListView.RemoveFilter
        If Not mOriginal Is Nothing Then
            Dim lRaiseListChangedEvents As Boolean
            lRaiseListChangedEvents = RaiseListChangedEvents
            RaiseListChangedEvents = False
            Items.Clear()
            DirectCast(Items, List(Of T)).AddRange(mOriginal)
            mOriginal = Nothing
            CurrentFilters.Clear()
            RaiseEvent IsFilteredChanged(Me, New EventArgs)
            RaiseListChangedEvents = lRaiseListChangedEvents
            If Not mSortedColumn Is Nothing Then
                ApplySortCore(mSortedColumn, mSortDirection)
            Else
                ResetBindings()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Follows the unfiltered copy rather than CurrentFilters, so it turns True at the first
    ''' SetFilter and back to False only when RemoveFilter clears the copy or ClearItems runs.
    ''' </summary>
    Public ReadOnly Property IsFiltered() As Boolean Implements Pellanor.iFiltered.IsFiltered
        Get
            If mOriginal Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

#End Region

#Region "Implements IBindingListView"

    ''' <summary>
    ''' Single-column sorts share ApplySortCore, which also handles merging into the existing
    ''' multi-column order.
    ''' </summary>
    Public Sub ApplySort(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection) Implements System.ComponentModel.IBindingListView.ApplySort
        ApplySortCore(prop, direction)
    End Sub
    ''' <summary>
    ''' Sorts only the visible rows by each column in turn. The first column becomes the primary
    ''' sort that FindCore and FindSortedProperty use for their binary searches.
    ''' </summary>
    Public Sub ApplySort(ByVal sorts As System.ComponentModel.ListSortDescriptionCollection) Implements System.ComponentModel.IBindingListView.ApplySort
        InitTimer(500, True)
        Try
            mStatusText = "Sorterer " & Me.Count & " " & GetPluralClassName() & "..."
            ' An empty sorts collection would make sorts(0) below fail after the sort.
            DirectCast(Items, List(Of T)).Sort(New Comparer2(sorts))
        Catch ex As Exception
            Throw
        Finally
            DisposeTimer()
        End Try
        mIsSorted = True
        mSorts = sorts
        mSortedColumn = sorts(0).PropertyDescriptor
        mSortDirection = sorts(0).SortDirection
        FireListChanged(ListChangedType.Reset, -1)
    End Sub

#End Region

    ''' <summary>
    ''' Comma-separated IDs of the visible rows in their current order, for example "12,15,40"; each
    ''' item is expected to implement IObjectBase.
    ''' </summary>
    Public Function GetIdString() As String
        Dim IdList As New List(Of String)
        For Each i As IObjectBase In DirectCast(Items, IEnumerable(Of T))
            IdList.Add(i.ID)
        Next
        Return Join(IdList.ToArray, ",")
    End Function

    ''' <summary>
    ''' Returns a sorted copy of the visible rows and leaves the list's own order and sort state as
    ''' they are; Nothing gives an unsorted copy.
    ''' </summary>
    Public Function GetSortedList(ByVal sorts() As SmartListSortDescriptor) As List(Of T)
        Dim tempList As New List(Of T)(DirectCast(Items, IEnumerable(Of T)))
        If sorts Is Nothing Then
            Return tempList
        End If
        InitTimer(500, True)
        Try
            mStatusText = "Sorterer " & Me.Count & " " & GetPluralClassName() & "..."
            Dim DescriptorList As New List(Of ListSortDescription)
            For Each sort As SmartListSortDescriptor In sorts
                Dim prop As PropertyDescriptor
                prop = GetItemProperties(Nothing).Find(sort.Prop, True)
                ' Column names that do not resolve, even ignoring case, are skipped instead of
                ' failing.
                If Not prop Is Nothing Then
                    DescriptorList.Add(New ListSortDescription(prop, sort.SortDirection))
                End If
            Next
            tempList.Sort(New Comparer2(New ListSortDescriptionCollection(DescriptorList.ToArray)))
        Catch ex As Exception
            DisposeTimer()
            Throw
        End Try
        DisposeTimer()

        Return tempList
    End Function

    Private mOriginal As List(Of T)
    ''' <summary>
    ''' Unhooks the events of every item, using the unfiltered copy so that hidden items are
    ''' unhooked too. It then drops the filter snapshot and the delete queue and resets the flags;
    ''' CurrentFilters is kept.
    ''' </summary>
    Protected Overrides Sub ClearItems()
        Dim lList As IList
        If Not mOriginal Is Nothing Then
            lList = DirectCast(mOriginal, IList)
        Else
            lList = DirectCast(Items, IList)
        End If
        Dim lObjectBase As ObjectBase
        For Index As Integer = 0 To lList.Count - 1
            lObjectBase = TryCast(lList(Index), ObjectBase)
            If Not lObjectBase Is Nothing Then
                RemoveHandler lObjectBase.IsChangedChanged, AddressOf SetIsChanged
                RemoveHandler lObjectBase.IsValidChanged, AddressOf SetIsValid
            End If
        Next
        MyBase.ClearItems()
        mOriginal = Nothing
        If Not mDeletedItems Is Nothing Then
            mDeletedItems.Clear()
        End If
        SetIsChanged(Me, New IsChangedChangedEventArgs(False))
        SetIsValid(Me, New IsValidChangedEventArgs(True))
    End Sub
    ''' <summary>
    ''' Moves every visible row into the delete queue through RemoveItem, so that AcceptChanges
    ''' later deletes them from storage. Rows hidden by a filter stay.
    ''' </summary>
    Public Sub MarkItemsDeleted()
        ' RemoveItem silently drops the row at the pending AddNew position, so the pending
        ' position is passed to EndNew before anything is removed.
        EndNew(mAddNewPos)
        ' Removing from the last index down keeps the remaining indices valid.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Me.RemoveAt(i)
        Next i
    End Sub
    ''' <summary>
    ''' Deletes every item, including filtered-out ones, and every queued item from storage inside
    ''' one SqlManager block; Commit is reached only if every deleteFromDb call returns without
    ''' throwing. The list itself is left unchanged.
    ''' </summary>
    Public Sub DeleteAllOrNoneFromDb()
        Dim lList As IList
        If Not mOriginal Is Nothing Then
            lList = DirectCast(mOriginal, IList)
        Else
            lList = DirectCast(Items, IList)
        End If
        InitTimer(2000, False)
        Try
            Using c As SqlManager = New SqlManager(True)
                mStatusText = "Sletter nr. "
                mTotal = lList.Count
                For mCounter = 0 To lList.Count - 1
                    DirectCast(lList(mCounter), ObjectBase).deleteFromDb()
                Next
                mStatusText = "Sletter nr. "
                mTotal = Me.DeletedItems.Count
                For mCounter = 0 To Me.DeletedItems.Count - 1
                    CType(DeletedItems.Item(mCounter), IObjectBase).deleteFromDb()
                Next
                c.Commit()
            End Using
        Catch ex As Exception
            Throw
        Finally
            DisposeTimer()
        End Try
    End Sub

    ''' <summary>
    ''' Comma-separated paths, with dots for nested properties, for example "Name,Customer.City".
    ''' Setting it clears the descriptor cache so that the next GetItemProperties rebuilds the
    ''' descriptors.
    ''' </summary>
    Public Property SpecificItemProperties() As String
        Get
            Return mSpecificItemProperties
        End Get
        Set(ByVal value As String)
            mSpecificItemProperties = value
            mSpecificPropertyDescriptorCollection = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Builds one descriptor per path. For "Customer.Address.City" it finds Customer on T, then
    ''' looks up Address among the properties of Customer's type, then City, and wraps each step
    ''' around the previous one with MyPropertyDescriptor.
    ''' </summary>
    Private Function GetSpecificItemProperties() As PropertyDescriptorCollection
        If Not mSpecificPropertyDescriptorCollection Is Nothing Then
            Return mSpecificPropertyDescriptorCollection
        End If
        mSpecificPropertyDescriptorCollection = New PropertyDescriptorCollection(Nothing)
        ' Property collections for nested types, cached by the current descriptor's Name so that
        ' paths sharing a prefix look the type up only once.
        Dim Components As New Dictionary(Of String, PropertyDescriptorCollection)
        Dim BaseColl As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(T))
        For Each Spec As String In mSpecificItemProperties.Split(",")
            Dim SpecList As String() = Spec.Split(".")
            Dim Component As PropertyDescriptor
            Component = BaseColl.Find(SpecList(0), True)
            For i As Integer = 1 To SpecList.Length - 1
                If Components.ContainsKey(Component.Name) Then
                Else
                    Components.Add(Component.Name, TypeDescriptor.GetProperties(Component.PropertyType))
                End If
                Component = New MyPropertyDescriptor(Components(Component.Name).Find(SpecList(i), True), Component, False)
            Next
            mSpecificPropertyDescriptorCollection.Add(Component)
        Next

        Return mSpecificPropertyDescriptorCollection
    End Function

    ''' <summary>
    ''' Shared by every SmartList of the same T, so the lock guards the descriptor cache against
    ''' lists binding on different threads.
    ''' </summary>
    Protected Shared ReadOnly mPropertiesLock As New Object
    Protected Shared ReadOnly mItemTypeProperties2 As New Dictionary(Of Type, PropertyDescriptorCollection)
    ''' <summary>
    ''' ITypedList entry used by data binding. With no accessors it gives the SpecificItemProperties
    ''' set, if any, or else T's columns; otherwise it gives the columns of the item type of the
    ''' last accessor's list. Results for item types are cached once per type.
    ''' </summary>
    Function GetItemProperties(ByVal listAccessors() As PropertyDescriptor) As PropertyDescriptorCollection Implements ITypedList.GetItemProperties
        Dim itemType As Type
        If listAccessors Is Nothing OrElse listAccessors.Length = 0 Then
            If Not String.IsNullOrEmpty(mSpecificItemProperties) Then
                Return GetSpecificItemProperties()
            End If
            itemType = GetType(T)
        Else
            itemType = listAccessors(listAccessors.Length - 1).PropertyType
            itemType = ListBindingHelper.GetListItemType(itemType)
        End If
        SyncLock (mPropertiesLock)
            If mItemTypeProperties2.ContainsKey(itemType) Then
                Return mItemTypeProperties2(itemType)
            End If
            Dim CombinedPropertyCollection As Object = New PropertyDescriptorCollection(Nothing)
            ' Every property is added as it is; properties marked as ALTALIOObject also add their
            ' child properties, so columns of a related object can be shown flat.
            For Each Component As PropertyDescriptor In TypeDescriptor.GetProperties(itemType)
                Dim Attr As ALTALIOAttribute
                Attr = Component.Attributes(GetType(ALTALIOAttribute))
                ' Properties marked ALTALIOObject are added along with their child properties.
                ' The third argument is False only for an Identity child of a non-Readonly parent.
                If Not Attr Is Nothing AndAlso Attr.PropertyType = PropertyType.ALTALIOObject Then
                    CombinedPropertyCollection.Add(Component)
                    For Each Child As PropertyDescriptor In Component.GetChildProperties
                        Dim attr2 As ALTALIOAttribute = Child.Attributes(GetType(ALTALIOAttribute))
                        If Not attr2 Is Nothing Then
                            If attr2.PropertyType = PropertyType.Identity AndAlso Not Attr.Readonly Then
                                CombinedPropertyCollection.Add(New MyPropertyDescriptor(Child, Component, False))
                            Else
                                CombinedPropertyCollection.Add(New MyPropertyDescriptor(Child, Component, True))
                            End If
                            ' A nested object is expanded further, unless its type is T itself,
                            ' which would only repeat this list's own columns.
                            If attr2.PropertyType = PropertyType.ALTALIOObject AndAlso Not Child.PropertyType Is GetType(T) Then
                                AddItemProperties(CType(CombinedPropertyCollection, PropertyDescriptorCollection), New MyPropertyDescriptor(Child, Component, True))
                            End If
                        Else
                            CombinedPropertyCollection.Add(New MyPropertyDescriptor(Child, Component, True))
                        End If
                    Next
                Else
                    CombinedPropertyCollection.Add(Component)
                End If
            Next
            mItemTypeProperties2.Add(itemType, CombinedPropertyCollection)
            Return CombinedPropertyCollection
        End SyncLock
    End Function

    ''' <summary>
    ''' Recursive expansion of nested object properties: each child is wrapped around Component, and
    ''' children that are themselves objects are expanded in turn.
    ''' </summary>
    Private Sub AddItemProperties(ByVal PropertyCollection As PropertyDescriptorCollection, ByVal Component As PropertyDescriptor)
        Dim ParentAttribute As ALTALIOAttribute
        For Each Child As PropertyDescriptor In Component.GetChildProperties
            ParentAttribute = Child.Attributes(GetType(ALTALIOAttribute))
            ' No recursion when the child's type equals Component.ComponentType, so a type that
            ' points back to its own type is not expanded again.
            If Not ParentAttribute Is Nothing AndAlso ParentAttribute.PropertyType = PropertyType.ALTALIOObject AndAlso Not Child.PropertyType Is Component.ComponentType Then
                ' Add returns the new descriptor's index, which is used to fetch the wrapper just
                ' added and recurse into it.
                AddItemProperties(PropertyCollection, PropertyCollection(PropertyCollection.Add(New MyPropertyDescriptor(Child, Component, True))))
            Else
                PropertyCollection.Add(New MyPropertyDescriptor(Child, Component, True))
            End If
        Next
    End Sub

    Public Function GetListName(ByVal listAccessors() As PropertyDescriptor) As String Implements ITypedList.GetListName
        Return String.Empty
    End Function

    Private mALTALIOClassAttribute As ALTALIOClassAttribute
    ''' <summary>
    ''' T's own ALTALIOClassAttribute (inherited ones are not looked up) is read once and shared
    ''' with GetDefaultSort; when it is missing, a default attribute built with empty arguments is
    ''' used.
    ''' </summary>
    Public Function GetDefaultProperties() As String
        If mALTALIOClassAttribute Is Nothing Then
            Dim lALTALIOClassAttributes As ALTALIOClassAttribute() = DirectCast(GetType(T).GetCustomAttributes((GetType(ALTALIOClassAttribute)), False), ALTALIOClassAttribute())
            If lALTALIOClassAttributes.Length > 0 Then
                mALTALIOClassAttribute = lALTALIOClassAttributes(0)
            Else
                mALTALIOClassAttribute = New ALTALIOClassAttribute("", "")
            End If
        End If
        Return mALTALIOClassAttribute.DefaultColumns
    End Function
    Public Function GetDefaultSort() As String
        If mALTALIOClassAttribute Is Nothing Then
            Dim lALTALIOClassAttributes As ALTALIOClassAttribute() = DirectCast(GetType(T).GetCustomAttributes((GetType(ALTALIOClassAttribute)), False), ALTALIOClassAttribute())
            If lALTALIOClassAttributes.Length > 0 Then
                mALTALIOClassAttribute = lALTALIOClassAttributes(0)
            Else
                mALTALIOClassAttribute = New ALTALIOClassAttribute("", "")
            End If
        End If
        Return mALTALIOClassAttribute.DefaultSort
    End Function
    ''' <summary>
    ''' A plain stored dictionary; nothing in this class reads it.
    ''' </summary>
    Public Property EditableLists() As Dictionary(Of String, Integer)
        Get
            Return mEditableLists
        End Get
        Set(ByVal value As Dictionary(Of String, Integer))
            mEditableLists = value
        End Set
    End Property
End Class
