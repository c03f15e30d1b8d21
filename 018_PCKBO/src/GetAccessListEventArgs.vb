''' <summary>
''' Tilgangslisten RelayServer sendte tilbake, én tilgang per element.
''' </summary>
Public Class GetAccessListEventArgs
    Inherits EventArgs

    Public Sub New(ByVal AccessList As List(Of String))
        Me.AccessList = AccessList
    End Sub

    Public ReadOnly Property AccessList As List(Of String)
End Class
