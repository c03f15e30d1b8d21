Imports PELLANOR

''' <summary>
''' Varekategori 10 (tabellen ArticleCategories10).
''' </summary>
<PCKClass("Name", "Name", "Varekategori 10", "Varekategorier 10")>
Public Class ArticleCategory10
    Inherits ArticleCategory

    Public Sub New()
        MyBase.New(10)
    End Sub

    Public Sub New(ByVal ID As Integer)
        MyBase.New(10)
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret kategori med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New(10, Name)
    End Sub
End Class
