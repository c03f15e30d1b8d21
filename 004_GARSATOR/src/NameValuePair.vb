''' <summary>
''' Holds a name paired with a value of any type; both can be replaced after construction, and the
''' pair displays as its name alone.
''' </summary>
Public Class NameValuePair

    Private mName As String
    Private mValue As Object

    Public Sub New(ByVal Name As String, ByVal Value As Object)
        mName = Name
        mValue = Value
    End Sub

    Public Property Name As String
        Get
            Return mName
        End Get
        Set(ByVal value As String)
            mName = value
        End Set
    End Property

    Public Property Value As Object
        Get
            Return mValue
        End Get
        Set(ByVal value As Object)
            mValue = value
        End Set
    End Property

    ''' <summary>
    ''' Only the name is returned, so anything that shows the pair through ToString hides the value;
    ''' a Nothing name yields Nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mName
    End Function
End Class
