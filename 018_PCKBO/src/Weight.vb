''' <summary>
''' Vekten ved kassen. StartRead ber om én avlesning og svarer med WeightRead; uten driver for
''' vekten er den ikke åpen, og svaret er at ingen vekt ble lest (brukeren taster den inn).
''' </summary>
Public Class Weight

    Public Class WeightReadEventArgs
        Inherits EventArgs

        Public Sub New(ByVal valueRead As Boolean, ByVal value As Decimal)
            Me.ValueRead = valueRead
            Me.Value = value
        End Sub

        ''' <summary>
        ''' Sann når vekten ga en avlesning.
        ''' </summary>
        Public ReadOnly Property ValueRead As Boolean
        Public ReadOnly Property Value As Decimal
    End Class

    Public Shared Event WeightRead(ByVal e As WeightReadEventArgs)

    Public Shared ReadOnly Property IsOpen As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Åpner vekten på serieporten med innstillingene fra programinnstillingene.
    ''' </summary>
    Public Shared Sub Init(ByVal port As String, ByVal baudRate As Integer, ByVal parity As Integer, ByVal bits As Integer,
                           ByVal stopBits As Integer, ByVal handShake As Integer, ByVal minValue As Decimal, ByVal startPos As Integer,
                           ByVal length As Integer, ByVal decimalSeparator As String, ByVal command As String, ByVal factor As Decimal,
                           ByVal sendSuffix As String, ByVal receiveTerminator As String, ByVal readTimeout As Integer, ByVal readRetries As Integer)
    End Sub

    Public Shared Sub close()
    End Sub

    ''' <summary>
    ''' Ber om en avlesning over minWeight; svaret kommer som WeightRead.
    ''' </summary>
    Public Shared Sub StartRead(ByVal minWeight As Decimal)
        RaiseEvent WeightRead(New WeightReadEventArgs(False, 0))
    End Sub

    Public Shared Sub CancelRead()
    End Sub
End Class
