''' <summary>
''' Ingen vare passer til SearchString. Mottakeren kan opprette eller hente en og legge den i
''' Article.
''' </summary>
Public Class CreateArticleEventArgs
    Inherits EventArgs

    Public Sub New(ByVal SearchString As String)
        Me.SearchString = SearchString
    End Sub

    Public ReadOnly Property SearchString As String
    Public Property Article As Article
End Class
