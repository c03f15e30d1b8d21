''' <summary>
''' Fakturaene fra en faktureringsrunde som brukeren skal bekrefte (PrintInvoice.VerifyPrint).
''' </summary>
Public Class InvoiceToVerifyEventArgs
    Inherits EventArgs

    Public Sub New(ByVal InvoicesToVerify As PELLANOR.SmartList(Of InvoiceToVerity))
        Me.InvoicesToVerify = InvoicesToVerify
    End Sub

    Public ReadOnly Property InvoicesToVerify As PELLANOR.SmartList(Of InvoiceToVerity)
End Class
