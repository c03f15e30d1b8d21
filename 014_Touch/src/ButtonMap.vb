' Holds the data for one button map: an id, caption text, height, width, an image and a list of
' MapButton entries. The simple properties store and return their fields unchecked, so Nothing or
' negative sizes are kept as given. The button list has no setter, so callers fill it through the
' returned collection rather than replacing it.
Imports System.Collections.ObjectModel

Public Class ButtonMap

    Private mId As Integer  'local copy
    Private mText As String  'local copy
    Private mHeight As Integer  'local copy
    Private mWidth As Integer  'local copy
    Private mPicture As Image  'local copy
    ''' <summary>
    ''' Stays Nothing until Buttons is first read.
    ''' </summary>
    Private mButtons As Collection(Of MapButton)   'local copy

    Public Property Id() As Integer
        Get
            Id = mId
        End Get
        Set(ByVal value As Integer)
            mId = value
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

    Public Property Height() As Integer
        Get
            Height = mHeight
        End Get
        Set(ByVal value As Integer)
            mHeight = value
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

    Public Property Picture() As Image
        Get
            Picture = mPicture
        End Get
        Set(ByVal value As Image)
            mPicture = value
        End Set
    End Property

    Public ReadOnly Property Buttons() As Collection(Of MapButton)
        Get
            ' Creating the collection on first read means Buttons never returns Nothing, and every
            ' later read returns that same instance, so additions made through one reference show
            ' through all others.
            If mButtons Is Nothing Then
                mButtons = New Collection(Of MapButton)
            End If
            Buttons = mButtons
        End Get
    End Property

End Class
