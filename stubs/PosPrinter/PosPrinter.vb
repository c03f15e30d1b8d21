' Stand-in for POS for .NET's Microsoft.PointOfService.PosPrinter (the receipt printer behind PCKBO's
' OposPrinter). Only what GaldeRel calls: RecLineChars and PrintNormal. The text, with its UnifiedPOS
' escape sequences (ESC|...) as they are, goes as a raw job to the CUPS queue named in the constructor.
Namespace Microsoft.PointOfService

    Public Enum PrinterStation
        None = 0
        Journal = 1
        Receipt = 2
        Slip = 4
    End Enum

    Public Class PosPrinter
        Private ReadOnly mQueue As String

        ''' <param name="queue">CUPS-køen som kvitteringene skrives til.</param>
        Public Sub New(ByVal queue As String)
            mQueue = queue
        End Sub

        ''' <summary>Tegn per linje på kvitteringen.</summary>
        Public ReadOnly Property RecLineChars As Integer = 42

        Public Sub PrintNormal(ByVal station As PrinterStation, ByVal data As String)
            Dim psi As New Diagnostics.ProcessStartInfo("lp", "-d """ & mQueue & """ -o raw") With {.UseShellExecute = False, .RedirectStandardInput = True}
            Using p = Diagnostics.Process.Start(psi)
                p.StandardInput.Write(data)
                p.StandardInput.Close()
                p.WaitForExit()
                If p.ExitCode <> 0 Then Throw New InvalidOperationException("Kunne ikke skrive til " & mQueue)
            End Using
        End Sub
    End Class
End Namespace
