Imports PELLANOR

''' <summary>
''' Varekategori 1 (tabellen ArticleCategories1).
''' </summary>
<PCKClass("Name", "Name", "Varekategori 1", "Varekategorier 1")>
Public Class ArticleCategory1
    Inherits ArticleCategory

    Public Sub New()
        MyBase.New(1)
    End Sub

    Public Sub New(ByVal ID As Integer)
        MyBase.New(1)
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret kategori med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New(1, Name)
    End Sub
End Class
