Imports PELLANOR

''' <summary>
''' Varekategori 12 (tabellen ArticleCategories12).
''' </summary>
<PCKClass("Name", "Name", "Varekategori 12", "Varekategorier 12")>
Public Class ArticleCategory12
    Inherits ArticleCategory

    Public Sub New()
        MyBase.New(12)
    End Sub

    Public Sub New(ByVal ID As Integer)
        MyBase.New(12)
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret kategori med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New(12, Name)
    End Sub
End Class
