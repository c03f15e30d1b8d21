Imports PELLANOR

''' <summary>
''' Flere varer passer til det som er tastet inn. Mottakeren velger en av Articles og legger den i
''' Article; lar den Article stå tom, er valget avbrutt.
''' </summary>
Public Class ChooseArticleEventArgs
    Inherits EventArgs

    Public Sub New(ByVal Articles As SmartList(Of Article), ByVal Message As String)
        Me.Articles = Articles
        Me.Message = Message
    End Sub

    Public ReadOnly Property Articles As SmartList(Of Article)
    Public ReadOnly Property Message As String
    Public Property Article As Article
End Class
