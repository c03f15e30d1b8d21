Imports PELLANOR

''' <summary>
''' Varekategori 11 (tabellen ArticleCategories11).
''' </summary>
<PCKClass("Name", "Name", "Varekategori 11", "Varekategorier 11")>
Public Class ArticleCategory11
    Inherits ArticleCategory

    Public Sub New()
        MyBase.New(11)
    End Sub

    Public Sub New(ByVal ID As Integer)
        MyBase.New(11)
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret kategori med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New(11, Name)
    End Sub
End Class
