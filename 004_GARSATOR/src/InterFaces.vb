Imports System.ComponentModel
''' <summary>
''' Implemented by forms that create an item of type T. Callers read NewItem and set GenerateNewID.
''' </summary>
Public Interface INewItemForm(Of T)
    ReadOnly Property NewItem As T
    Property GenerateNewID As Boolean
End Interface

Public Enum SmartSearchRowSelectEnum
    ''' <summary>Antall rader kan være flere</summary>
    MultiRow
    ''' <summary>Antall rader kan være maks en</summary>
    SingleRow
    ''' <summary>Antall rader kan være flere men ber brukeren om en ekstra gang å bekrefte. Trengs ikke UanbelreaderForManyRows = TRUE og ingen annen kode.</summary>
    MultiRowWithConfirmation
    ''' <summary>Antall rader kan være flere</summary>
    Multi
    ''' <summary>Antall rader kan være flere</summary>
    MultiRowTick
    ''' <summary>Antall rader kan være flere</summary>
    MultiSelect
End Enum
