Imports System.ComponentModel

''' <summary>
''' Det felles grensesnittet for forretningsobjektene (ObjectBase). SmartList, Cache og skjemaene
''' bruker objektene gjennom dette.
''' </summary>
Public Interface IObjectBase

    ''' <summary>Databasestatus for et objekt.</summary>
    <TypeConverter(GetType(LocalizedEnumConverter))>
    Enum ObjectStateEnum
        Unchanged = 0
        Added = 1
        Modified = 2
        Deleted = 3
        ''' <summary>Samme som Unchanged.</summary>
        <Browsable(False)> Clean = Unchanged
        ''' <summary>Samme som Added.</summary>
        <Browsable(False)> IsNew = Added
        ''' <summary>Samme som Added.</summary>
        <Browsable(False)> Bunden = Added
        ''' <summary>Samme som Modified.</summary>
        <Browsable(False)> DataChanged = Modified
    End Enum

    Event IsValidChanged As EventHandler(Of IsValidChangedEventArgs)
    Event Cleared As EventHandler(Of ClearedEventArgs)
    Event Clearing As EventHandler(Of ClearingEventArgs)
    Event Saved As EventHandler(Of SavedEventArgs)
    Event Saving As EventHandler(Of SavingEventArgs)
    Event IdChanged As EventHandler(Of IdChangedEventArgs)
    Event IsChangedChanged As EventHandler(Of IsChangedChangedEventArgs)

    Property ID() As Integer
    ReadOnly Property DenyCreate As Boolean
    Sub SetDenyCreate(ByVal Value As Boolean)
    ReadOnly Property [Protected]() As Boolean
    Sub SetProtected(ByVal value As Boolean)
    ReadOnly Property IsValid As Boolean
    ReadOnly Property ObjectState() As ObjectStateEnum
    Sub Delete()
    Sub DeleteFromDb()
    Sub Save()
    Sub Clear()
    Function Fetch(ByVal filter As String) As Boolean
    Function Fill(ByRef reader As SqlClient.SqlDataReader, ByVal filter As String) As Boolean
    Sub Refresh(Optional ByVal FireOnIdChanged As Boolean = True)
End Interface

''' <summary>
''' Et barneobjekt som fylles fra en leser innenfor en forelder (SmartList.Fill(Parent)).
''' Klassen må også ha en konstruktør New(Parent).
''' </summary>
Public Interface IChild
    ''' <summary>Fyller neste rad; SqlDataReader er Nothing ved første kall. False når det ikke er flere rader.</summary>
    Function fill(ByRef SqlDataReader As SqlClient.SqlDataReader, ByVal Parent As IObjectBase) As Boolean
End Interface

''' <summary>En liste som kan filtreres med FilterExpression.</summary>
Public Interface iFiltered
    Event IsFilteredChanged As EventHandler
    ReadOnly Property CurrentFilters As List(Of FilterExpression)
    Sub SetFilter(ByVal ParamArray Expression() As FilterExpression)
    Sub RemoveFilter(ByVal Filters() As FilterExpression)
    Sub RemoveFilter()
    ReadOnly Property IsFiltered As Boolean
End Interface

''' <summary>Sortert søk og redigerbare underlister i en SmartList.</summary>
Public Interface iSmartList
    Function FindSortedProperty(ByVal Key As String, ByRef NearestIndex As Integer, Optional ByVal MatchWholeKey As Boolean = False) As Boolean
    Property EditableLists As Dictionary(Of String, Integer)
End Interface

''' <summary>Et statusvindu (fremdrift) som UI-et gir via StatusDialog.StatusDialogWanted.</summary>
Public Interface iStatus
    Sub unload()
    Sub DisplayText(ByVal Text As String)
End Interface
