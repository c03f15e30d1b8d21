Imports PELLANOR

''' <summary>
''' Varekategori 8 (tabellen ArticleCategories8).
''' </summary>
<PCKClass("Name", "Name", "Varekategori 8", "Varekategorier 8")>
Public Class ArticleCategory8
    Inherits ArticleCategory

    Public Sub New()
        MyBase.New(8)
    End Sub

    Public Sub New(ByVal ID As Integer)
        MyBase.New(8)
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret kategori med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New(8, Name)
    End Sub
End Class
