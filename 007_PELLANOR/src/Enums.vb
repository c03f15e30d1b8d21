Imports System.ComponentModel

''' <summary>
''' Egenskapstype i PCKAttribute. Navnene fra de to navnegenerasjonene (ALTALIO/PCK) står som
''' alias for samme verdi.
''' </summary>
Public Enum PropertyType
    ''' <summary>Vanlig verdi (tekst, tall, dato, enum).</summary>
    Native = 0
    [String] = Native
    PCKString = Native
    StringProperty = Native
    Text = Native
    Normal = Native
    [Integer] = Native
    tString = Native
    tDecimal = Native
    ''' <summary>Objektets ID (primærnøkkel).</summary>
    Identity = 1
    ''' <summary>
    ''' Et annet objekt; egenskapene foldes ut som "Objekt.Egenskap"-kolonner, og rutenettet lar det
    ''' velges i en nedtrekksliste bundet til "Objekt.ID" (DataGridViewMaker).
    ''' </summary>
    PCKObject = 2
    ALTALIOObject = PCKObject
    ObjectProperty = PCKObject
    Reference = PCKObject
    ''' <summary>En underliste som åpnes med en knapp.</summary>
    List = 4
    GenericList = List
    SmartList = List
    ''' <summary>En node med underfelt i feltvalget.</summary>
    Link = 5
    ''' <summary>Velges med søk (F12).</summary>
    Search = 6
    ''' <summary>Kan ikke filtreres.</summary>
    [ReadOnly] = 7
    ''' <summary>Vises ikke i filtertreet.</summary>
    UpdateOnly = 8
End Enum

''' <summary>Hvordan et filteruttrykk/en regel knyttes til de forrige.</summary>
<TypeConverter(GetType(LocalizedEnumConverter))>
Public Enum FilterOperation
    [And] = 0
    [Or] = 1
    <Browsable(False)> Add = [And]
    <Browsable(False)> AndOperation = [And]
    <Browsable(False)> Equal = [And]
    <Browsable(False)> [Equals] = [And]
    <Browsable(False)> NotEquals = [And]
    <Browsable(False)> Greater = [And]
End Enum

''' <summary>Sammenligningskoder for CompareRule (mCompare).</summary>
Public Enum CompareOperator
    Equal = 0
    GreaterOrEqual = 1
    LessOrEqual = 2
    NotEqual = 3
    GreaterThan = 4
    LessThan = 5
    [Like] = 6
    NotLike = 7
    Fuzzy = 8
End Enum

''' <summary>Operator i Tools.CheckRule.</summary>
<TypeConverter(GetType(LocalizedEnumConverter))>
Public Enum RuleOperator
    Equal = 0
    LessThan = 1
    MoreThan = 2
    NotEqual = 3
End Enum

''' <summary>Resultat av Lock.Lock.</summary>
Public Enum LockResult
    OK = 0
    Success = OK
    Locked = OK
    AllreadyLocked = 1
    NotLocked = AllreadyLocked
    SqlConnectionProblem = 2
    ConnectionProblem = SqlConnectionProblem
End Enum

''' <summary>Hva som er låst (Locking.OT).</summary>
Public Enum LockObjectType
    SystemData = 0
    DaysTakingGroup = 1
End Enum
