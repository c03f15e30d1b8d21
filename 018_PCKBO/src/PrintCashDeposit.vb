''' <summary>
''' Bong for et kasseinnskudd (kontanter satt i banken) på kvitteringsskriveren.
''' </summary>
Public Class PrintCashDeposit
    Public Property CashDeposit As CashDeposit

    ''' <summary>
    ''' Setup supplies both the shop name printed at the top and the cash printer, and the document
    ''' is disposed once printing returns.
    ''' </summary>
    Public Sub PrintBong()
        Dim s As New Setup
        Using doc = MakeDocument(s)
            doc.Print(s.CashPrinter)
        End Using
    End Sub

    ''' <summary>
    ''' CashDeposit must be set before calling because every row reads from it. Empty Reference and
    ''' Comment values are left out, and a blank line separates the amount from the signature line.
    ''' </summary>
    Friend Function MakeDocument(ByVal s As Setup) As PrintLines
        Dim c = CashDeposit
        Dim doc As New PrintLines("Innskudd " & c.ID)
        doc.Columns = {0, -1}
        doc.AddText(s.Name, True, 1.2)
        doc.AddText("Innskudd nr " & c.ID, True, 1.4)
        doc.AddRow("Dato", c.CashDepositDate.ToString("g"))
        doc.AddRow("Kasse", c.DaysTakingGroup.Name)
        doc.AddRow("Medarbeider", c.Employee.Name)
        If c.Reference <> String.Empty Then doc.AddRow("Posenr/referanse", c.Reference)
        doc.AddBoldRow("Beløp", c.Amount.ToString("n2"))
        If c.Comment <> String.Empty Then doc.AddText(c.Comment)
        doc.AddText(String.Empty)
        doc.AddText("Signatur: ______________________")
        Return doc
    End Function
End Class
