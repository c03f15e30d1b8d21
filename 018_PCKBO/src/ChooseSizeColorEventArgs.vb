''' <summary>
''' Varen føres i størrelser/farger. Mottakeren velger en (SizeColorID), kan sette antall (Count)
''' og legge flere valg i AdditionalSizeColors. SizeColorID 0 betyr at valget er avbrutt.
''' </summary>
Public Class ChooseSizeColorEventArgs
    Inherits EventArgs

    Public Sub New()
    End Sub

    Public Sub New(ByVal Article As Article)
        Me.Article = Article
    End Sub

    Public Property Article As Article
    Public Property SizeColorID As Integer
    Public Property Count As Decimal
    Public Property AdditionalSizeColors As List(Of SizeColorCount)
End Class
