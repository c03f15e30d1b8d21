Imports PELLANOR

''' <summary>
''' Varekategori 5 (tabellen ArticleCategories5).
''' </summary>
<PCKClass("Name", "Name", "Varekategori 5", "Varekategorier 5")>
Public Class ArticleCategory5
    Inherits ArticleCategory

    Public Sub New()
        MyBase.New(5)
    End Sub

    Public Sub New(ByVal ID As Integer)
        MyBase.New(5)
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret kategori med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New(5, Name)
    End Sub
End Class
