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

    Private SetupUI As SetupUI

    Private SetupMobilePayment As SetupMobilePayment

    ''' <summary>
    ''' Dashbordinnstillingene (SendTurnover, DashboardRESTUrl) ligger i Setup.
    ''' </summary>
    Private mDashboard As Setup

#End Region


End Class
