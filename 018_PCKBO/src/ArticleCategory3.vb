Imports PELLANOR

''' <summary>
''' Varekategori 3 (tabellen ArticleCategories3).
''' </summary>
<PCKClass("Name", "Name", "Varekategori 3", "Varekategorier 3")>
Public Class ArticleCategory3
    Inherits ArticleCategory

    Public Sub New()
        MyBase.New(3)
    End Sub

    Public Sub New(ByVal ID As Integer)
        MyBase.New(3)
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret kategori med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New(3, Name)
    End Sub
End Class
