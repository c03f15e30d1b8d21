Imports ExternalData

Public Class ExternalOrderTests

    ''' <summary>
    ''' One order with two lines; the second line has a Discount of 10, while the tests below check
    ''' only its Price (49.5). The OrderDate has no zone offset, and the first test expects it read
    ''' as 14:30 exactly.
    ''' </summary>
    Private Const OrderJson As String = "[{""ExternalRef"":""WEB-1001"",""OrderDate"":""2026-03-10T14:30:00"",""CustomerNo"":42,""DeliveryName"":""Kari Nordmann"",""Reference"":""Nettbutikk""," &
        """OrderLines"":[{""ArticleNo"":""1001"",""Description"":""Skjorte"",""Quantity"":2,""Price"":199.0},{""ArticleNo"":""1003"",""Description"":""Sokker"",""Quantity"":3,""Price"":49.5,""Discount"":10}]}]"

    <Fact>
    Public Sub GetFromUrl_ReadsTheOrdersAndSendsTheHeaders()
        ' The source is built with a status code and a body. The header string holds pairs
        ' separated by ';', each a name and a value split at the space, as the LastHeaders checks
        ' below expect ("X-Api-Key" gives "abc123").
        Using src As New OrderSource(200, OrderJson)
            Dim r = ExternalOrder.GetFromUrl(src.Url, "X-Api-Key abc123;X-Shop 7")
            Assert.Null(r.Message)
            Dim o = Assert.Single(r.Orders)
            Assert.Equal("WEB-1001", o.ExternalRef)
            Assert.Equal(42, o.CustomerNo.Value)
            Assert.Equal(New Date(2026, 3, 10, 14, 30, 0), o.OrderDate.Value)
            Assert.Equal({"Skjorte", "Sokker"}, o.OrderLines.Select(Function(l) l.Description).ToArray)
            Assert.Equal(49.5D, o.OrderLines(1).Price.Value)
            Assert.Equal("abc123", src.LastHeaders("X-Api-Key"))
            Assert.Equal("7", src.LastHeaders("X-Shop"))
        End Using
    End Sub

    <Fact>
    Public Sub GetFromUrl_GivesTheServersErrorAsMessage()
        ' With a 500 answer the test expects no order list and a Message holding both the status
        ' name and the server's own error text.
        Using src As New OrderSource(500, "{""error"":""ingen tilgang""}")
            Dim r = ExternalOrder.GetFromUrl(src.Url, Nothing)
            Assert.Null(r.Orders)
            Assert.Contains("InternalServerError", r.Message)
            Assert.Contains("ingen tilgang", r.Message)
        End Using
    End Sub

    <Fact>
    Public Sub GetFromConsole_ReadsTheOrdersAProgramWrites()
        Dim file = IO.Path.GetTempFileName()
        Try
            IO.File.WriteAllText(file, OrderJson)
            ' The test runs "cat" on a temp file, so the JSON arrives on the program's standard
            ' output; a cat command must be on the path.
            Dim r = ExternalOrder.GetFromConsole("cat", file)
            Dim o = Assert.Single(r.Orders)
            Assert.Equal("Kari Nordmann", o.DeliveryName)
            Assert.Equal(2, o.OrderLines.Count)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub GetFromConsole_AProgramThatFailsGivesItsOutputAsMessage()
        ' The shell prints a line and exits with code 3. A non-zero exit must give no orders and
        ' the printed text as Message; Trim drops the newline that echo adds.
        Dim r = ExternalOrder.GetFromConsole("sh", "-c ""echo Fant ingen ordre; exit 3""")
        Assert.Null(r.Orders)
        Assert.Equal("Fant ingen ordre", r.Message.Trim)
    End Sub
End Class
