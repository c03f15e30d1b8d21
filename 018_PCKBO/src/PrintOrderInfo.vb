''' <summary>
''' Skriver ordreinformasjonen til en ordre (ordrenr, dato, kunde, selger og Info) på en skriver,
''' f.eks. kvitteringsskriveren fra kundens ordrehistorikk.
''' </summary>
Public Class PrintOrderInfo

    Public Shared Sub Print(ByVal Order As Order, ByVal Printer As String)
        Using doc As New PrintLines("Ordreinfo " & Order.ID)
            doc.AddText("Ordre " & Order.ID & "   " & Order.OrderDate.ToString("g"), True)
            If Order.Customer.ID > 0 Then doc.AddText(Order.Customer.CustomerNo & " " & Order.Customer.Name)
            doc.AddText("Selger: " & Order.Employee.Name)
            doc.AddRule()
            doc.AddText(Order.Info)
            doc.Print(Printer)
        End Using
    End Sub
End Class
