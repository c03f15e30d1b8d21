Imports PELLANOR, GARSATOR
Imports PCKBO
Imports System.Windows.Forms

Partial Public Class SetupForm
    Inherits Form

#Region " Fields "

    ''' <summary>
    ''' WithEvents: assigning another article moves its Handles-bound event handlers over.
    ''' </summary>
    Private WithEvents GiftCardArticle As Article

    Private WithEvents CentralizedGiftCardArticle As Article

    Private WithEvents PrePaymentArticle As Article

#End Region


End Class
