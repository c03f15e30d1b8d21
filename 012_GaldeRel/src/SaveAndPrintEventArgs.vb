''' <summary>
''' Event data that carries the PCKBO.Order given to the constructor, exposed read-only through
''' Order.
''' </summary>
Public Class SaveAndPrintEventArgs
    Inherits EventArgs

    Private mOrder As PCKBO.Order
    Public Sub New(ByVal order As PCKBO.Order)
        MyBase.New()
        mOrder = order
    End Sub

    Public ReadOnly Property Order() As PCKBO.Order
        Get
            Return mOrder
        End Get
    End Property

End Class
