' Stand-in for the company lookup web service that GaldeRel's CompanyInfoForm asks through its
' no.galderel.lookup proxy: LookupCustomerInfo (SOAP 1.1, namespace https://GaldeRel.no/WebServices,
' operation LookupAccounting(companyId)). It answers from a small register of its own (fictitious
' companies with roles, share holders, subsidiaries and accounts), on 127.0.0.1. A number that is not
' in the register gets an empty answer, which the proxy returns as Nothing. The proxy's URL is
' GaldeRel's setting GaldeRel_no_galderel_lookup_LookupCustomerInfo.
' Usage: mono CompanyLookup.exe [port]   (default 8097, prefix /lookup/)
Imports System.Net
Imports System.Xml.Serialization

''' <summary>One company of the register, in the shape the proxy reads (CompanyInfo).</summary>
<XmlType([Namespace]:=LookupServer.Ns)>
Public Class CompanyInfo
    <XmlIgnore> Public Property CompanyId As Long
    Public Property Name As String
    Public Property HistoricalNames As String()
    Public Property CompanyTypeName As String
    Public Property FoundationDate As String
    Public Property Status As String
    Public Property ContactName As String
    Public Property ContactRoleDescription As String
    <XmlElement(IsNullable:=True)> Public Property ShareCapital As Decimal?
    Public Property Prokura As String()
    Public Property Signature As String()
    Public Property MotherName As String
    Public Property MotherCompanyId As String
    <XmlElement(IsNullable:=True)> Public Property NumberOfEmployees As Integer?
    Public Property RegisteredForVat As Boolean
    Public Property CreditRating As String
    <XmlElement(IsNullable:=True)> Public Property CreditRatingDate As Date?
    Public Property ShareHolders As ShareHolder()
    Public Property Roles As Role()
    Public Property Subsidiaries As Subsidiary()
    Public Property Accounting As AccountingYear()
End Class

<XmlType([Namespace]:=LookupServer.Ns)>
Public Class ShareHolder
    Public Property Name As String
    Public Property Share As Decimal
    Public Property CompanyId As String
End Class

<XmlType([Namespace]:=LookupServer.Ns)>
Public Class Role
    Public Property name As String
    Public Property title As String
    Public Property birthDate As String
    Public Property CompanyId As String
End Class

<XmlType([Namespace]:=LookupServer.Ns)>
Public Class Subsidiary
    Public Property CompanyId As String
    Public Property Name As String
    Public Property ShareInPercent As Decimal
End Class

<XmlType([Namespace]:=LookupServer.Ns)>
Public Class AccountingYear
    Public Property Year As String
    Public Property Currency As String
    Public Property Accounts As Account()
End Class

<XmlType([Namespace]:=LookupServer.Ns)>
Public Class Account
    Public Property Code As String
    Public Property Amount As Decimal
End Class

Public Class LookupServer
    Implements IDisposable

    Public Const Ns As String = "https://GaldeRel.no/WebServices"
    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly Gr As XNamespace = Ns
    Private ReadOnly mListener As New HttpListener
    Private ReadOnly mSerializer As New XmlSerializer(GetType(CompanyInfo), New XmlRootAttribute("LookupAccountingResult") With {.Namespace = Ns})

    Public ReadOnly Property Url As String

    ''' <summary>The register that is searched (fictitious companies).</summary>
    Public ReadOnly Property Register As New List(Of CompanyInfo) From {
        New CompanyInfo With {.CompanyId = 987654321, .Name = "Fjordkaffe AS", .HistoricalNames = {"Bergen Kaffebrenneri AS"},
            .CompanyTypeName = "Aksjeselskap", .FoundationDate = "12.03.2004", .Status = "Aktiv", .ContactName = "Kari Nordmann",
            .ContactRoleDescription = "Daglig leder", .ShareCapital = 100000D, .Prokura = {"Kari Nordmann"}, .Signature = {"Styrets leder alene"},
            .MotherName = "Fjordmat Holding AS", .MotherCompanyId = "998877665", .NumberOfEmployees = 14, .RegisteredForVat = True,
            .CreditRating = "A", .CreditRatingDate = New Date(2024, 6, 30),
            .ShareHolders = {New ShareHolder With {.Name = "Fjordmat Holding AS", .Share = 90, .CompanyId = "998877665"},
                             New ShareHolder With {.Name = "Kari Nordmann", .Share = 10}},
            .Roles = {New Role With {.name = "Kari Nordmann", .title = "Daglig leder", .birthDate = "17.05.1980"},
                      New Role With {.name = "Fjordmat Holding AS", .title = "Styrets leder", .CompanyId = "998877665"}},
            .Subsidiaries = {New Subsidiary With {.CompanyId = "912345678", .Name = "Nordlys Sport AS", .ShareInPercent = 51}},
            .Accounting = {Accounts("2023", 12400000, 7100000, 3900000, 250000, 60000, 95000, 1850000, 2300000, 5200000),
                           Accounts("2022", 11100000, 6600000, 3600000, 240000, 40000, 110000, 1500000, 2000000, 4700000)}},
        New CompanyInfo With {.CompanyId = 912345678, .Name = "Nordlys Sport AS", .CompanyTypeName = "Aksjeselskap", .FoundationDate = "01.09.2015",
            .Status = "Aktiv", .ContactName = "Ola Hansen", .ContactRoleDescription = "Daglig leder", .ShareCapital = 30000D,
            .MotherName = "Fjordkaffe AS", .MotherCompanyId = "987654321", .NumberOfEmployees = 3, .RegisteredForVat = True,
            .ShareHolders = {New ShareHolder With {.Name = "Fjordkaffe AS", .Share = 51, .CompanyId = "987654321"}},
            .Roles = {New Role With {.name = "Ola Hansen", .title = "Daglig leder", .birthDate = "02.02.1975"}}},
        New CompanyInfo With {.CompanyId = 998877665, .Name = "Fjordmat Holding AS", .CompanyTypeName = "Aksjeselskap", .Status = "Aktiv",
            .RegisteredForVat = False,
            .Subsidiaries = {New Subsidiary With {.CompanyId = "987654321", .Name = "Fjordkaffe AS", .ShareInPercent = 90}}}}

    ''' <summary>
    ''' One year of accounts from a few figures; the sums and key ratios follow from them
    ''' (TR and EKA in per cent, LGR as a ratio).
    ''' </summary>
    Private Shared Function Accounts(year As String, sales As Decimal, goods As Decimal, wages As Decimal, depreciation As Decimal,
                                     interestIn As Decimal, interestOut As Decimal, fixedAssets As Decimal, receivables As Decimal, cash As Decimal) As AccountingYear
        Dim costs = goods + wages + depreciation
        Dim operating = sales - costs
        Dim before = operating + interestIn - interestOut
        Dim tax = Math.Round(before * 0.22D)
        Dim current = receivables + cash
        Dim assets = fixedAssets + current
        Dim shortDebt = Math.Round(current / 2.2D)
        Dim equity = assets - shortDebt
        Dim a As New List(Of Account)
        For Each c In {("SI", sales), ("SDI", sales), ("VF", goods), ("LTP", wages), ("KLON", Math.Round(wages * 0.85D)), ("ORA", depreciation),
                       ("SDK", costs), ("DR", operating), ("ARI", interestIn), ("FI", interestIn), ("ARK", interestOut), ("FK", interestOut),
                       ("NF", interestIn - interestOut), ("ORS", before), ("SKO", tax), ("OR", before - tax), ("AARS", before - tax),
                       ("MI", fixedAssets), ("SVD", fixedAssets), ("SAM", fixedAssets), ("KUF", receivables), ("SF", receivables),
                       ("KBP", cash), ("KBPS", cash), ("SOM", current), ("SED", assets), ("AK", 100000D), ("SIK", 100000D),
                       ("AEK", equity - 100000D), ("SOK", equity - 100000D), ("SEK", equity), ("LG", shortDebt), ("SKG", shortDebt),
                       ("SG", shortDebt), ("SGE", assets), ("TR", Math.Round((operating + interestIn) / assets * 100, 1)),
                       ("LGR", Math.Round(current / shortDebt, 2)), ("EKA", Math.Round(equity / assets * 100, 1))}
            a.Add(New Account With {.Code = c.Item1, .Amount = c.Item2})
        Next
        Return New AccountingYear With {.Year = year, .Currency = "NOK", .Accounts = a.ToArray}
    End Function

    Public Sub New(port As Integer)
        Url = $"http://127.0.0.1:{port}/lookup/LookupCustomerInfo.asmx"
        mListener.Prefixes.Add($"http://127.0.0.1:{port}/lookup/")
    End Sub

    Public Sub Start()
        mListener.Start()
        mListener.BeginGetContext(AddressOf OnRequest, Nothing)
    End Sub

    Private Sub OnRequest(ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ctx = mListener.EndGetContext(ar)
        Catch ex As Exception
            Return ' stopped
        End Try
        mListener.BeginGetContext(AddressOf OnRequest, Nothing)
        Try
            Dim request As XDocument
            Using r As New IO.StreamReader(ctx.Request.InputStream, Text.Encoding.UTF8)
                request = XDocument.Parse(r.ReadToEnd)
            End Using
            Dim op = request.Root.Element(Soap + "Body")?.Elements.FirstOrDefault
            Dim answer As XElement
            If op?.Name = Gr + "LookupAccounting" Then
                answer = New XElement(Gr + "LookupAccountingResponse")
                Dim id As Long
                Dim c = If(Long.TryParse(CStr(op.Element(Gr + "companyId")), id), Register.FirstOrDefault(Function(x) x.CompanyId = id), Nothing)
                If c IsNot Nothing Then
                    Dim doc As New XDocument
                    Using w = doc.CreateWriter
                        mSerializer.Serialize(w, c)
                    End Using
                    answer.Add(doc.Root)
                End If
            Else
                ctx.Response.StatusCode = 500
                answer = New XElement(Soap + "Fault", New XElement("faultcode", "soap:Client"), New XElement("faultstring", "Ukjent operasjon"))
            End If
            Dim response As New XDocument(New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap), New XElement(Soap + "Body", answer)))
            Dim bytes = Text.Encoding.UTF8.GetBytes(response.ToString(SaveOptions.DisableFormatting))
            ctx.Response.ContentType = "text/xml; charset=utf-8"
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        Catch ex As Exception
            ctx.Response.StatusCode = 500
        Finally
            ctx.Response.Close()
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mListener.IsListening Then mListener.Stop()
        mListener.Close()
    End Sub
End Class

Public Module Program
    Public Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8097)
        Dim s As New LookupServer(port)
        s.Start()
        Console.WriteLine("Company lookup stand-in on " & s.Url)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
