Namespace no.galderel.GaldeRelLoyalty

    ''' <summary>
    ''' Svaret fra lojalitetstjenesten om et kort: kortnummeret og kundens stempelkort i de andre programmene.
    ''' </summary>
    Public Class LoyaltyReturn
        Public Property CardNo As String
        Public Property OtherPrograms As Program()
    End Class

    ''' <summary>
    ''' Et lojalitetsprogram (stempelkort) med antall gratis til gode og antall kjøpt mot neste gratis.
    ''' </summary>
    Public Class Program
        Public Property Name As String
        Public Property FreeCount As Integer
        Public Property CurrentCount As Integer
    End Class

End Namespace
