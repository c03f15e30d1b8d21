''' <summary>
''' Neste innkjøp som ventes inn på lager for en vare (Article.GetNextPurchaseInfo): antall som
''' ventes, om bestillingen er sendt leverandøren (bekreftet) og datoen varene ventes.
''' </summary>
Public Class NextPurchaseInfo
    Private ReadOnly mCount As Decimal
    Private ReadOnly mConfirmed As Boolean
    Private ReadOnly mDateTime As Date?

    Public Sub New(ByVal Count As Decimal, ByVal Confirmed As Boolean, ByVal DateTime As Date?)
        mCount = Count
        mConfirmed = Confirmed
        mDateTime = DateTime
    End Sub

    Public ReadOnly Property Count As Decimal
        Get
            Return mCount
        End Get
    End Property

    Public ReadOnly Property Confirmed As Boolean
        Get
            Return mConfirmed
        End Get
    End Property

    Public ReadOnly Property DateTime As Date?
        Get
            Return mDateTime
        End Get
    End Property
End Class
