' Fetches lists of external orders in one of two ways: by running a console program and parsing
' its UTF-8 standard output as JSON, or by an HTTP GET whose JSON body is parsed with
' Newtonsoft.Json through RestSharp. Both paths fill a Result with either the parsed orders or a
' message text. Order and its nested OrderLine are data classes whose attributes describe their
' grid columns. They inherit ExternalObject, whose storage overrides do nothing, so fetched orders
' exist only in memory.
Imports System.Text
Imports PELLANOR
Imports Newtonsoft.Json
Imports RestSharp
Imports RestSharp.Deserializers
Imports RestSharp.Serializers

Public Class ExternalOrder
    ''' <summary>
    ''' The whole standard output is read first and then parsed as an order list if the exit code is
    ''' 0, or kept as the message otherwise. Invalid JSON on a zero exit makes JsonConvert throw,
    ''' and nothing here catches it.
    ''' </summary>
    Public Shared Function GetFromConsole(ByVal fileName As String, ByVal arguments As String) As Result
        Dim result As New Result
        Dim orderJson As String

        Using proc As New Process
            proc.StartInfo = New ProcessStartInfo(fileName)
            proc.StartInfo.Arguments = arguments
            proc.StartInfo.UseShellExecute = False
            proc.StartInfo.RedirectStandardOutput = True
            proc.StartInfo.CreateNoWindow = True
            proc.StartInfo.StandardOutputEncoding = Encoding.UTF8
            proc.Start()
            ' Reading to the end before waiting matters: if the child fills the redirected output
            ' pipe while nobody reads it, it blocks and never exits.
            orderJson = proc.StandardOutput.ReadToEnd

            ' Waits in 500 ms steps until exit, because ExitCode may only be read once the process
            ' has exited.
            Do Until proc.HasExited
                proc.WaitForExit(500)
            Loop
            If proc.ExitCode = 0 Then
                ' If the output is the JSON literal null, Orders ends up Nothing and Message stays
                ' unset.
                result.Orders = JsonConvert.DeserializeObject(Of SmartList(Of Order))(orderJson)
            Else
                ' Only standard output is redirected, so the error text the user sees is whatever
                ' the program wrote there, not to standard error.
                result.Message = orderJson
            End If
        End Using

        Return result
    End Function

    ''' <summary>
    ''' The headers string holds entries separated by ';', each split at its first space into name
    ''' and value. For example, "Authorization Bearer x;X-Id 5" adds Authorization = "Bearer x" and
    ''' X-Id = "5". Entries are not trimmed, so a space after a ';' lands in the split.
    ''' </summary>
    Public Shared Function GetFromUrl(ByVal url As String, headers As String) As Result
        Dim client As New RestClient(url)
        ' Registering this handler makes RestSharp fill response.Data through Newtonsoft for JSON
        ' responses.
        client.AddHandler("application/json", New NewtonsoftJsonDeserializer)
        Dim request As New RestRequest(Method.GET)
        Dim response As IRestResponse(Of SmartList(Of Order))

        If Not String.IsNullOrWhiteSpace(headers) Then
            For Each header In headers.Split(";"c)
                Dim kvp = header.Split({" "c}, 2)
                If kvp.Count > 1 Then
                    request.AddHeader(kvp(0), kvp(1))
                Else
                    ' An entry with no space becomes a header with an empty value.
                    request.AddHeader(kvp(0), String.Empty)
                End If
            Next
        End If

        Dim result As New Result
        response = client.Execute(Of SmartList(Of Order))(request)
        ' Only status 200 counts as success; any other code, including other 2xx codes, takes the
        ' error branch.
        If response.StatusCode = Net.HttpStatusCode.OK Then
            ' Data is Nothing when a 200 body produced no order list, for example an empty body.
            ' Left caps the quoted body at 500 characters and returns shorter bodies whole.
            If response.Data Is Nothing Then
                result.Message = $"Server svarte med OK, men sendte ikke en gyldig ordre: {Left(response.Content, 500)}"
            Else
                result.Orders = response.Data
            End If
        Else
            result.Message = $"Feilmelding ved henting av ordre ({response.StatusCode}): {Left(response.Content, 500)}"
        End If
        Return result
    End Function

    ''' <summary>
    ''' External orders come as JSON and are shown in grids; they are not stored in the database,
    ''' so the ObjectBase storage hooks do nothing.
    ''' </summary>
    Public MustInherit Class ExternalObject
        Inherits ObjectBase

        Protected Overrides Sub InitMe()
        End Sub

        Protected Overrides Sub ClearMe()
        End Sub

        Protected Overrides Sub DeleteMe()
        End Sub

        Protected Overrides Sub SaveMe()
        End Sub

        Protected Overrides Function FetchMe(ByRef SqlReader As SqlClient.SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
            Return False
        End Function
    End Class

    <PCKClass("ExternalRef,OrderDate,ExternalEmployeeInfo,CustomerNo,ExternalCustomerInfo,DeliveryName,Reference,YourRef,OrderLines", "ExternalRef", "Ekstern ordre", "Eksterne ordre")>
    Public Class Order
        Inherits ExternalObject

        ''' <summary>
        ''' Creating the list here means an order whose JSON has no OrderLines field still has an
        ''' empty list rather than Nothing.
        ''' </summary>
        Public Sub New()
            OrderLines = New SmartList(Of OrderLine)
        End Sub

        <PCK(PropertyType.String, , 90, "Ekstern ref.")>
        Public Property ExternalRef As String

        <PCK(PropertyType.String, , 79, "Ordredato")>
        Public Property OrderDate As Date?

        <PCK(PropertyType.String, , 79, "Leveringsdato")>
        Public Property DeliveryDate As Date?

        <PCK(PropertyType.String, , 100, "Kundenummer")>
        Public Property CustomerNo As Integer?

        <PCK(PropertyType.String, , 81, "Ansatt Id")>
        Public Property EmployeeId As Integer?

        <PCK(PropertyType.String, , 100, "Avdelingsnr.")>
        Public Property DepartmentNo As Integer?

        <PCK(PropertyType.String, , 100, "Prosjektnr.")>
        Public Property ProjectNo As Integer?

        <PCK(PropertyType.String, , 100, "Objektnr.")>
        Public Property AcObjectNo As Integer?

        <PCK(PropertyType.String, , 81, "Leveringsmåte Id")>
        Public Property ShippingMethodId As Integer?

        <PCK(PropertyType.String, , 171, "Leveringsnavn")>
        Public Property DeliveryName As String

        <PCK(PropertyType.String, , 100, "Leveringsadresse")>
        Public Property DeliveryAddress1 As String

        <PCK(PropertyType.String, , 100, "Leveringsadresse2")>
        Public Property DeliveryAddress2 As String

        <PCK(PropertyType.String, , 100, "Leveringspostnr.")>
        Public Property DeliveryZip As String

        <PCK(PropertyType.String, , 100, "Leveringssted")>
        Public Property DeliveryCity As String

        <PCK(PropertyType.String, , 100, "Leveringstelefon")>
        Public Property DeliveryPhone As String

        <PCK(PropertyType.String, , 173, "Merket")>
        Public Property Reference As String

        <PCK(PropertyType.String, , 122, "Deres ref")>
        Public Property YourRef As String

        <PCK(PropertyType.String, , 100, "Info")>
        Public Property Info As String

        <PCK(PropertyType.String, , 170, "Ekstern kunde info")>
        Public Property ExternalCustomerInfo As String

        <PCK(PropertyType.String, , 120, "Ekstern ansatt info")>
        Public Property ExternalEmployeeInfo As String

        <PCK(PropertyType.SmartList, , 100, "Ordrelinjer")>
        Public Property OrderLines As SmartList(Of OrderLine)

        <PCKClass("ArticleNo,Description,Quantity,Price,Discount", , "Ekstern ordrelinje", "Eksterne ordrelinjer")>
        Public Class OrderLine
            Inherits ExternalObject

            <PCK(PropertyType.String, , 90, "Ekstern ref.")>
            Public Property ExternalRef As String

            <PCK(PropertyType.String, , 91, "Varenummer")>
            Public Property ArticleNo As String

            <PCK(PropertyType.String, , 196, "Beskrivelse")>
            Public Property Description As String

            ''' <summary>
            ''' With "0.###", a quantity of 2 shows as "2" and 1.23456 as "1.235". Discount's "0.#"
            ''' shows 12.34 as "12.3", and Price's "n" uses culture group separators with two
            ''' decimals.
            ''' </summary>
            <PCK(PropertyType.String, "0.###", 58, "Antall")>
            Public Property Quantity As Decimal?

            <PCK(PropertyType.String, "n", 50, "Pris")>
            Public Property Price As Decimal?

            <PCK(PropertyType.String, "0.#", 64, "Rabatt")>
            Public Property Discount As Decimal?

            <PCK(PropertyType.String, , 100, "Info")>
            Public Property Info As String

            <PCK(PropertyType.String, , 100, "Ansatt Id")>
            Public Property EmployeeId As Integer?

            <PCK(PropertyType.String, , 100, "Avdelingsnr.")>
            Public Property DepartmentNo As Integer?

            <PCK(PropertyType.String, , 100, "Prosjektnr.")>
            Public Property ProjectNo As Integer?

            <PCK(PropertyType.String, , 100, "Objektnr.")>
            Public Property AcObjectNo As Integer?
        End Class

    End Class

    ''' <summary>
    ''' Both fetch methods set either Orders or Message, never both, so callers can test Message for
    ''' Nothing to detect success.
    ''' </summary>
    Public Class Result
        Public Property Orders As SmartList(Of Order)
        Public Property Message As String
    End Class

    ''' <summary>
    ''' This class serves as the JSON handler for GetFromUrl; there only Deserialize is reached,
    ''' through AddHandler.
    ''' </summary>
    Private Class NewtonsoftJsonDeserializer
        Implements IDeserializer
        Implements ISerializer

        ''' <summary>
        ''' These settings apply only in Serialize, which leaves null properties out; Deserialize
        ''' uses Newtonsoft defaults.
        ''' </summary>
        Private JsonSerializerSettings As New JsonSerializerSettings With {
            .NullValueHandling = NullValueHandling.Ignore
        }

        Public Property RootElement As String
        Public Property [Namespace] As String
        Public Property DateFormat As String
        Public Property ContentType As String = "application/json" Implements ISerializer.ContentType

        ''' <summary>
        ''' Parses the raw response text regardless of RootElement or DateFormat, which nothing here
        ''' reads.
        ''' </summary>
        Function Deserialize(Of T)(response As IRestResponse) As T Implements IDeserializer.Deserialize
            Return JsonConvert.DeserializeObject(Of T)(response.Content)
        End Function

        Function Serialize(obj As Object) As String Implements ISerializer.Serialize
            Return JsonConvert.SerializeObject(obj, JsonSerializerSettings)
        End Function
    End Class

End Class
