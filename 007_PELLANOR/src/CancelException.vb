''' <summary>
''' Warning exception that only passes its message to the base class.
''' </summary>
Public Class CancelException
Inherits System.ComponentModel.WarningException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class
