Imports System.Net
Imports System.Xml.Linq

Namespace no.galderel.GaldeRelGiftCard

    ''' <summary>
    ''' Klienten mot den sentrale gavekort- og tilgodelapptjenesten (SOAP 1.1, navnerom
    ''' https://GaldeRel.no/WebServices/GiftCard). Hvert svar har Result (0 = utført) og ErrorMessage.
    ''' Adressen er PCKBO-innstillingen GiftCardServiceUrl. Kan tjenesten ikke nås, svarer kallet
    ''' NotAvailable med en melding om det.
    ''' </summary>
    Public Class GaldeRelGiftCard
        ''' <summary>
        ''' SOAP 1.1 envelope namespace; Invoke wraps each request in Envelope/Body with it and
        ''' reads the answer's Body back with it.
        ''' </summary>
        Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
        ''' <summary>
        ''' Service namespace: it qualifies the operation element, every argument, the SOAPAction
        ''' header and each element read back from the answer, so it must match the service's
        ''' exactly.
        ''' </summary>
        Private Shared ReadOnly Ns As XNamespace = "https://GaldeRel.no/WebServices/GiftCard"

        ''' <summary>
        ''' Result når tjenesten ikke kunne nås.
        ''' </summary>
        Public Const NotAvailable As Integer = -1
        ''' <summary>
        ''' Put into ErrorMessage, together with Result = NotAvailable, in the answer Invoke builds
        ''' itself when sending the call or reading its answer fails.
        ''' </summary>
        Private Const NotAvailableMessage As String = "Sentral gavekorttjeneste er ikke tilgjengelig."

        ''' <summary>
        ''' Read from the settings when the instance is created; it can be set to another address
        ''' before calling, and each Invoke posts to its current value.
        ''' </summary>
        Public Property Url As String = Settings.Default.GiftCardServiceUrl

        ''' <summary>
        ''' Fills GiftCardDetails from CheckBalanceResult; a property whose element is absent from
        ''' the answer keeps its default (0 or Nothing).
        ''' </summary>
        Public Function CheckBalance(ByVal licenceNo As String, ByVal giftCardNo As String, ByVal user As String, ByVal key As String) As GiftCardDetails
            Return Invoke(Of GiftCardDetails)("CheckBalance", licenceNo, user, key, Arg("giftCardNo", giftCardNo))
        End Function

        ''' <summary>
        ''' The amount goes out as invariant text through Arg, so 150.5 is sent as "150.5" whatever
        ''' the machine's culture.
        ''' </summary>
        Public Function Use(ByVal licenceNo As String, ByVal giftCardNo As String, ByVal amount As Decimal, ByVal user As String, ByVal key As String) As GiftCardUse
            Return Invoke(Of GiftCardUse)("Use", licenceNo, user, key, Arg("giftCardNo", giftCardNo), Arg("amount", amount))
        End Function

        ''' <summary>
        ''' Tilbakefører bruken med id (GiftCardUse.ID) og beløp.
        ''' </summary>
        Public Function CancelUse(ByVal licenceNo As String, ByVal id As Integer, ByVal amount As Decimal, ByVal user As String, ByVal key As String) As GiftCardCancelUse
            ' GiftCardCancelUse inherits every property of GiftCardUse, and GetProperties in
            ' Invoke includes inherited public properties, so the whole use record is filled from
            ' CancelUseResult.
            Return Invoke(Of GiftCardCancelUse)("CancelUse", licenceNo, user, key, Arg("id", id), Arg("amount", amount))
        End Function

        ''' <summary>
        ''' Selger (aktiverer) et sentralt gavekort med serienummeret og beløpet.
        ''' </summary>
        Public Function Sale(ByVal licenceNo As String, ByVal giftCardNo As String, ByVal amount As Decimal, ByVal user As String, ByVal key As String) As GiftCardSale
            Return Invoke(Of GiftCardSale)("Sale", licenceNo, user, key, Arg("giftCardNo", giftCardNo), Arg("amount", amount))
        End Function

        Public Function CancelSale(ByVal licenceNo As String, ByVal giftCardId As Integer, ByVal user As String, ByVal key As String) As GiftCardSale
            ' giftCardId is the GiftCardId a Sale answer carried; the answer is read into the same
            ' GiftCardSale shape as Sale's.
            Return Invoke(Of GiftCardSale)("CancelSale", licenceNo, user, key, Arg("giftCardId", giftCardId))
        End Function

        ''' <summary>
        ''' Gjør ordren (en tilgodelapp) med restbeløpet til en sentral tilgodelapp.
        ''' </summary>
        Public Function Issue(ByVal licenceNo As String, ByVal orderId As Integer, ByVal amount As Decimal, ByVal user As String, ByVal key As String) As CreditNoteUse
            Return Invoke(Of CreditNoteUse)("Issue", licenceNo, user, key, Arg("orderId", orderId), Arg("amount", amount))
        End Function

        Public Function UseCreditNote(ByVal licenceNo As String, ByVal creditNoteNo As String, ByVal user As String, ByVal key As String, ByVal useAll As Boolean) As CreditNoteUse
            ' Arg turns useAll into lowercase "true" or "false", the XML Schema boolean form,
            ' rather than the Boolean's own text "True".
            Return Invoke(Of CreditNoteUse)("UseCreditNote", licenceNo, user, key, Arg("creditNoteNo", creditNoteNo), Arg("useAll", useAll))
        End Function

        Public Function CancelCreditNoteUse(ByVal licenceNo As String, ByVal creditNoteNo As String, ByVal creditNoteId As Integer, ByVal user As String, ByVal key As String) As CreditNoteCancelUse
            ' Both the number and the CreditNoteId from the CreditNoteUse answer are sent; the
            ' answer carries only Result and ErrorMessage.
            Return Invoke(Of CreditNoteCancelUse)("CancelCreditNoteUse", licenceNo, user, key, Arg("creditNoteNo", creditNoteNo), Arg("creditNoteId", creditNoteId))
        End Function

        ''' <summary>
        ''' Builds one argument element in the service namespace. A Decimal becomes invariant text
        ''' (12.50 gives "12.50", never "12,50" as a Norwegian culture would write it), a Boolean
        ''' becomes "true" or "false", and other values such as Integer and String are passed to
        ''' XElement as they are.
        ''' </summary>
        Private Shared Function Arg(ByVal name As String, ByVal value As Object) As XElement
            If TypeOf value Is Decimal Then value = CDec(value).ToString(Globalization.CultureInfo.InvariantCulture)
            If TypeOf value Is Boolean Then value = If(CBool(value), "true", "false")
            Return New XElement(Ns + name, value)
        End Function

        ''' <summary>
        ''' Sender operasjonen og fyller svaret (operasjon & "Result") inn i egenskapene med samme navn.
        ''' </summary>
        Private Function Invoke(Of T As New)(ByVal operation As String, ByVal licenceNo As String, ByVal user As String, ByVal key As String, ByVal ParamArray args As XElement()) As T
            ' The Body holds one element named after the operation; licenceNo, user and key always
            ' come first, then the extra arguments in the caller's order, e.g. Use sends
            ' licenceNo, user, key, giftCardNo, amount.
            Dim request As New XElement(Soap + "Envelope", New XElement(Soap + "Body",
                New XElement(Ns + operation, New XElement(Ns + "licenceNo", licenceNo), New XElement(Ns + "user", user), New XElement(Ns + "key", key), args)))
            ' Assigned only inside the Try; every failure the Catch handles returns, so it is set
            ' when the code after the Try reads it.
            Dim answer As XElement
            Try
                Using wc As New WebClient
                    wc.Encoding = Text.Encoding.UTF8
                    wc.Headers(HttpRequestHeader.ContentType) = "text/xml; charset=utf-8"
                    wc.Headers("SOAPAction") = """" & Ns.NamespaceName & "/" & operation & """"
                    ' Walks Envelope/Body/{operation}Response/{operation}Result. An HTTP error or
                    ' an unreachable host makes UploadString throw WebException, a body that is
                    ' not XML gives XmlException, and a missing level makes the next Element call
                    ' throw NullReferenceException; all three land in the Catch below.
                    answer = XDocument.Parse(wc.UploadString(Url, request.ToString(SaveOptions.DisableFormatting))).Root.Element(Soap + "Body").Element(Ns + (operation & "Response")).Element(Ns + (operation & "Result"))
                End Using
            Catch ex As Exception When TypeOf ex Is WebException OrElse TypeOf ex Is Xml.XmlException OrElse TypeOf ex Is NullReferenceException
                ' Any other exception type passes to the caller. The built answer has Result = -1,
                ' the fixed message and defaults elsewhere; the reflection needs public Result
                ' (Integer) and ErrorMessage (String) properties on T, which each answer class
                ' used here has.
                Dim r As New T
                GetType(T).GetProperty("Result").SetValue(r, NotAvailable)
                GetType(T).GetProperty("ErrorMessage").SetValue(r, NotAvailableMessage)
                Return r
            End Try
            ' Maps by name: each public property of T is filled from the child of the Result
            ' element with exactly the same local name in the service namespace; XML names are
            ' case-sensitive, so renaming a property stops it being filled.
            Dim result As New T
            For Each p In GetType(T).GetProperties
                Dim x = answer.Element(Ns + p.Name)
                ' ChangeType parses with the invariant culture, so "250.00" becomes 250.00 for a
                ' Decimal and "17" becomes 17 for an Integer; text that does not parse, including
                ' an empty element for a number, throws FormatException, which is not caught here
                ' and reaches the caller.
                If x IsNot Nothing Then p.SetValue(result, System.Convert.ChangeType(x.Value, p.PropertyType, Globalization.CultureInfo.InvariantCulture))
            Next
            Return result
        End Function
    End Class

    ''' <summary>
    ''' Answer of CheckBalance; like each answer class here it is filled only by the name mapping in
    ''' Invoke, so its property names must equal the service's element names.
    ''' </summary>
    Public Class GiftCardDetails
        Public Property Result As Integer
        Public Property ErrorMessage As String
        Public Property GiftCardNo As String
        Public Property InitialAmount As Decimal
        Public Property CurrentAmount As Decimal
    End Class

    ''' <summary>
    ''' Svaret på en bruk av et gavekort: beløpet som ble trukket, det som var brukt av kortet før (PreviousAmount) og saldoen etter.
    ''' </summary>
    Public Class GiftCardUse
        Public Property Result As Integer
        Public Property ErrorMessage As String
        Public Property ID As Integer
        Public Property GiftCardNo As String
        Public Property InitialAmount As Decimal
        Public Property PreviousAmount As Decimal
        Public Property Amount As Decimal
        Public Property CurrentAmount As Decimal
    End Class

    ''' <summary>
    ''' Svaret på en tilbakeføring; samme innhold som en bruk.
    ''' </summary>
    Public Class GiftCardCancelUse
        Inherits GiftCardUse
    End Class

    Public Class GiftCardSale
        Public Property Result As Integer
        Public Property ErrorMessage As String
        ''' <summary>
        ''' The id that CancelSale takes to cancel this sale.
        ''' </summary>
        Public Property GiftCardId As Integer
        Public Property GiftCardNo As String
    End Class

    Public Class CreditNoteUse
        Public Property Result As Integer
        Public Property ErrorMessage As String
        ''' <summary>
        ''' CreditNoteId and CreditNoteNo of this answer are the pair CancelCreditNoteUse sends.
        ''' </summary>
        Public Property CreditNoteId As Integer
        Public Property CreditNoteNo As String
        Public Property Amount As Decimal
    End Class

    ''' <summary>
    ''' Only Result and ErrorMessage are read; any other element in the answer is ignored by the
    ''' mapping.
    ''' </summary>
    Public Class CreditNoteCancelUse
        Public Property Result As Integer
        Public Property ErrorMessage As String
    End Class
End Namespace

Partial Class Settings
    ''' <summary>
    ''' Gavekorttjenestens adresse (no.galderel.GaldeRelGiftCard.GaldeRelGiftCard).
    ''' </summary>
    <System.Configuration.ApplicationScopedSettingAttribute(),
     System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8093/giftcard/GiftCard.asmx")>
    Public ReadOnly Property GiftCardServiceUrl() As String
        Get
            ' Read through the ApplicationSettingsBase indexer; when the application's
            ' configuration gives no value, the DefaultSettingValue above is returned.
            Return CType(Me("GiftCardServiceUrl"), String)
        End Get
    End Property
End Class
