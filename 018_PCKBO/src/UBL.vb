Imports System.Globalization
Imports System.Xml.Linq
Imports <xmlns="urn:oasis:names:specification:ubl:schema:xsd:Invoice-2">
Imports <xmlns:cac="urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2">
Imports <xmlns:cbc="urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2">

''' <summary>
''' Hjelpefunksjoner for elektroniske fakturaer (UBL/EHF), der organisasjonsnummer og kontonummer
''' skal stå som rene sifre.
''' </summary>
Public Class UBL

    ''' <summary>
    ''' Gir bare sifrene i teksten, for eksempel "NO 987 654 321 MVA" → "987654321". Tom tekst
    ''' (eller Nothing) gir tom tekst.
    ''' </summary>
    Public Shared Function GetOnlyDigits(ByVal Value As String) As String
        If Value Is Nothing Then Return String.Empty
        ' Only the ASCII characters 0 to 9 are kept, since the test compares character ranges;
        ' other Unicode digits, such as fullwidth ones, are dropped.
        Return New String(Value.Where(Function(c) c >= "0"c AndAlso c <= "9"c).ToArray)
    End Function

    ''' <summary>
    ''' EHF-fakturaen (Peppol BIS Billing 3.0, UBL 2.1) for ordrene på én faktura: selgeren fra
    ''' oppsettet og kjøperen fra kunden med org.nr, ordrelinjene og fakturagebyret (uten mva)
    ''' med mva-sats, mva per sats, summene, og kontonummer og KID når det er noe å betale.
    ''' Beløpene er de samme som på papirfakturaen. Tomme felt utelates.
    ''' </summary>
    Friend Shared Function MakeInvoice(ByVal Orders As IList(Of Order), ByVal s As Setup) As XDocument
        ' The invoice number, dates, reference and customer all come from the first order, so
        ' Orders must have at least one element or indexing throws. Later orders add only their
        ' lines and fees.
        Dim first = Orders(0)
        Dim c = first.GetCustomer
        ' The currency falls back to NOK when no local ISO code is set, and the same code is
        ' written on every amount.
        Dim cur = If(String.IsNullOrEmpty(RegionalInfo.LocalCurrencyISO), "NOK", RegionalInfo.LocalCurrencyISO)
        Dim lines As New List(Of XElement)
        ' Keyed by VAT rate, each value holds the running sums {taxable base, VAT}, and
        ' SortedDictionary lists the rates in ascending order for the TaxSubtotal elements. For
        ' example, lines at 25 with net 100 and 200 and VAT 25 and 50 give vat(25) = {300, 75}.
        Dim vat As New SortedDictionary(Of Decimal, Decimal()) ' sats → {grunnlag, mva}
        Dim addLine = Sub(No As String, Name As String, Count As Decimal, Price As Decimal, Amount As Decimal, Percent As Decimal, VatAmount As Decimal)
                          ' The totals are added before the sign swap below, so the net and VAT
                          ' sums keep the original signs of Amount and VatAmount.
                          If Not vat.ContainsKey(Percent) Then vat.Add(Percent, {0D, 0D})
                          vat(Percent)(0) += Amount
                          vat(Percent)(1) += VatAmount
                          ' Prisen kan ikke være negativ; fortegnet står da i antallet.
                          If Price < 0 Then Count = -Count : Price = -Price
                          ' The ID is lines.Count + 1, taken before Add, so lines are numbered 1,
                          ' 2, 3 across all orders. For example, price -50 with count 2 is written
                          ' as quantity -2 at price 50. An empty Name falls back to the article
                          ' number.
                          lines.Add(<cac:InvoiceLine>
                                        <cbc:ID><%= lines.Count + 1 %></cbc:ID>
                                        <cbc:InvoicedQuantity unitCode="EA"><%= Num(Count) %></cbc:InvoicedQuantity>
                                        <cbc:LineExtensionAmount currencyID=<%= cur %>><%= Amt(Amount) %></cbc:LineExtensionAmount>
                                        <cac:Item>
                                            <cbc:Name><%= If(String.IsNullOrEmpty(Name), No, Name) %></cbc:Name>
                                            <cac:SellersItemIdentification><cbc:ID><%= No %></cbc:ID></cac:SellersItemIdentification>
                                            <%= TaxCategory("ClassifiedTaxCategory", Percent) %>
                                        </cac:Item>
                                        <cac:Price><cbc:PriceAmount currencyID=<%= cur %>><%= Num(Price) %></cbc:PriceAmount></cac:Price>
                                    </cac:InvoiceLine>)
                      End Sub
        For Each o In Orders
            For Each ol As OrderLine In o.OrderLines
                ' The unit price is the net price after the line's discount percentage, so 200
                ' with Discount 10 gives 180. The line amount is taken from ol.NetAmount as
                ' stored, not recomputed from count times price.
                addLine(ol.ArticleNo, ol.Description, ol.Count, ol.NetPrice * (1 - ol.Discount / 100), ol.NetAmount, ol.VatPercentage, ol.VatAmount)
            Next
            ' A non-zero invoice fee becomes its own line with quantity 1 at rate 0, so it lands
            ' in the 0 subtotal with no VAT.
            If o.InvoiceFeeAmount <> 0 Then addLine(String.Empty, "Fakturagebyr", 1, o.InvoiceFeeAmount, o.InvoiceFeeAmount, 0, 0)
        Next
        ' net and tax are sums of the per-rate totals, and they feed both the TaxTotal and every
        ' amount in LegalMonetaryTotal.
        Dim net = vat.Sum(Function(v) v.Value(0))
        Dim tax = vat.Sum(Function(v) v.Value(1))
        ' A customer with no country code is given NO in the buyer party below.
        Dim country = If(c.MailingCountry.Alpha2, String.Empty)
        ' IssueDate falls back to today when the first order has no InvoiceDate, and
        ' BuyerReference falls back to the customer number when YourRef is empty. PaymentMeans,
        ' holding a KID made from the invoice number and the bank account as digits, is added only
        ' when net + tax is above zero; otherwise the If yields Nothing and the literal omits it.
        Dim doc = <?xml version="1.0" encoding="UTF-8"?>
                  <Invoice>
                      <cbc:CustomizationID>urn:cen.eu:en16931:2017#compliant#urn:fdc:peppol.eu:2017:poacc:billing:3.0</cbc:CustomizationID>
                      <cbc:ProfileID>urn:fdc:peppol.eu:2017:poacc:billing:01:1.0</cbc:ProfileID>
                      <cbc:ID><%= first.InvoiceNo %></cbc:ID>
                      <cbc:IssueDate><%= If(first.InvoiceDate, Now.Date).ToString("yyyy-MM-dd") %></cbc:IssueDate>
                      <cbc:DueDate><%= first.DueDate.ToString("yyyy-MM-dd") %></cbc:DueDate>
                      <cbc:InvoiceTypeCode>380</cbc:InvoiceTypeCode>
                      <cbc:DocumentCurrencyCode><%= cur %></cbc:DocumentCurrencyCode>
                      <cbc:BuyerReference><%= If(String.IsNullOrEmpty(first.YourRef), c.CustomerNo.ToString, first.YourRef) %></cbc:BuyerReference>
                      <cac:AccountingSupplierParty>
                          <%= Party(s.Name, s.MailingAddress, String.Empty, s.MailingZip, s.MailingCity, "NO", s.CompanyNo, True) %>
                      </cac:AccountingSupplierParty>
                      <cac:AccountingCustomerParty>
                          <%= Party(c.Name, c.MailingAddress, c.MailingAddress2, c.MailingZip, c.MailingCity, If(country = String.Empty, "NO", country), c.CompanyNo, False) %>
                      </cac:AccountingCustomerParty>
                      <%= If(net + tax > 0,
                          <cac:PaymentMeans>
                              <cbc:PaymentMeansCode>30</cbc:PaymentMeansCode>
                              <cbc:PaymentID><%= OcrPayment.MakeKid(first.InvoiceNo) %></cbc:PaymentID>
                              <cac:PayeeFinancialAccount><cbc:ID><%= GetOnlyDigits(s.BankAccount) %></cbc:ID></cac:PayeeFinancialAccount>
                          </cac:PaymentMeans>, Nothing) %>
                      <cac:TaxTotal>
                          <cbc:TaxAmount currencyID=<%= cur %>><%= Amt(tax) %></cbc:TaxAmount>
                          <%= From v In vat Select
                              <cac:TaxSubtotal>
                                  <cbc:TaxableAmount currencyID=<%= cur %>><%= Amt(v.Value(0)) %></cbc:TaxableAmount>
                                  <cbc:TaxAmount currencyID=<%= cur %>><%= Amt(v.Value(1)) %></cbc:TaxAmount>
                                  <%= TaxCategory("TaxCategory", v.Key) %>
                              </cac:TaxSubtotal> %>
                      </cac:TaxTotal>
                      <cac:LegalMonetaryTotal>
                          <cbc:LineExtensionAmount currencyID=<%= cur %>><%= Amt(net) %></cbc:LineExtensionAmount>
                          <cbc:TaxExclusiveAmount currencyID=<%= cur %>><%= Amt(net) %></cbc:TaxExclusiveAmount>
                          <cbc:TaxInclusiveAmount currencyID=<%= cur %>><%= Amt(net + tax) %></cbc:TaxInclusiveAmount>
                          <cbc:PayableAmount currencyID=<%= cur %>><%= Amt(net + tax) %></cbc:PayableAmount>
                      </cac:LegalMonetaryTotal>
                      <%= lines %>
                  </Invoice>
        ' EHF tillater ingen tomme elementer.
        Do
            ' Removing an empty element can leave its parent empty, so the pass repeats until none
            ' is found. For example, a buyer without Address2 loses AdditionalStreetName, and a
            ' party with no company number loses EndpointID even though it has a schemeID
            ' attribute, because only child elements and text are tested.
            Dim empty = doc.Descendants.Where(Function(e) Not e.HasElements AndAlso e.Value = String.Empty).ToList
            If empty.Count = 0 Then Exit Do
            ' ToList is taken first, so removal does not change the sequence being enumerated.
            empty.ForEach(Sub(e) e.Remove())
        Loop
        Return doc
    End Function

    Private Shared Function Party(ByVal Name As String, ByVal Address As String, ByVal Address2 As String, ByVal Zip As String, ByVal City As String, ByVal Country As String, ByVal CompanyNo As String, ByVal Seller As Boolean) As XElement
        ' The organisation number is reduced to digits once and used for the endpoint and the
        ' legal company ID. For the seller only, it is also used in the VAT registration written
        ' as NO…MVA; for example, "987 654 321" gives 987654321 and NO987654321MVA.
        Dim no = GetOnlyDigits(CompanyNo)
        Return <cac:Party>
                   <cbc:EndpointID schemeID="0192"><%= no %></cbc:EndpointID>
                   <cac:PartyName><cbc:Name><%= Name %></cbc:Name></cac:PartyName>
                   <cac:PostalAddress>
                       <cbc:StreetName><%= Address %></cbc:StreetName>
                       <cbc:AdditionalStreetName><%= Address2 %></cbc:AdditionalStreetName>
                       <cbc:CityName><%= City %></cbc:CityName>
                       <cbc:PostalZone><%= Zip %></cbc:PostalZone>
                       <cac:Country><cbc:IdentificationCode><%= Country %></cbc:IdentificationCode></cac:Country>
                   </cac:PostalAddress>
                   <%= If(Seller,
                       <cac:PartyTaxScheme>
                           <cbc:CompanyID>NO<%= no %>MVA</cbc:CompanyID>
                           <cac:TaxScheme><cbc:ID>VAT</cbc:ID></cac:TaxScheme>
                       </cac:PartyTaxScheme>, Nothing) %>
                   <cac:PartyLegalEntity>
                       <cbc:RegistrationName><%= Name %></cbc:RegistrationName>
                       <cbc:CompanyID schemeID="0192"><%= no %></cbc:CompanyID>
                   </cac:PartyLegalEntity>
               </cac:Party>
    End Function

    ''' <summary>
    ''' Mva-kategorien: S (vanlig sats) eller Z (0 %).
    ''' </summary>
    Private Shared Function TaxCategory(ByVal Name As String, ByVal Percent As Decimal) As XElement
        ' The element name is built at run time in the cac namespace, so the same block serves as
        ' ClassifiedTaxCategory on lines and as TaxCategory in subtotals. The percent goes through
        ' Num, so 25.00 is written as 25.
        Return <<%= GetXmlNamespace(cac) + Name %>>
                   <cbc:ID><%= If(Percent = 0, "Z", "S") %></cbc:ID>
                   <cbc:Percent><%= Num(Percent) %></cbc:Percent>
                   <cac:TaxScheme><cbc:ID>VAT</cbc:ID></cac:TaxScheme>
               </>
    End Function

    Private Shared Function Amt(ByVal Value As Decimal) As String
        ' Values are rounded to two decimals with halves away from zero, and the invariant culture
        ' keeps a dot as the separator. So 12.345 gives 12.35 and -12.345 gives -12.35.
        Return Math.Round(Value, 2, MidpointRounding.AwayFromZero).ToString("0.00", CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Num(ByVal Value As Decimal) As String
        ' Up to six decimals are written, with no trailing zeros or group separators. So 2.500
        ' gives 2.5, 3 gives 3, and 0.1234567 is rounded to 0.123457.
        Return Value.ToString("0.######", CultureInfo.InvariantCulture)
    End Function

End Class
