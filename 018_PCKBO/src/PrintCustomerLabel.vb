Imports System.Drawing.Printing

''' <summary>
''' Skriver en kundeetikett på etikettskriveren. Adresselappen har navn og postadresse. Plastkortet og
''' ordreinfolisten har i tillegg kassekoden "%K" og kundenummeret, fulgt av teksten fra kalleren
''' (";;%N" og ordremalens ID), mellom stjerner slik en Code 39-strekkodefont venter.
''' </summary>
Public Class PrintCustomerLabel

    Public Shared Sub Print(ByVal LabelType As CustomerLabelType, ByVal Customer As Customer, ByVal PrinterName As String, ByVal AddText As String)
        Using doc As New Printing.PrintDocument
            If Not String.IsNullOrEmpty(PrinterName) Then doc.PrinterSettings.PrinterName = PrinterName
            doc.DocumentName = "Kundeetikett " & Customer.CustomerNo
            AddHandler doc.PrintPage,
                Sub(sender As Object, e As PrintPageEventArgs)
                    Dim y As Single = e.MarginBounds.Top
                    Using f As New Font("Arial", 10)
                        For Each line In {Customer.Name, Customer.MailingAddress, Customer.MailingAddress2, (Customer.MailingZip & " " & Customer.MailingCity).Trim}
                            If Not String.IsNullOrEmpty(line) Then
                                e.Graphics.DrawString(line, f, Brushes.Black, e.MarginBounds.Left, y)
                                y += f.GetHeight(e.Graphics)
                            End If
                        Next
                    End Using
                    If LabelType <> CustomerLabelType.Address Then
                        Using f As New Font("Arial", 8)
                            Dim code = "%K" & Customer.CustomerNo & AddText
                            e.Graphics.DrawString("*" & code & "*", f, Brushes.Black, e.MarginBounds.Left, y + 4)
                            e.Graphics.DrawString("Kundenr " & Customer.CustomerNo, f, Brushes.Black, e.MarginBounds.Left, y + 4 + f.GetHeight(e.Graphics))
                        End Using
                    End If
                End Sub
            doc.Print()
        End Using
    End Sub
End Class
