Imports PELLANOR

''' <summary>
''' PCKAttribute for egenskapene i PCKBO. Skjermbildene slår opp ledeteksten (Name) på akkurat
''' denne typen, så en egenskap som skal vises med sin ledetekst der må bære PCKBOAttribute;
''' PELLANOR finner den som en vanlig PCKAttribute.
''' </summary>
Public Class PCKBOAttribute
    Inherits PCKAttribute

    Public Sub New(ByVal PropertyType As PropertyType, ByVal Format As String, ByVal Width As Integer, ByVal Name As String)
        MyBase.New(PropertyType, Format, Width, Name)
    End Sub

    Public Sub New(ByVal PropertyType As PropertyType, ByVal Format As String, ByVal Width As Integer, ByVal Name As String, ByVal [Readonly] As Boolean)
        MyBase.New(PropertyType, Format, Width, Name, [Readonly])
    End Sub

    ''' <summary>
    ''' Ledeteksten kan endres av brukeren (CustomMessages, nummer MessageID).
    ''' </summary>
    Public Sub New(ByVal PropertyType As PropertyType, ByVal Format As String, ByVal Width As Integer, ByVal Name As String, ByVal MessageID As Integer, ByVal [Object] As String)
        MyBase.New(PropertyType, Format, Width, Name, MessageID, [Object])
    End Sub
End Class
