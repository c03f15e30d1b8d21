''' <summary>
''' Carries the FavouriteButton involved in a click, fixed at construction and exposed read-only
''' through Btn.
''' </summary>
Public Class BtnClickedEventArgs : Inherits System.EventArgs
    Private mButton As FavouriteButton

    Public Sub New(ByVal Btn As FavouriteButton)
        mButton = Btn
    End Sub

    Public ReadOnly Property Btn As FavouriteButton
        Get
            Return mButton
        End Get
    End Property
End Class
