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

    ''' <summary>
    ''' Filen ordrene importeres fra (OrderImportFileName). Knappen er en av "..."-knappene ved
    ''' filstiene (Button65-71).
    ''' </summary>
    Private Sub Button66_Click(sender As Object, e As EventArgs) Handles Button66.Click
        Using d As New OpenFileDialog With {.FileName = Setup.OrderImportFileName, .CheckFileExists = False}
            If d.ShowDialog = DialogResult.OK Then Setup.OrderImportFileName = d.FileName
        End Using
    End Sub


End Class
