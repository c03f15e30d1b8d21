Imports PELLANOR

''' <summary>
''' Varekategori 7 (tabellen ArticleCategories7).
''' </summary>
<PCKClass("Name", "Name", "Varekategori 7", "Varekategorier 7")>
Public Class ArticleCategory7
    Inherits ArticleCategory

    Public Sub New()
        MyBase.New(7)
    End Sub

    Public Sub New(ByVal ID As Integer)
        MyBase.New(7)
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret kategori med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New(7, Name)
    End Sub
End Class
