Imports System.Drawing

''' <summary>
''' QR-kode som bilde (for betalingsløsninger som viser QR på kundeskjermen). Bruker QRCoder.
''' </summary>
Public Class QrCode
    ''' <summary>Koder Text til et bilde med PixelsPerModule punkter per modul og QuietZone moduler hvit kant.</summary>
    Public Function Encode(ByVal Text As String, ByVal PixelsPerModule As Integer, ByVal QuietZone As Integer) As Image
        Using Generator As New QRCoder.QRCodeGenerator
            Dim Data = Generator.CreateQrCode(Text, QRCoder.QRCodeGenerator.ECCLevel.M)
            Dim Modules = Data.ModuleMatrix
            ' ModuleMatrix includes QRCoder's own 4-module quiet zone.
            Dim Skip As Integer = 4 - Math.Min(QuietZone, 4)
            Dim Size As Integer = Modules.Count - 2 * Skip
            Dim Px As Integer = Math.Max(PixelsPerModule, 1)
            Dim Bmp As New Bitmap(Size * Px, Size * Px)
            Using g = Graphics.FromImage(Bmp)
                g.Clear(Color.White)
                For y = 0 To Size - 1
                    For x = 0 To Size - 1
                        If Modules(y + Skip)(x + Skip) Then g.FillRectangle(Brushes.Black, x * Px, y * Px, Px, Px)
                    Next
                Next
            End Using
            Return Bmp
        End Using
    End Function
End Class
