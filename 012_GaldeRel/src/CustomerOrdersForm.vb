''' <summary>
''' En kundes ordre (fra kassen og kundekortet): ordrene med linjer og ordreinfo som i
''' SimpleCustomerOrdersForm; ordreinfo kan bare endres (SimpleOrderInfoForm) når
''' canEditOrderInfo er satt.
''' </summary>
Public Class CustomerOrdersForm
    Inherits SimpleCustomerOrdersForm

    Private ReadOnly mCanEditOrderInfo As Boolean

    Public Sub New(ByVal customerId As Integer, ByVal canEditOrderInfo As Boolean)
        MyBase.New(customerId)
        mCanEditOrderInfo = canEditOrderInfo
    End Sub

    Private Sub CustomerOrdersForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Button4.Visible = mCanEditOrderInfo
    End Sub
End Class
