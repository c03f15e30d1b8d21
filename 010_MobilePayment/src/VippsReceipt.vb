''' <summary>
''' Receipt sent to Vipps with a payment (Vipps.UploadReceipt); the member names are the JSON
''' names. The classes sit in this module so that callers write MobilePayment.Receipt and
''' MobilePayment.OrderLine, while a bare OrderLine in a file that imports both PCKBO and
''' MobilePayment still means PCKBO's. Amounts are in minor units (øre).
''' </summary>
Public Module VippsReceipt

    Public Class Receipt
        Public Property orderLines As New List(Of OrderLine)
        Public Property bottomLine As New BottomLine
    End Class

    Public Class BottomLine
        Public Property totalAmount As Integer
        Public Property totalTax As Integer
        Public Property totalDiscount As Integer
    End Class

    Public Class OrderLine
        Public Property id As String
        Public Property name As String
        Public Property totalAmount As Integer
        Public Property totalAmountExcludingTax As Integer
        Public Property totalTaxAmount As Integer
        Public Property taxPercentage As Decimal
        Public Property unitInfo As New UnitInfo
        Public Property discount As Integer
    End Class

    Public Class UnitInfo
        ''' <summary>Quantity as text, e.g. "2" or "1.5".</summary>
        Public Property quantity As String
        Public Property unitPrice As Integer
    End Class

End Module
