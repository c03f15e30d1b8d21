''' <summary>
''' Sender tegn uendret (rå jobb) til en skriver, f.eks. koden som åpner kasseskuffen koblet til
''' kvitteringsskriveren. Skriverne her er CUPS-køer: jobben går som "lp -o raw".
''' </summary>
Public Class RawPrinterHelper

    ''' <summary>
    ''' Hvert tegn i teksten sendes som én byte. Sann når jobben ble tatt imot.
    ''' </summary>
    Public Shared Function SendStringToPrinter(ByVal printerName As String, ByVal text As String) As Boolean
        Dim args = "-o raw" & If(String.IsNullOrEmpty(printerName), String.Empty, " -d """ & printerName & """")
        Dim psi As New Diagnostics.ProcessStartInfo("lp", args) With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Using p = Diagnostics.Process.Start(psi)
            Dim bytes = System.Text.Encoding.GetEncoding(28591).GetBytes(text)
            p.StandardInput.BaseStream.Write(bytes, 0, bytes.Length)
            p.StandardInput.Close()
            p.WaitForExit()
            Return p.ExitCode = 0
        End Using
    End Function
End Class
