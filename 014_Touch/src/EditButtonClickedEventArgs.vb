''' <summary>
''' Carries the data for an edit-button click: text, command, an integer color and an optional
''' picture. The constructor turns the picture's raw bytes into an Image once, so handlers get a
''' ready image and every value can be replaced later through its property.
''' </summary>
Public Class EditButtonClickedEventArgs
    Inherits EventArgs

    Private mText As String
    Private mCommand As String
    Private mColor As Integer
    Private mPicture As Image

    Public Sub New(ByVal text As String, ByVal command As String, ByVal color As Integer, ByVal Picture() As Byte)
        mText = text
        mCommand = command
        mColor = color
        ' A Nothing byte array leaves Picture as Nothing. Bytes that are not a readable image make
        ' FromStream throw, so the event args are never built.
        If Picture IsNot Nothing Then mPicture = Bitmap.FromStream(New System.IO.MemoryStream(Picture))

    End Sub

    Public Property Text() As String
        Get
            Return mText
        End Get
        Set(ByVal value As String)
            mText = value
        End Set
    End Property

    Public Property Command() As String
        Get
            Return mCommand
        End Get
        Set(ByVal value As String)
            mCommand = value
        End Set
    End Property

    Public Property Color() As Integer
        Get
            Return mColor
        End Get
        Set(ByVal value As Integer)
            mColor = value
        End Set
    End Property

    ''' <summary>
    ''' The setter takes an Image directly, with no byte decoding.
    ''' </summary>
    Public Property Picture() As Image
        Get
            Return mPicture
        End Get
        Set(ByVal value As Image)
            mPicture = value
        End Set
    End Property

End Class
