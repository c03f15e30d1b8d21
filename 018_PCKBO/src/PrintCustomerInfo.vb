Imports System.Drawing.Printing

''' <summary>
''' Skriver kundens opplysninger (kundenr, navn, postadresse, telefon og e-post) på
''' kvitteringsskriveren: som utskrift (Print) eller som tekst til en OPOS-skriver (PrintOPOS).
''' </summary>
Public Class PrintCustomerInfo
    Implements IDisposable

    Private ReadOnly mCustomer As Customer
    Private ReadOnly mDocument As New Printing.PrintDocument

    Public Sub New(ByVal Customer As Customer)
        mCustomer = Customer
        If Setup.SharedCashPrinter <> String.Empty Then mDocument.PrinterSettings.PrinterName = Setup.SharedCashPrinter
        mDocument.DocumentName = "Kundeinfo " & Customer.CustomerNo
        AddHandler mDocument.PrintPage, AddressOf PrintPage
    End Sub

    ''' <summary>
    ''' Linjene som skrives; tomme felt hoppes over.
    ''' </summary>
    Private Shared Function Lines(ByVal c As Customer) As List(Of String)
        Return {"Kundenr: " & c.CustomerNo, c.Name, c.MailingAddress, c.MailingAddress2, (c.MailingZip & " " & c.MailingCity).Trim,
                If(c.Telephone = String.Empty, String.Empty, "Tlf: " & c.Telephone), c.Email}.Where(Function(l) Not String.IsNullOrEmpty(l)).ToList
    End Function

    Public Sub Print()
        mDocument.Print()
    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim y As Single = e.MarginBounds.Top
        Using f As New Font("Arial", 9)
            For Each l In Lines(mCustomer)
                e.Graphics.DrawString(l, f, Brushes.Black, e.MarginBounds.Left, y)
                y += f.GetHeight(e.Graphics)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Skriver linjene på kvitteringen (stasjon 2, PrinterStation.Receipt) til en åpnet OPOS PosPrinter.
    ''' </summary>
    Public Shared Sub PrintOPOS(ByVal Printer As Object, ByVal Customer As Customer)
        Printer.PrintNormal(2, String.Join(vbLf, Lines(Customer)) & vbLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mDocument.Dispose()
    End Sub
End Class
