Imports PELLANOR

''' <summary>
''' Varekategori 6 (tabellen ArticleCategories6).
''' </summary>
<PCKClass("Name", "Name", "Varekategori 6", "Varekategorier 6")>
Public Class ArticleCategory6
    Inherits ArticleCategory

    Public Sub New()
        MyBase.New(6)
    End Sub

    Public Sub New(ByVal ID As Integer)
        MyBase.New(6)
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret kategori med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New(6, Name)
    End Sub
End Class
