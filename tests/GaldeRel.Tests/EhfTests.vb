Imports System.Data.SqlClient
Imports System.Xml.Linq
Imports PELLANOR
Imports PCKBO

''' <summary>
''' EHF-fakturaer fra faktureringen (PrintInvoiceForm, åpnet direkte): en kunde med EHF får en
''' UBL-faktura (Peppol BIS 3) sendt til aksesspunktet på e-post (e-posttjenestens stand-in) eller
''' FTP (FTP-stand-in), slik utskriftsoppsettet sier.
''' </summary>
Public Class EhfTests
    ''' <summary>
    ''' These namespaces are used to look up cbc and cac elements in the invoice XML.
    ''' </summary>
    Private Shared ReadOnly Cbc As XNamespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
    Private Shared ReadOnly Cac As XNamespace = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"

    ''' <summary>Ny database med firmaet, mva 25 %, varen 100 (pris 100) og en kredittordre på 2 stk til en EHF-kunde.</summary>
    Private Shared Function NewEhfOrder(ByVal CompanyNo As String, ByVal Method As EHFDeliveryMethodEnum) As Order
        TestDatabase.NewDatabase()
        Dim s As New Setup
        s.Name = "Butikken AS"
        ' The number is stored with spaces, but the invoice must carry it as 912345678, as
        ' AssertInvoice checks.
        s.CompanyNo = "912 345 678"
        s.BankAccount = "1234.56.78903"
        s.DefaultEmail = "butikk@example.no"
        s.Save()
        Dim v As New Vat With {.Name = "Høy", .Percentage = 25}
        v.Save()
        ' VatTax with 25 % VAT gives the 50.00 tax that AssertInvoice expects.
        Dim pg As New PostingGroup With {.VatTax = True}
        pg.Vat1.ID = v.ID
        pg.Save()
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare 100", .NetPrice = 100}
        a.PostingGroup.ID = pg.ID
        a.Save()
        ' CompanyNo becomes the customer's endpoint on the invoice. Left empty, it stops
        ' invoicing, as the last test shows.
        Dim c As New Customer With {.Name = "Kunde AS", .CompanyNo = CompanyNo, .EHFInvoice = True, .AutoNewNo = True}
        c.Save()
        Dim o As New Order
        o.SetOrderType(OrderType.OrderTemplate)
        o.Customer.ID = c.ID
        o.AddOrderLine("100", 2)
        o.Save()
        ' Utskriftsoppsettet: EHF-katalogen og aksesspunktet.
        Using f As New SetupPrintingForm
            f.Show()
            ' The form has a single ComboBox, which selects the delivery method.
            f.Controls.OfType(Of ComboBox).Single.SelectedItem = Method
            ' A new folder name per call keeps runs apart.
            Find(Of TextBox)(f, "EHFPath").Text = IO.Path.Combine(IO.Path.GetTempPath, "ehf-" & Guid.NewGuid.ToString("N"))
            Find(Of TextBox)(f, "EHFEmail").Text = "ehf@aksesspunkt.example"
            Find(Of TextBox)(f, "EHFFtpUser").Text = "ap"
            Find(Of TextBox)(f, "EHFFtpPassword").Text = "hemmelig"
            ' Button1 saves the printing setup. The FTP server address is set later, by the FTP
            ' test itself.
            Find(Of Button)(f, "Button1").PerformClick()
        End Using
        Return o
    End Function

    ''' <summary>Fakturerer alle ordrene i PrintInvoiceForm, godtar dem i kontrollbildet (når Verify) og gir titlene på meldingsboksene.</summary>
    Private Shared Function InvoiceAll(Optional ByVal Verify As Boolean = True) As List(Of String)
        Dim shown As New List(Of String)
        Using f As New PrintInvoiceForm
            f.Show()
            Pump()
            ' Handlers are registered before the click because the verify form and message boxes
            ' appear during invoicing. AnswerMessageBoxes records each box's title and answers OK.
            If Verify Then WhenShown(Of PrintInvoiceVerifyForm)(Sub(d) Find(Of Button)(d, "Button1").PerformClick())
            AnswerMessageBoxes(shown, DialogResult.OK)
            ' No row is left selected when the invoicing button is clicked.
            Find(Of DataGridView)(f, "DataGridView1").ClearSelection()
            Find(Of Button)(f, "Button1").PerformClick()
            Pump()
        End Using
        Return shown
    End Function

    Private Shared Sub AssertInvoice(ByVal Xml As String, ByVal InvoiceNo As Integer)
        Dim doc = XDocument.Parse(Xml)
        Assert.Equal("Invoice", doc.Root.Name.LocalName)
        Assert.Equal(InvoiceNo.ToString, doc.Root.Element(Cbc + "ID").Value)
        ' Both "987 654 321" and "987654321" given to NewEhfOrder must come out as 987654321.
        Assert.Equal("987654321", doc.Root.Element(Cac + "AccountingCustomerParty").Descendants(Cbc + "EndpointID").Single.Value)
        Assert.Equal("912345678", doc.Root.Element(Cac + "AccountingSupplierParty").Descendants(Cbc + "EndpointID").Single.Value)
        ' 2 × 100 net plus 25 % VAT gives tax of 50.00 and a payable amount of 250.00.
        Assert.Equal("250.00", doc.Root.Element(Cac + "LegalMonetaryTotal").Element(Cbc + "PayableAmount").Value)
        Assert.Equal("50.00", doc.Root.Element(Cac + "TaxTotal").Element(Cbc + "TaxAmount").Value)
        ' The payment reference must be the KID that OcrPayment.MakeKid builds from the invoice
        ' number.
        Assert.Equal(OcrPayment.MakeKid(InvoiceNo), doc.Descendants(Cbc + "PaymentID").Single.Value)
    End Sub

    <Fact>
    Public Sub An_EHF_customers_invoice_goes_by_email_to_the_access_point()
        Dim o = NewEhfOrder("987 654 321", EHFDeliveryMethodEnum.Email)
        Dim drop = IO.Path.Combine(IO.Path.GetTempPath, "ehf-mail-" & Guid.NewGuid.ToString("N"))
        ' The mail service listens on a free local port, and its .eml files land in drop.
        Dim prefix = "http://127.0.0.1:" & FreePort() & "/webservices/"
        Using mail As New EmailService.EmailTrackingServer(prefix, drop, "YOUR_ENCRYPTION_KEY")
            mail.Start()
            ' The PELLANOR Settings.Default object is fetched by reflection, and its EmailTracking
            ' URL is pointed at the local service.
            Dim settings = CType(GetType(Email).Assembly.GetType("PELLANOR.Settings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
            settings("PELLANOR_no_galderel_webservices_EmailTracking") = prefix & "emailtracking.asmx"
            ' The only message box is the confirmation that the invoices were sent.
            Assert.Equal({"eFakturaer er sendt"}, InvoiceAll())
        End Using
        ' The order is reloaded to read the invoice number assigned during invoicing.
        Dim no = New Order(o.ID).InvoiceNo
        Assert.True(no > 0)
        Dim eml = IO.File.ReadAllText(IO.Directory.GetFiles(drop, "*.eml").Single)
        Assert.Contains("ehf@aksesspunkt.example", eml)
        ' Vedlegget EHF-<nr>.xml står i base64 etter sine hoder.
        Dim m = Text.RegularExpressions.Regex.Match(eml, "EHF-" & no & "\.xml.*?\r?\n\r?\n([A-Za-z0-9+/=\r\n]+)", Text.RegularExpressions.RegexOptions.Singleline)
        Assert.True(m.Success, eml)
        ' Line breaks are removed before decoding, and the bytes are read as UTF-8.
        AssertInvoice(Text.Encoding.UTF8.GetString(Convert.FromBase64String(m.Groups(1).Value.Replace(vbCr, "").Replace(vbLf, ""))), no)
        Assert.Equal(1, CInt(Scalar("select count(*) from Logs where LogType=" & CInt(LogTypeEnum.SendingInvoice) & " and Text like '%EHF på e-post%'")))
    End Sub

    <Fact>
    Public Sub An_EHF_customers_invoice_goes_by_FTP_to_the_access_point()
        Dim o = NewEhfOrder("987654321", EHFDeliveryMethodEnum.FTP)
        Dim root = IO.Path.Combine(IO.Path.GetTempPath, "ehf-ftp-" & Guid.NewGuid.ToString("N"))
        ' The user and password match those saved in NewEhfOrder.
        Using ftp As New FtpStandIn.FtpServer(root, "ap", "hemmelig")
            ftp.Start()
            ' The server address, with the port the FTP server picked, is saved into the printing
            ' setup.
            Dim sp As New SetupPrinting With {.EHFFtpServer = "127.0.0.1:" & ftp.Port}
            sp.Save()
            Assert.Equal({"eFakturaer er sendt"}, InvoiceAll())
        End Using
        Dim no = New Order(o.ID).InvoiceNo
        ' The file must be named EHF-<invoice no>.xml and sit in the server root.
        AssertInvoice(IO.File.ReadAllText(IO.Path.Combine(root, "EHF-" & no & ".xml")), no)
    End Sub

    <Fact>
    Public Sub An_EHF_customer_without_organisation_number_is_reported_and_not_invoiced()
        Dim o = NewEhfOrder(String.Empty, EHFDeliveryMethodEnum.Email)
        ' Verify is False, so no verify form is handled. The only box is the error report.
        Assert.Equal({"Feilmeldinger!"}, InvoiceAll(False))
        ' An invoice number of 0 shows the order was not invoiced.
        Assert.Equal(0, New Order(o.ID).InvoiceNo)
        Assert.Contains("org.nr for Kunde AS", CStr(Scalar("select Text from Logs where LogType=" & CInt(LogTypeEnum.PrintInvoiceError))))
    End Sub

End Class
