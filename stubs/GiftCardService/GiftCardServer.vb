' Stand-in for the central gift-card and credit-note web service that GaldeRel (the till's payment
' dialog, GiftCardsForm, CreditNotesForm, the web registers) reaches through the PCKBO proxy
' no.galderel.GaldeRelGiftCard.GaldeRelGiftCard (SOAP 1.1, namespace https://GaldeRel.no/WebServices/GiftCard).
' Balances are kept in memory per licence: Sale activates a card, Use draws at most its balance,
' CancelUse puts a use back (once), CheckBalance tells the balance; the answer to a use or a cancelled use gives
' as PreviousAmount what was used of the card before that call; Issue makes a credit note of an
' order, UseCreditNote uses it once, CancelCreditNoteUse reopens it (or takes back an unused one).
' Every answer has Result (0 = done) and ErrorMessage. The proxy's URL is the PCKBO setting GiftCardServiceUrl.
' Usage: mono GiftCardService.exe [port]   (default 8093, prefix /giftcard/)
Imports System.Globalization
Imports System.Net

Public Class Card
    Public Property Id As Integer
    Public Property LicenceNo As String
    Public Property No As String
    Public Property Initial As Decimal
    Public Property Balance As Decimal
End Class

Public Class CardUse
    Public Property Id As Integer
    Public Property Card As Card
    Public Property Amount As Decimal
    Public Property Cancelled As Boolean
End Class

Public Class CreditNote
    Public Property Id As Integer
    Public Property LicenceNo As String
    Public Property No As String
    Public Property Amount As Decimal
    Public Property Used As Boolean
End Class

