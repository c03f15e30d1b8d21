Imports PELLANOR

''' <summary>
''' Varekategori 4 (tabellen ArticleCategories4).
''' </summary>
<PCKClass("Name", "Name", "Varekategori 4", "Varekategorier 4")>
Public Class ArticleCategory4
    Inherits ArticleCategory

    Public Sub New()
        MyBase.New(4)
    End Sub

    Public Sub New(ByVal ID As Integer)
        MyBase.New(4)
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret kategori med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New(4, Name)
    End Sub
End Class
