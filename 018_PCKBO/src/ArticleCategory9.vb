Imports PELLANOR

''' <summary>
''' Varekategori 9 (tabellen ArticleCategories9).
''' </summary>
<PCKClass("Name", "Name", "Varekategori 9", "Varekategorier 9")>
Public Class ArticleCategory9
    Inherits ArticleCategory

    Public Sub New()
        MyBase.New(9)
    End Sub

    Public Sub New(ByVal ID As Integer)
        MyBase.New(9)
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret kategori med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New(9, Name)
    End Sub
End Class
