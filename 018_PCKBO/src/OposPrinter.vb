''' <summary>
''' Kvitteringsskriveren gjennom OPOS (POS for .NET PosPrinter), og UnifiedPOS-kodene som tekstene
''' til den bruker. Printer er den åpnede skriveren; uten den skrives det som vanlig utskrift.
''' </summary>
Public Class OposPrinter
    Private Shared ReadOnly Esc As String = Chr(27)

    ''' <summary>Den åpnede PosPrinter (Microsoft.PointOfService), Nothing uten OPOS-skriver.</summary>
    Public Shared Property Printer As Object

    Public Shared ReadOnly Property IsActive As Boolean
        Get
            Return Printer IsNot Nothing
        End Get
    End Property

    Public Shared ReadOnly Property AlignC As String = Esc & "|cA"
    Public Shared ReadOnly Property SizeHigh As String = Esc & "|3C"
    Public Shared ReadOnly Property SizeNormal As String = Esc & "|1C"
    Public Shared ReadOnly Property Reset As String = Esc & "|N"
    Public Shared ReadOnly Property FeedCut As String = Esc & "|fP"
    Public Shared ReadOnly Property PrintTopLogo As String = Esc & "|tL"
End Class
