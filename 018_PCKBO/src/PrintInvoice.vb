Imports PELLANOR

''' <summary>
''' Fakturering og fakturautskrift. MakeInvoices gir kredittordrene fakturanummer (oppsettets
''' neste fakturanummer; en kunde med samlefaktura får ett nummer for alle sine ordre i runden),
''' fakturadato og forfall, og sender fakturaene: på e-post til kundens fakturaadresse, ellers til
''' skriveren. Ellers forhåndsvisning, kopi og e-post av fakturaer som er laget.
''' </summary>
Public Class PrintInvoice

    Public Event VerifyPrint(ByVal sender As Object, ByVal e As InvoiceToVerifyEventArgs)
    Public Event StatusChanged(ByVal Status As String)

    Private ReadOnly mErrors As New Text.StringBuilder

    ''' <summary>
    ''' Feilene fra siste kjøring, én per linje; tom når alt gikk bra.
    ''' </summary>
    Public ReadOnly Property Errors As String
        Get
            Return mErrors.ToString
        End Get
    End Property

    ''' <summary>
    ''' Skrivernavnet fakturaene skrives på; Nothing gir fakturaskriveren i oppsettet.
    ''' </summary>
    Public Property Printer As Object

    Public Property InvoiceDate As Date = Now.Date

    ''' <summary>
    ''' Fakturaer med lavere beløp enn dette lages ikke nå; ordrene venter til neste runde.
    ''' </summary>
    Public Property IncludeTreshold As Decimal

    ''' <summary>
    ''' Elektroniske fakturaer (EHF) lages ikke her, så tallet er 0 og katalogen tom.
    ''' </summary>
    Public ReadOnly Property EHFInvoicesCount As Integer
    Public ReadOnly Property EHFInvoicesPath As String = String.Empty

    ''' <summary>
    ''' Fakturerer ordrene og sender fakturaene. Uten SkipVerify får VerifyPrint fakturaene som
    ''' ble sendt, så brukeren kan bekrefte dem.
    ''' </summary>
    Public Sub MakeInvoices(ByVal Orders As IList(Of Order), ByVal SkipVerify As Boolean)
        mErrors.Clear()
        Dim s As New Setup
        Dim groups As New List(Of List(Of Order))
        Dim byCustomer As New Dictionary(Of Integer, List(Of Order))
        For Each o In Orders
            Dim c = o.GetCustomer
            If c.GroupInvoice AndAlso byCustomer.ContainsKey(c.ID) Then
                byCustomer(c.ID).Add(o)
            Else
                Dim g As New List(Of Order) From {o}
                groups.Add(g)
                If c.GroupInvoice Then byCustomer.Add(c.ID, g)
            End If
        Next
        Dim sent As New SmartList(Of InvoiceToVerity)
        For Each g In groups
            If g.Sum(Function(o) o.Amount) < IncludeTreshold Then Continue For
            Try
                Dim no = s.NextInvoiceNo
                s.NextInvoiceNo = no + 1
                s.Save()
                For Each o In g
                    RaiseEvent StatusChanged("Fakturerer ordre " & o.ID)
                    ' Forfallet flyttes med fakturadatoen og beholder ordrens betalingsfrist.
                    Dim days = If(o.DueDate > o.OrderDate.Date, (o.DueDate.Date - o.OrderDate.Date).Days, 0)
                    o.SetInvoiceNo(no)
                    o.InvoiceDate = InvoiceDate.Date
                    o.DueDate = InvoiceDate.Date.AddDays(days)
                    o.Save()
                Next
                sent.Add(Send(g, s))
            Catch ex As Exception
                mErrors.AppendLine("Ordre " & g(0).ID & ": " & ex.Message)
            End Try
        Next
        If sent.Count > 0 AndAlso Not SkipVerify Then RaiseEvent VerifyPrint(Me, New InvoiceToVerifyEventArgs(sent))
    End Sub

    Private Function Send(ByVal Orders As List(Of Order), ByVal s As Setup) As InvoiceToVerity
        Dim c = Orders(0).GetCustomer
        Dim v As New InvoiceToVerity With {.InvoiceNo = Orders(0).InvoiceNo, .Orders = New SmartList(Of Order)}
        For Each o In Orders
            v.Orders.Add(o)
        Next
        Using doc As New PrintLines("Faktura " & v.InvoiceNo)
            AddInvoice(doc, Orders, s, False)
            If c.InvoiceEmail <> String.Empty Then
                Mail(doc, c.InvoiceEmail, v.InvoiceNo, s)
                v.SendBy = "E-post"
                v.SendByDetails = c.InvoiceEmail
            Else
                Dim p = PrinterName(s)
                doc.Print(p)
                v.SendBy = "Utskrift"
                v.SendByDetails = If(p = String.Empty, "standardskriver", p)
            End If
        End Using
        Return v
    End Function

    ''' <summary>
    ''' Viser fakturaene for ordrene fra og med Index (ordre uten fakturanummer som utkast).
    ''' </summary>
    Public Sub PreviewInvoice(ByVal Orders As IList(Of Order), ByVal Index As Integer)
        Dim s As New Setup
        Using doc As New PrintLines("Faktura")
            Dim shown As New List(Of Integer)
            For i = Index To Orders.Count - 1
                If Orders(i).InvoiceNo > 0 Then
                    If shown.Contains(Orders(i).InvoiceNo) Then Continue For
                    shown.Add(Orders(i).InvoiceNo)
                End If
                If i > Index Then doc.NewPage()
                AddInvoice(doc, InvoiceOrders(Orders(i)), s, False)
            Next
            doc.Preview(PrinterName(s))
        End Using
    End Sub

    ''' <summary>
    ''' Skriver en kopi av fakturaen til hver ordre.
    ''' </summary>
    Public Sub PrintCopy(ByVal Orders As IList(Of Order))
        mErrors.Clear()
        Dim s As New Setup
        For Each o In Orders
            Try
                Using doc As New PrintLines("Faktura " & o.InvoiceNo)
                    AddInvoice(doc, InvoiceOrders(o), s, True)
                    doc.Print(PrinterName(s))
                End Using
            Catch ex As Exception
                mErrors.AppendLine("Faktura " & o.InvoiceNo & ": " & ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Sender fakturaen til hver ordre på e-post til kundens fakturaadresse (ellers e-post).
    ''' </summary>
    Public Sub MailInvoice(ByVal Orders As IList(Of Order))
        mErrors.Clear()
        Dim s As New Setup
        For Each o In Orders
            Dim c = o.GetCustomer
            Dim address = If(c.InvoiceEmail <> String.Empty, c.InvoiceEmail, c.Email)
            Try
                If address = String.Empty Then Throw New Exception(c.Name & " har ingen e-postadresse")
                Using doc As New PrintLines("Faktura " & o.InvoiceNo)
                    AddInvoice(doc, InvoiceOrders(o), s, True)
                    Mail(doc, address, o.InvoiceNo, s)
                End Using
            Catch ex As Exception
                mErrors.AppendLine("Faktura " & o.InvoiceNo & ": " & ex.Message)
            End Try
        Next
    End Sub

    Private Function PrinterName(ByVal s As Setup) As String
        Return If(Printer Is Nothing, s.InvoicePrinter, CStr(Printer))
    End Function

    Private Shared Sub Mail(ByVal doc As PrintLines, ByVal Address As String, ByVal InvoiceNo As Integer, ByVal s As Setup)
        Dim result = PELLANOR.Email.SendEmail(False, s.LicenceNo, s.DefaultEmail, s.Name, Address, String.Empty, String.Empty, "Faktura " & InvoiceNo & " fra " & s.Name, doc.ToText)
        If Not String.IsNullOrWhiteSpace(result) Then Throw New Exception(result)
    End Sub

    ''' <summary>
    ''' Ordrene på samme faktura som ordren (bare ordren selv når den ikke er fakturert).
    ''' </summary>
    Private Shared Function InvoiceOrders(ByVal o As Order) As IList(Of Order)
        If o.InvoiceNo = 0 Then Return {o}
        Return New SmartList(Of Order)("OrderType=" & CInt(OrderType.OrderTemplate) & " and InvoiceNo=" & o.InvoiceNo & " order by OrderID")
    End Function

    Private Shared Sub AddInvoice(ByVal doc As PrintLines, ByVal Orders As IList(Of Order), ByVal s As Setup, ByVal Copy As Boolean)
        Dim first = Orders(0)
        Dim c = first.GetCustomer
        Dim total = Orders.Sum(Function(o) o.Amount)
        doc.Columns = {0, 0.15, -0.62, -0.76, -0.86, -1}
        doc.AddCompany(s)
        doc.AddText(If(first.InvoiceNo = 0, "Fakturautkast", If(total < 0, "Kreditnota", "Faktura")) & If(Copy, " - KOPI", String.Empty), True, 1.6)
        doc.AddText(c.Name & vbCrLf & c.MailingAddress & If(c.MailingAddress2 <> String.Empty, vbCrLf & c.MailingAddress2, String.Empty) & vbCrLf & c.MailingZip & " " & c.MailingCity)
        doc.AddText(String.Empty)
        doc.AddText("Fakturanr " & first.InvoiceNo & "   Fakturadato " & If(first.InvoiceDate, Now.Date).ToShortDateString & "   Forfall " & first.DueDate.ToShortDateString & "   Kundenr " & c.CustomerNo)
        If c.InvoiceMessage <> String.Empty Then doc.AddText(c.InvoiceMessage)
        doc.AddText(String.Empty)
        doc.AddBoldRow("Varenr", "Beskrivelse", "Antall", "Pris", "Rabatt", "Beløp")
        For Each o In Orders
            doc.AddRow("Ordre " & o.ID, o.OrderDate.ToShortDateString & If(o.YourRef <> String.Empty, "  Deres ref: " & o.YourRef, String.Empty) & If(o.Reference <> String.Empty, "  Merket: " & o.Reference, String.Empty) & "  Vår ref: " & o.Employee.Name)
            For Each ol As OrderLine In o.OrderLines
                doc.AddRow(ol.ArticleNo, ol.Description, ol.Count.ToString("0.##"), ol.NetPrice.ToString("n2"), If(ol.Discount = 0, String.Empty, ol.Discount.ToString("0.##") & " %"), ol.NetAmount.ToString("n2"))
            Next
            If o.InvoiceFeeAmount <> 0 Then doc.AddRow(Nothing, "Fakturagebyr", Nothing, Nothing, Nothing, o.InvoiceFeeAmount.ToString("n2"))
        Next
        doc.AddRule()
        doc.AddRow("Sum eks. mva", Nothing, Nothing, Nothing, Nothing, Orders.Sum(Function(o) o.NetAmount).ToString("n2"))
        For Each v In Orders.SelectMany(Function(o) o.OrderLines).GroupBy(Function(ol) ol.VatPercentage).OrderBy(Function(g) g.Key)
            doc.AddRow("Mva " & v.Key.ToString("0.##") & " %", Nothing, Nothing, Nothing, Nothing, v.Sum(Function(ol) ol.VatAmount).ToString("n2"))
        Next
        doc.AddBoldRow("Å betale", Nothing, Nothing, Nothing, Nothing, total.ToString("n2"))
        doc.AddText(String.Empty)
        If total > 0 Then doc.AddText("Betales til konto " & s.BankAccount & " innen " & first.DueDate.ToShortDateString & ". Merk betalingen med fakturanr " & first.InvoiceNo & ".")
    End Sub
End Class
