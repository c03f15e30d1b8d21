''' <summary>
''' Kvittering for en innbetaling på faktura: kunde, fakturanr, KID, beløp og betalingene, pluss
''' teksten fra bankterminalen. PrintItuReceipt skriver terminalteksten med linje for kundens
''' signatur (kort betalt med signatur).
''' </summary>
Public Class PrintDeposit

    Public Property Deposit As Deposit

    ''' <summary>
    ''' Builds the receipt with a new Setup, prints it on the given printer and disposes the
    ''' document afterwards.
    ''' </summary>
    Public Sub Print(ByVal Printer As String)
        Using doc = MakeReceipt(New Setup)
            doc.Print(Printer)
        End Using
    End Sub

    ''' <summary>
    ''' Deposit must be set. This slip holds only the terminal's ReceiptText, a blank line and a
    ''' signature line, with no company header or amounts.
    ''' </summary>
    Public Sub PrintItuReceipt(ByVal Printer As String)
        Using doc As New PrintLines("Innbetaling " & Deposit.ID & " bankterminal")
            doc.AddText(Deposit.ReceiptText)
            doc.AddText(String.Empty)
            doc.AddText("Signatur: ______________________")
            doc.Print(Printer)
        End Using
    End Sub

    Friend Function MakeReceipt(ByVal s As Setup) As PrintLines
        Dim d = Deposit
        Dim doc As New PrintLines("Innbetaling " & d.ID)
        doc.Columns = {0, -1}
        doc.AddCompany(s)
        doc.AddText("Innbetaling nr " & d.ID, True, 1.4)
        doc.AddRow("Dato", d.DepositDate.ToString("g"))
        doc.AddRow("Kunde", d.Customer.CustomerNo & " " & d.Customer.Name)
        doc.AddRow("Fakturanr", d.InvoiceNo.ToString)
        ' The KID and description rows appear only when they are non-empty.
        If d.Kid <> String.Empty Then doc.AddRow("KID", d.Kid)
        If d.Description <> String.Empty Then doc.AddText(d.Description)
        doc.AddRow("Medarbeider", d.Employee.Name)
        doc.AddRule()
        doc.AddBoldRow("Innbetalt", d.Amount.ToString("n2"))
        For Each p As DepositPayment In d.Payments
            ' Each payment row adds its StringRef after the name, separated by a space, only when
            ' the payment has one.
            doc.AddRow(p.Name & If(p.StringRef <> String.Empty, " " & p.StringRef, String.Empty), p.Amount.ToString("n2"))
        Next
        If d.ReceiptText <> String.Empty Then
            doc.AddText(String.Empty)
            doc.AddText(d.ReceiptText)
        End If
        Return doc
    End Function
End Class
