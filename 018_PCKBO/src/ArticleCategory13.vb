Imports PELLANOR

''' <summary>
''' Varekategori 13 (tabellen ArticleCategories13).
''' </summary>
<PCKClass("Name", "Name", "Varekategori 13", "Varekategorier 13")>
Public Class ArticleCategory13
    Inherits ArticleCategory

    Public Sub New()
        MyBase.New(13)
    End Sub

    Public Sub New(ByVal ID As Integer)
        MyBase.New(13)
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret kategori med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New(13, Name)
    End Sub
End Class
