''' <summary>
''' One table button on a ButtonMap: its position and size on the map, its caption, the value it
''' gives when pressed (the caption when empty) and whether pressing it accepts at once. Stored in
''' the MapButtons table.
''' </summary>
Public Class MapButton

    Private mPositionX As Integer  'local copy
    Private mPositionY As Integer  'local copy
    Private mWidth As Integer  'local copy
    Private mHeight As Integer  'local copy
    Private mText As String  'local copy
    Private mValue As String  'local copy
    Private mAccept As Boolean  'local copy

    Public Property PositionX() As Integer
        Get
            PositionX = mPositionX
        End Get
        Set(ByVal value As Integer)
            mPositionX = value
        End Set
    End Property

    Public Property PositionY() As Integer
        Get
            PositionY = mPositionY
        End Get
        Set(ByVal value As Integer)
            mPositionY = value
        End Set
    End Property

    Public Property Width() As Integer
        Get
            Width = mWidth
        End Get
        Set(ByVal value As Integer)
            mWidth = value
        End Set
    End Property

    Public Property Height() As Integer
        Get
            Height = mHeight
        End Get
        Set(ByVal value As Integer)
            mHeight = value
        End Set
    End Property

    Public Property Text() As String
        Get
            Text = mText
        End Get
        Set(ByVal value As String)
            mText = value
        End Set
    End Property

    Public Property Value() As String
        Get
            Value = mValue
        End Get
        Set(ByVal value As String)
            mValue = value
        End Set
    End Property

    Public Property Accept() As Boolean
        Get
            Accept = mAccept
        End Get
        Set(ByVal value As Boolean)
            mAccept = value
        End Set
    End Property

End Class
