''' <summary>
''' Kasseskuffen med åpen/lukket-sensor ved kasse med integrert skuff. Uten driver for skuffen
''' svarer Init False med årsaken i InitMessage, og skuffen åpnes ikke.
''' </summary>
Public Class CashDrawer

    ''' <summary>
    ''' Meldes når skuffen åpnes.
    ''' </summary>
    Public Shared Event Opened()

    Private Shared mInitMessage As String = String.Empty

    Public Shared ReadOnly Property InitMessage As String
        Get
            Return mInitMessage
        End Get
    End Property

    ''' <summary>
    ''' Sann når skuffen er startet.
    ''' </summary>
    Public Shared ReadOnly Property IsActive As Boolean
        Get
            Return False
        End Get
    End Property

    Public Shared ReadOnly Property IsOpen As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Sann når skuffen melder om den er åpen eller lukket.
    ''' </summary>
    Public Shared ReadOnly Property ReportsOpenClosedState As Boolean
        Get
            Return False
        End Get
    End Property

    Public Shared Function Init() As Boolean
        mInitMessage = "Driver for kasseskuff mangler."
        Return False
    End Function

    ''' <summary>
    ''' Åpner skuffen; sann når den ble åpnet.
    ''' </summary>
    Public Shared Function OpenDrawer() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Venter til skuffen er lukket.
    ''' </summary>
    Public Shared Sub WaitForDrawerClose()
        While IsOpen
            Threading.Thread.Sleep(200)
        End While
    End Sub
End Class
