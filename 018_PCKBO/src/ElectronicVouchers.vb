''' <summary>
''' Eksport av journaler til regnskapssystemet (Setup.AccountingJournalType): UniMicro over sitt
''' REST-API; uten regnskapssystem lagres journalen som fil (Setup.AccountingJournalPath).
''' </summary>
Public Class ElectronicVouchers
    ''' <summary>
    ''' Om regnskapssystemet krever at hver faktura journalføres for seg (UniMicro fører hver
    ''' faktura i kundereskontroen).
    ''' </summary>
    Public Shared Function MustSpecifyEachInvoice(ByVal JournalType As AccountingJournalTypeEnum) As Boolean
        ' Only UniMicro returns True; every other journal type returns False.
        Return JournalType = AccountingJournalTypeEnum.UniMicro
    End Function

    ''' <summary>
    ''' Klient mot UniMicro sitt REST-API (Settings.UniMicroUrl): kobler til med brukernavnet,
    ''' henter produkter og kunder og fører bilag som JSON.
    ''' </summary>
    Public Class UniMicro
        ''' <summary>
        ''' Set by Connect and sent as the X-UserName header by every client NewClient makes
        ''' afterwards. Calls made before Connect go out without the header.
        ''' </summary>
        Private mUserName As String

        ''' <summary>
        ''' The data classes here are read and written by DataContractJsonSerializer without
        ''' contract attributes, so public property names map to JSON field names and must match
        ''' them. The nullable decimals accept missing or null prices.
        ''' </summary>
        Public Class Product
            Public Property PartName As String
            Public Property Name As String
            Public Property Description As String
            Public Property ListPrice As Decimal?
            Public Property PriceExVat As Decimal?
            Public Property PriceIncVat As Decimal?
            Public Property Unit As String
        End Class

        ''' <summary>
        ''' Info and its phone, email and address are only filled because GetCustomers asks the API
        ''' to expand them.
        ''' </summary>
        Public Class Customer
            Public Property CustomerNumber As Integer?
            Public Property OrgNumber As String
            Public Property Info As BusinessRelation
        End Class

        Public Class BusinessRelation
            Public Property Name As String
            Public Property DefaultPhone As Phone
            Public Property DefaultEmail As Email
            Public Property InvoiceAddress As Address
        End Class

        Public Class Phone
            Public Property Number As String
        End Class

        Public Class Email
            Public Property EmailAddress As String
        End Class

        Public Class Address
            Public Property AddressLine1 As String
            Public Property PostalCode As String
            Public Property City As String
        End Class

        ''' <summary>
        ''' Kobler til med brukernavnet. Svaret er brukernavnet UniMicro kjenner brukeren under.
        ''' </summary>
        Public Function Connect(ByVal UserName As String) As String
            Using wc = NewClient()
                ' UniMicroUrl is joined directly with the path, so it must end with a separator.
                ' The user name is posted as the body, and the trimmed reply is kept for the
                ' header.
                mUserName = wc.UploadString(Settings.Default.UniMicroUrl & "connect", UserName).Trim
            End Using
            Return mUserName
        End Function

        Public Function GetProducts() As List(Of Product)
            Return [Get](Of List(Of Product))("biz/products")
        End Function

        Public Function GetCustomers() As List(Of Customer)
            ' The expand list names the nested objects of Customer.Info. Without it, those
            ' properties stay Nothing.
            Return [Get](Of List(Of Customer))("biz/customers?expand=Info.DefaultPhone,Info.DefaultEmail,Info.InvoiceAddress")
        End Function

        Public Class JournalEntry
            Public Property Description As String
            Public Property DraftLines As List(Of JournalEntryLine)
        End Class

        Public Class JournalEntryLine
            Public Property AccountNumber As Integer
            Public Property Amount As Decimal
            Public Property Description As String
            Public Property FinancialDate As String
        End Class

        ''' <summary>
        ''' Fører bilagene i UniMicro, ett bilag per bilagsnummer. Svaret er bilagsnumrene UniMicro gir.
        ''' </summary>
        Public Function SaveJournalEntries(ByVal Description As String, ByVal Vouchers As Vouchers) As List(Of String)
            Dim numbers As New List(Of String)
            ' Worked example: lines with voucher numbers 1, 1 and 2 give two entries and two POST
            ' requests, returning two numbers in the order the groups first appear. The first
            ' entry is described as "<Description> bilag 1".
            For Each v In Vouchers.GroupBy(Function(l) l.VoucherNo)
                Dim entry As New JournalEntry With {.Description = Description & " bilag " & v.Key,
                    .DraftLines = v.Select(Function(l) New JournalEntryLine With {.AccountNumber = l.Account, .Amount = l.Amount, .Description = l.Text, .FinancialDate = l.VoucherDate.ToString("yyyy-MM-dd")}).ToList}
                Dim ms As New IO.MemoryStream
                ' The entry is serialized to memory and posted as raw bytes with a JSON content
                ' type. The reply, decoded as UTF-8 and trimmed, is taken as the number.
                Call New Runtime.Serialization.Json.DataContractJsonSerializer(GetType(JournalEntry)).WriteObject(ms, entry)
                Using wc = NewClient()
                    wc.Headers.Add(Net.HttpRequestHeader.ContentType, "application/json")
                    ' If one request throws, the loop stops; vouchers posted before it stay posted
                    ' in UniMicro, and their numbers are not returned.
                    numbers.Add(Text.Encoding.UTF8.GetString(wc.UploadData(Settings.Default.UniMicroUrl & "biz/journalentries", ms.ToArray)).Trim)
                End Using
            Next
            Return numbers
        End Function

        Private Function [Get](Of T)(ByVal Path As String) As T
            Using wc = NewClient()
                ' Downloads the raw bytes and deserializes them straight into T, so the JSON must
                ' have the shape of T, for example an array for List(Of Product).
                Dim json = wc.DownloadData(Settings.Default.UniMicroUrl & Path)
                Dim ser As New Runtime.Serialization.Json.DataContractJsonSerializer(GetType(T))
                Return CType(ser.ReadObject(New IO.MemoryStream(json)), T)
            End Using
        End Function

        Private Function NewClient() As Net.WebClient
            ' UTF-8 applies to string uploads such as Connect. A fresh client per call means
            ' headers never carry over between requests.
            Dim wc As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
            If Not String.IsNullOrEmpty(mUserName) Then wc.Headers.Add("X-UserName", mUserName)
            Return wc
        End Function
    End Class
End Class
