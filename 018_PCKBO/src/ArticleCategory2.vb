Imports PELLANOR

''' <summary>
''' Varekategori 2 (tabellen ArticleCategories2).
''' </summary>
<PCKClass("Name", "Name", "Varekategori 2", "Varekategorier 2")>
Public Class ArticleCategory2
    Inherits ArticleCategory

    Public Sub New()
        MyBase.New(2)
    End Sub

    Public Sub New(ByVal ID As Integer)
        MyBase.New(2)
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret kategori med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New(2, Name)
    End Sub
End Class
