' Defines a warning exception that carries, alongside its message, a list of individual error
' strings that callers read back through ErrorList.
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports System.ComponentModel

Public Class ExceptionList
    Inherits WarningException

    Private mErrorList As List(Of String)

    Public Sub New(ByVal Message As String, ByVal ErrorList As List(Of String))
        MyBase.New(Message)
        mErrorList = ErrorList
    End Sub

    Public ReadOnly Property ErrorList() As List(Of String)
        Get
            Return mErrorList
        End Get
    End Property
End Class
