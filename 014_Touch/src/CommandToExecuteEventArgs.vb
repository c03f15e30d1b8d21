''' <summary>
''' Carries a command string to event handlers; unlike the button args, its Text stays writable, so
''' a handler can replace it.
''' </summary>
Public Class CommandToExecuteEventArgs
    Inherits System.EventArgs

    Public Sub New(ByVal text As String)
        mText = text
    End Sub

    Private mText As String
    Public Property Text() As String
        Get
            Return mText
        End Get
        Set(ByVal value As String)
            mText = value
        End Set
    End Property
End Class
