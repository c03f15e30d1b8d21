' Stand-in for the phone-book web services that GaldeRel's SearchPhonebookDataForm asks through its
' no.telefonkatalogen proxies: Telefonkatalogen (SOAP 1.1, namespace http://online.telefonkatalogen.no,
' operation searchxml) and TkbCompanyDataService (namespace https://www.forvalt.no/xmlgateway/tkbedrift/,
' operation getCompanyBasicInfo). It searches a small register of its own, on 127.0.0.1. The proxies'
' URLs are GaldeRel's settings GaldeRel_no_telefonkatalogen_bedrift_Telefonkatalogen and
' GaldeRel_no_telefonkatalogen_regnskap_TkbCompanyDataService.
' Usage: mono Phonebook.exe [port]   (default 8096, prefix /tk/)
Imports System.Net

''' <summary>One listing of the register. A company has its name in Etternavn and a Foretaksnr.</summary>
Public Class Entry
    Public Property Fornavn As String
    Public Property Etternavn As String
    Public Property Veinavn As String
    Public Property Husnr As String
    Public Property Oppgang As String
    Public Property Postnr As String
    Public Property Poststed As String
    Public Property Pbadresse As String
    Public Property Pbpostnr As String
    Public Property Pbpoststed As String
    Public Property Tlfnr As String
    Public Property Epost As String
    Public Property Foretaksnr As String
    Public Property Fodselsdato As String
    ''' <summary>Only in the company register (getCompanyBasicInfo).</summary>
    Public Property Fax As String
End Class

Public Class Server
    Implements IDisposable

    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly Tk As XNamespace = "http://online.telefonkatalogen.no"
    Private Shared ReadOnly Tkb As XNamespace = "https://www.forvalt.no/xmlgateway/tkbedrift/"
    Private ReadOnly mListener As New HttpListener

    Public ReadOnly Property TelefonkatalogenUrl As String
    Public ReadOnly Property CompanyDataUrl As String

    ''' <summary>The register that is searched (fictitious entries).</summary>
    Public ReadOnly Property Register As New List(Of Entry) From {
        New Entry With {.Etternavn = "Fjordkaffe AS", .Veinavn = "Strandgaten", .Husnr = "12", .Postnr = "5013", .Poststed = "Bergen",
                        .Pbadresse = "Postboks 344 Sentrum", .Pbpostnr = "5804", .Pbpoststed = "Bergen", .Tlfnr = "55301020",
                        .Epost = "post@fjordkaffe.no", .Foretaksnr = "987654321", .Fax = "55301021"},
        New Entry With {.Etternavn = "Nordlys Sport AS", .Veinavn = "Storgata", .Husnr = "80", .Postnr = "9008", .Poststed = "Tromsø",
                        .Tlfnr = "77612300", .Foretaksnr = "912345678", .Fax = "77612301"},
        New Entry With {.Fornavn = "Kari", .Etternavn = "Nordmann", .Veinavn = "Bakkeveien", .Husnr = "7", .Oppgang = "B", .Postnr = "0465",
                        .Poststed = "Oslo", .Tlfnr = "91234567", .Epost = "kari.nordmann@example.no", .Fodselsdato = "1980-05-17"},
        New Entry With {.Fornavn = "Ola", .Etternavn = "Hansen", .Veinavn = "Kongens gate", .Husnr = "3", .Postnr = "7011", .Poststed = "Trondheim",
                        .Tlfnr = "73501234"}}

    Public Sub New(port As Integer)
        TelefonkatalogenUrl = $"http://127.0.0.1:{port}/tk/Telefonkatalogen"
        CompanyDataUrl = $"http://127.0.0.1:{port}/tk/TkbCompanyDataService"
        mListener.Prefixes.Add($"http://127.0.0.1:{port}/tk/")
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
            If op?.Name = Tk + "searchxmlDoc" Then
                answer = New XElement(Tk + "searchxmlResponseDoc", Search(CStr(op.Element(Tk + "qry"))))
            ElseIf op?.Name = Tkb + "getCompanyBasicInfo" Then
                answer = CompanyBasicInfo(CStr(op.Element(Tkb + "companyId")))
            Else
                answer = Fault("Ukjent operasjon")
            End If
            If answer.Name = Soap + "Fault" Then ctx.Response.StatusCode = 500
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

    ''' <summary>Every word of the query must occur in the name, address, phone or company number.</summary>
    Private Function Search(qry As String) As XElement
        Dim words = If(qry, "").Split(New Char() {" "c, ","c}, StringSplitOptions.RemoveEmptyEntries)
        Dim hits = Register.Where(Function(e) words.Length > 0 AndAlso words.All(Function(w) String.Join(" ", e.Fornavn, e.Etternavn, e.Veinavn, e.Husnr, e.Postnr, e.Poststed, e.Tlfnr, e.Foretaksnr).IndexOf(w, StringComparison.CurrentCultureIgnoreCase) >= 0)).ToList
        Dim result As New XElement(Tk + "result", New XAttribute("approxHits", hits.Count), New XAttribute("hitLinesBeforeFilter", hits.Count))
        For i = 0 To hits.Count - 1
            Dim e = hits(i)
            Dim listing As New XElement(Tk + "listing", New XAttribute("table", If(e.Foretaksnr Is Nothing, "person", "bedrift")), New XAttribute("id", Register.IndexOf(e) + 1))
            For Each f In {("tlfnr", e.Tlfnr), ("etternavn", e.Etternavn), ("fornavn", e.Fornavn), ("veinavn", e.Veinavn), ("husnr", e.Husnr), ("oppgang", e.Oppgang),
                           ("postnr", e.Postnr), ("pbadresse", e.Pbadresse), ("pbpostnr", e.Pbpostnr), ("foretaksnr", e.Foretaksnr), ("epost", e.Epost),
                           ("fodselsdato", e.Fodselsdato), ("poststed", e.Poststed), ("pbpoststed", e.Pbpoststed)}
                If f.Item2 IsNot Nothing Then listing.Add(New XElement(Tk + f.Item1, f.Item2))
            Next
            result.Add(New XElement(Tk + "hit", New XAttribute("line", i + 1), listing))
        Next
        Return New XElement(Tk + "search", New XElement(Tk + "qry", qry), result)
    End Function

    Private Function CompanyBasicInfo(companyId As String) As XElement
        Dim e = Register.FirstOrDefault(Function(x) x.Foretaksnr IsNot Nothing AndAlso x.Foretaksnr = companyId)
        If e Is Nothing Then Return Fault("Foretaket finnes ikke")
        Dim info As New XElement(Tkb + "getCompanyBasicInfoResult")
        For Each f In {("CompanyId", e.Foretaksnr), ("Name", e.Etternavn), ("Phone", e.Tlfnr), ("Fax", e.Fax), ("Email", e.Epost)}
            If f.Item2 IsNot Nothing Then info.Add(New XElement(Tkb + f.Item1, f.Item2))
        Next
        Return New XElement(Tkb + "getCompanyBasicInfoResponse", info)
    End Function

    Private Shared Function Fault(message As String) As XElement
        Return New XElement(Soap + "Fault", New XElement("faultcode", "soap:Client"), New XElement("faultstring", message))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If mListener.IsListening Then mListener.Stop()
        mListener.Close()
    End Sub
End Class

Public Module Program
    Public Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8096)
        Dim s As New Server(port)
        s.Start()
        Console.WriteLine("Phone-book stand-in on " & s.TelefonkatalogenUrl & " and " & s.CompanyDataUrl)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