Public Class GiftCardServer
    Implements IDisposable

    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly Ns As XNamespace = "https://GaldeRel.no/WebServices/GiftCard"
    Private ReadOnly mListener As New HttpListener
    Private ReadOnly mLock As New Object

    Public ReadOnly Property Url As String
    Public ReadOnly Property Cards As New List(Of Card)
    Public ReadOnly Property Uses As New List(Of CardUse)
    Public ReadOnly Property CreditNotes As New List(Of CreditNote)

    Public Sub New(port As Integer)
        Url = $"http://127.0.0.1:{port}/giftcard/GiftCard.asmx"
        mListener.Prefixes.Add($"http://127.0.0.1:{port}/giftcard/")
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
            Dim result As XElement
            SyncLock mLock
                result = Answer(op)
            End SyncLock
            Dim response As New XDocument(New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap),
                New XElement(Soap + "Body", New XElement(Ns + (op.Name.LocalName & "Response"), result))))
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

    Private Function Answer(op As XElement) As XElement
        Dim name = op.Name.LocalName
        Dim res As New XElement(Ns + (name & "Result"))
        Dim licence = CStr(op.Element(Ns + "licenceNo"))
        If String.IsNullOrEmpty(licence) OrElse String.IsNullOrEmpty(CStr(op.Element(Ns + "user"))) OrElse String.IsNullOrEmpty(CStr(op.Element(Ns + "key"))) Then
            Return Fail(res, "Mangler lisensnummer, bruker eller nøkkel")
        End If
        Dim s = Function(n As String) CStr(op.Element(Ns + n))
        Dim d = Function(n As String) Decimal.Parse(CStr(op.Element(Ns + n)), CultureInfo.InvariantCulture)
        Dim card = Cards.FirstOrDefault(Function(c) c.LicenceNo = licence AndAlso c.No = s("giftCardNo"))
        Select Case name
            Case "Sale"
                If card IsNot Nothing Then Return Fail(res, "Gavekortet er solgt før")
                If d("amount") <= 0 Then Return Fail(res, "Ugyldig beløp")
                card = New Card With {.Id = Cards.Count + 1, .LicenceNo = licence, .No = s("giftCardNo"), .Initial = d("amount"), .Balance = d("amount")}
                Cards.Add(card)
                Return Ok(res, New XElement(Ns + "GiftCardId", card.Id), New XElement(Ns + "GiftCardNo", card.No))
            Case "CancelSale"
                card = Cards.FirstOrDefault(Function(c) c.LicenceNo = licence AndAlso c.Id = CInt(s("giftCardId")))
                If card Is Nothing Then Return Fail(res, "Ukjent gavekort")
                If card.Balance <> card.Initial Then Return Fail(res, "Gavekortet er brukt")
                Cards.Remove(card)
                Return Ok(res, New XElement(Ns + "GiftCardId", card.Id), New XElement(Ns + "GiftCardNo", card.No))
            Case "CheckBalance"
                If card Is Nothing Then Return Fail(res, "Ukjent gavekort")
                Return Ok(res, New XElement(Ns + "GiftCardNo", card.No), Amount("InitialAmount", card.Initial), Amount("CurrentAmount", card.Balance))
            Case "Use"
                If card Is Nothing Then Return Fail(res, "Ukjent gavekort")
                If card.Balance <= 0 Then Return Fail(res, "Gavekortet er brukt opp")
                Dim u As New CardUse With {.Id = Uses.Count + 1, .Card = card, .Amount = Math.Min(d("amount"), card.Balance)}
                Uses.Add(u)
                card.Balance -= u.Amount
                Return UseAnswer(res, u)
            Case "CancelUse"
                Dim u = Uses.FirstOrDefault(Function(x) x.Id = CInt(s("id")) AndAlso x.Card.LicenceNo = licence)
                If u Is Nothing OrElse u.Cancelled Then Return Fail(res, "Ukjent eller allerede tilbakeført bruk")
                If d("amount") <> u.Amount Then Return Fail(res, "Beløpet stemmer ikke med bruken")
                u.Cancelled = True
                u.Card.Balance += u.Amount
                Return UseAnswer(res, u)
            Case "Issue"
                Dim no = s("orderId")
                If CreditNotes.Any(Function(c) c.LicenceNo = licence AndAlso c.No = no) Then Return Fail(res, "Tilgodelappen finnes fra før")
                Dim cn As New CreditNote With {.Id = CreditNotes.Count + 1, .LicenceNo = licence, .No = no, .Amount = d("amount")}
                CreditNotes.Add(cn)
                Return Ok(res, New XElement(Ns + "CreditNoteId", cn.Id), New XElement(Ns + "CreditNoteNo", cn.No), Amount("Amount", cn.Amount))
            Case "UseCreditNote"
                Dim cn = CreditNotes.FirstOrDefault(Function(c) c.LicenceNo = licence AndAlso c.No = s("creditNoteNo"))
                If cn Is Nothing Then Return Fail(res, "Ukjent tilgodelapp")
                If cn.Used Then Return Fail(res, "Tilgodelappen er brukt før")
                cn.Used = True
                Return Ok(res, New XElement(Ns + "CreditNoteId", cn.Id), New XElement(Ns + "CreditNoteNo", cn.No), Amount("Amount", cn.Amount))
            Case "CancelCreditNoteUse"
                Dim cn = CreditNotes.FirstOrDefault(Function(c) c.LicenceNo = licence AndAlso c.No = s("creditNoteNo") AndAlso c.Id = CInt(s("creditNoteId")))
                If cn Is Nothing Then Return Fail(res, "Ukjent tilgodelapp")
                If cn.Used Then cn.Used = False Else CreditNotes.Remove(cn)
                Return Ok(res)
        End Select
        Return Fail(res, "Ukjent operasjon")
    End Function

    Private Shared Function UseAnswer(res As XElement, u As CardUse) As XElement
        Return Ok(res, New XElement(Ns + "ID", u.Id), New XElement(Ns + "GiftCardNo", u.Card.No), Amount("InitialAmount", u.Card.Initial),
                  Amount("PreviousAmount", u.Card.Initial - u.Card.Balance - If(u.Cancelled, -u.Amount, u.Amount)), Amount("Amount", u.Amount), Amount("CurrentAmount", u.Card.Balance))
    End Function

    Private Shared Function Amount(name As String, value As Decimal) As XElement
        Return New XElement(Ns + name, value.ToString(CultureInfo.InvariantCulture))
    End Function

    Private Shared Function Ok(res As XElement, ParamArray content As XElement()) As XElement
        res.Add(New XElement(Ns + "Result", 0), content)
        Return res
    End Function

    Private Shared Function Fail(res As XElement, message As String) As XElement
        res.Add(New XElement(Ns + "Result", 1), New XElement(Ns + "ErrorMessage", message))
        Return res
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If mListener.IsListening Then mListener.Stop()
        mListener.Close()
    End Sub
End Class

Public Module Program
    Public Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8093)
        Dim s As New GiftCardServer(port)
        s.Start()
        Console.WriteLine("Gift-card stand-in on " & s.Url)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
