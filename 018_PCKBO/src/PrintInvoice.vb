Imports PELLANOR

''' <summary>
''' Fakturering og fakturautskrift. MakeInvoices gir kredittordrene fakturanummer (oppsettets
''' neste fakturanummer; en kunde med samlefaktura får ett nummer for alle sine ordre i runden),
''' fakturadato og forfall, og sender fakturaene: som EHF til kunder som skal ha det (lagret i
''' katalogen og sendt slik utskriftsoppsettet sier), ellers på e-post til kundens fakturaadresse,
''' ellers til skriveren. Ellers forhåndsvisning, kopi og e-post av fakturaer som er laget.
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

    Private mEHFInvoicesCount As Integer
    Private mEHFInvoicesPath As String = String.Empty

    ''' <summary>
    ''' EHF-fakturaene fra siste kjøring: antallet som ble laget og sendt (SetupPrinting.EHFDeliveryMethod).
    ''' </summary>
    Public ReadOnly Property EHFInvoicesCount As Integer
        Get
            Return mEHFInvoicesCount
        End Get
    End Property

    ''' <summary>
    ''' Katalogen EHF-fakturaene lagres i (SetupPrinting.EHFPath, ellers EHF under Mine dokumenter).
    ''' </summary>
    Public ReadOnly Property EHFInvoicesPath As String
        Get
            Return mEHFInvoicesPath
        End Get
    End Property

    ''' <summary>
    ''' Fakturerer ordrene og sender fakturaene. Uten SkipVerify får VerifyPrint fakturaene som
    ''' ble sendt, så brukeren kan bekrefte dem.
    ''' </summary>
    Public Sub MakeInvoices(ByVal Orders As IList(Of Order), ByVal SkipVerify As Boolean)
        mErrors.Clear()
        Dim s As New Setup
        Dim sp As New SetupPrinting
        mEHFInvoicesCount = 0
        mEHFInvoicesPath = If(sp.EHFPath <> String.Empty, sp.EHFPath, IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "EHF"))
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
            ' EHF går til kjøperens org.nr og krever selgerens; uten dem faktureres ikke ordrene.
            Dim c = g(0).GetCustomer
            If c.EHFInvoice Then
                Dim missing = If(UBL.GetOnlyDigits(c.CompanyNo).Length <> 9, c.Name, If(UBL.GetOnlyDigits(s.CompanyNo).Length <> 9, s.Name, Nothing))
                If missing IsNot Nothing Then
                    mErrors.AppendLine("Ordre " & g(0).ID & ": EHF-faktura krever gyldig org.nr for " & missing)
                    Continue For
                End If
            End If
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
                sent.Add(Send(g, s, sp))
            Catch ex As Exception
                mErrors.AppendLine("Ordre " & g(0).ID & ": " & ex.Message)
            End Try
        Next
        If sent.Count > 0 AndAlso Not SkipVerify Then RaiseEvent VerifyPrint(Me, New InvoiceToVerifyEventArgs(sent))
    End Sub

    Private Function Send(ByVal Orders As List(Of Order), ByVal s As Setup, ByVal sp As SetupPrinting) As InvoiceToVerity
        Dim c = Orders(0).GetCustomer
        Dim v As New InvoiceToVerity With {.InvoiceNo = Orders(0).InvoiceNo, .Orders = New SmartList(Of Order)}
        For Each o In Orders
            v.Orders.Add(o)
        Next
        If c.EHFInvoice Then
            SendEHF(Orders, s, sp, v)
            Return v
        End If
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
    ''' Lagrer EHF-fakturaen i EHFInvoicesPath og sender den: på e-post eller FTP til
    ''' aksesspunktet. Direkte sending har ingen mottaker i programmet, så fakturaen blir da
    ''' liggende i katalogen som ved None.
    ''' </summary>
    Private Sub SendEHF(ByVal Orders As List(Of Order), ByVal s As Setup, ByVal sp As SetupPrinting, ByVal v As InvoiceToVerity)
        Dim name = "EHF-" & v.InvoiceNo & ".xml"
        Dim file = IO.Path.Combine(mEHFInvoicesPath, name)
        IO.Directory.CreateDirectory(mEHFInvoicesPath)
        Using w = Xml.XmlWriter.Create(file, New Xml.XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False), .Indent = True})
            UBL.MakeInvoice(Orders, s).Save(w)
        End Using
        v.SendBy = "EHF"
        Select Case sp.EHFDeliveryMethod
            Case EHFDeliveryMethodEnum.Email
                Dim result = PELLANOR.Email.SendEmail(False, s.LicenceNo, s.DefaultEmail, s.Name, sp.EHFEmail, String.Empty, String.Empty, "EHF-faktura " & v.InvoiceNo & " fra " & s.Name, name, file)
                If Not String.IsNullOrWhiteSpace(result) Then Throw New Exception(result)
                v.SendByDetails = "EHF på e-post til " & sp.EHFEmail
            Case EHFDeliveryMethodEnum.FTP
                Dim ftp As New PELLANOR.Ftp With {.Server = sp.EHFFtpServer, .User = sp.EHFFtpUser, .Password = sp.EHFFtpPassword}
                Dim data = IO.File.ReadAllBytes(file)
                Try
                    ftp.UploadFile(name).Write(data, 0, data.Length)
                Finally
                    ftp.CloseStream()
                End Try
                v.SendByDetails = "EHF på FTP til " & sp.EHFFtpServer
            Case Else
                v.SendByDetails = "EHF lagret i " & mEHFInvoicesPath
        End Select
        mEHFInvoicesCount += 1
    End Sub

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
