Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports PELLANOR

''' <summary>
''' EDI-oppsett for en leverandør (tabellen SupplierEdis). Address er en ftp://-mappe (bestillinger
''' legges der som PO{nr}.csv, pakksedler hentes som PL{nr}.csv) eller en e-postadresse (bestillinger
''' sendes som vedlegg). EdiFormat 0 er semikolonseparerte linjer:
''' bestilling: vår bestillingsnr;merket;varenr;leverandørs varenr;antall
''' pakkseddel: vår bestillingsnr;ordrenr;varenr;antall;pris;rabatt;valuta
''' </summary>
<PCKClass("Supplier.ID,Supplier.Name,Address,UserName,Password,EdiFormat", "Supplier.Name", "EDI oppsett", "EDI oppsett")>
Public Class SupplierEdi
    Inherits ObjectBase

    ''' <summary>
    ''' mSupplierID is the stored foreign key. mSupplier is created on demand from it and kept in
    ''' step with it through the IdChanged handler.
    ''' </summary>
    Private mSupplierID As Integer
    Private mSupplier As Supplier
    Private mAddress As String
    Private mUserName As String
    Private mPassword As String
    Private mEdiFormat As Integer

    Public Sub New()
        Init()
        ' ClearMe is called after Init so the strings start empty rather than Nothing, and a new
        ' setup starts invalid until a supplier key is set.
        ClearMe()
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 150, "Leverandør")>
    Public ReadOnly Property Supplier As Supplier
        Get
            ' Created on the first read from the current key. The handler copies the Supplier's ID
            ' back into mSupplierID whenever it changes. Validity then becomes ID > 0 and
            ' "Supplier" is reported as changed, so picking a supplier through this object is how
            ' the key gets edited.
            If mSupplier Is Nothing Then
                mSupplier = New Supplier(mSupplierID)
                mSupplier.SetDenyCreate(True)
                AddHandler mSupplier.IdChanged, Sub(s, e)
                                                    If ChangeProperty(mSupplierID, mSupplier.ID) Then
                                                        SetIsValid(mSupplierID > 0)
                                                        OnPropertyChange("Supplier")
                                                    End If
                                                End Sub
            End If
            Return mSupplier
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Adresse")>
    Public Property Address As String
        Get
            Return mAddress
        End Get
        Set(value As String)
            If ChangeProperty(mAddress, value) Then OnPropertyChange("Address")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 100, "Brukernavn")>
    Public Property UserName As String
        Get
            Return mUserName
        End Get
        Set(value As String)
            If ChangeProperty(mUserName, value) Then OnPropertyChange("UserName")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 100, "Passord")>
    Public Property Password As String
        Get
            Return mPassword
        End Get
        Set(value As String)
            If ChangeProperty(mPassword, value) Then OnPropertyChange("Password")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0", 60, "Format")>
    Public Property EdiFormat As Integer
        Get
            Return mEdiFormat
        End Get
        Set(value As Integer)
            If ChangeProperty(mEdiFormat, value) Then OnPropertyChange("EdiFormat")
        End Set
    End Property
#End Region

#Region "Overføring"
    Private Shared Function Request(ByVal Address As String, ByVal UserName As String, ByVal Password As String, ByVal FileName As String, ByVal Method As String) As FtpWebRequest
        Dim r = CType(WebRequest.Create(New Uri(Address.TrimEnd("/"c) & "/" & FileName)), FtpWebRequest)
        r.Method = Method
        r.Credentials = New NetworkCredential(UserName, Password)
        ' Passive mode and no keep-alive, so each request opens its own connection and closes it
        ' when done.
        r.UsePassive = True
        r.KeepAlive = False
        Return r
    End Function

    ''' <summary>
    ''' Sender bestillingen etter leverandørens oppsett og merker den som sendt.
    ''' </summary>
    Public Sub SendPurchaseOrder(ByVal PurchaseOrder As PurchaseOrder)
        ' A blank address stops here with a WarningException, before any file is built or sent.
        If String.IsNullOrWhiteSpace(mAddress) Then Throw New WarningException("Leverandøren har ikke EDI oppsett")
        Dim lines As New List(Of String)
        For Each l In PurchaseOrder.OrderLines
            ' One line per order line: order ID; reference; article number; supplier's article
            ' number; count. The count uses the invariant culture, so 2.5 becomes "2.5", 3 becomes
            ' "3" and 1.23456 becomes "1.2346".
            lines.Add(String.Join(";", PurchaseOrder.ID, PurchaseOrder.Reference, l.ArticleNo, l.Article.SupplierArticleNo, l.Count.ToString("0.####", CultureInfo.InvariantCulture)))
        Next
        ' Lines end with CRLF, including the last one. GetBytes adds no UTF-8 byte order mark.
        Dim data = Text.Encoding.UTF8.GetBytes(String.Join(vbCrLf, lines) & vbCrLf)
        Dim fileName = "PO" & PurchaseOrder.ID & ".csv"
        If mAddress.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase) Then
            Dim r = Request(mAddress, mUserName, mPassword, fileName, WebRequestMethods.Ftp.UploadFile)
            Using s = r.GetRequestStream
                s.Write(data, 0, data.Length)
            End Using
            ' Getting the response completes the upload. An FTP error throws here, so the order is
            ' not marked as sent.
            Using r.GetResponse
            End Using
        Else
            Dim setup As New Setup
            ' A non-empty result from SendEmail is an error text. It is raised as a
            ' WarningException, so the order is not marked as sent.
            Dim result = Email.SendEmail(False, setup.LicenceNo, setup.DefaultEmail, setup.Name, mAddress, String.Empty, String.Empty, "Bestilling " & PurchaseOrder.ID, "Bestilling fra " & setup.Name, Email.MakeAttachment(data, fileName))
            If Not String.IsNullOrEmpty(result) Then Throw New WarningException(result)
        End If
        ' Reached only after the transfer succeeded. The flag is saved right away so the order is
        ' recorded as sent.
        PurchaseOrder.SentToSupplier = True
        PurchaseOrder.Save()
    End Sub

    ''' <summary>
    ''' Henter pakkseddelen fra leverandørens ftp-mappe. Nothing når den ikke finnes. Varer som ikke
    ''' finnes lokalt slås opp i de sentrale databasene (de som krever det, etter spørsmål med
    ''' VerifyExternalLookup).
    ''' </summary>
    Public Shared Function ReadPackingList(ByVal Address As String, ByVal UserName As String, ByVal Password As String, ByVal EdiFormat As Integer, ByVal PackingListNo As String, ByVal VerifyExternalLookup As Func(Of String, Boolean)) As List(Of PackingListLine)
        ' Only FTP setups can supply packing lists. A blank or e-mail address throws before any
        ' network call.
        If String.IsNullOrWhiteSpace(Address) OrElse Not Address.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase) Then Throw New WarningException("Leverandøren har ikke EDI oppsett for pakksedler")
        Dim text As String
        Try
            ' Downloads PL{no}.csv in full. StreamReader reads it as UTF-8 unless a byte order
            ' mark says otherwise.
            Using resp = Request(Address, UserName, Password, "PL" & PackingListNo & ".csv", WebRequestMethods.Ftp.DownloadFile).GetResponse, r As New StreamReader(resp.GetResponseStream)
                text = r.ReadToEnd
            End Using
        Catch ex As WebException When TypeOf ex.Response Is FtpWebResponse AndAlso CType(ex.Response, FtpWebResponse).StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable
            Return Nothing
        End Try
        Dim result As New List(Of PackingListLine)
        ' A blank field becomes Nothing, and anything else is parsed with a dot as the decimal
        ' separator, e.g. "12.50" gives 12.5.
        Dim dec = Function(s As String) If(String.IsNullOrWhiteSpace(s), CType(Nothing, Decimal?), Decimal.Parse(s, CultureInfo.InvariantCulture))
        ' Splits on CRLF or LF and drops empty lines, so a trailing newline adds no row.
        For Each row In text.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim f = row.Split(";"c)
            ' Rows with fewer than four fields are skipped without notice.
            If f.Length < 4 Then Continue For
            ' Example: "1017;A-55;4711;3;99.5;10;NOK" gives OurId 1017, OrderNo "A-55", ArticleNo
            ' "4711", Count 3, Price 99.5, Discount 10 and currency "NOK". "x;A-55;4711;" gives
            ' OurId 0 and Count 0, with Price and Discount Nothing and an empty currency.
            Dim line As New PackingListLine With {.OurId = If(IsNumeric(f(0)), CInt(f(0)), 0), .OrderNo = f(1), .ArticleNo = f(2), .Count = dec(f(3)).GetValueOrDefault,
                .Price = If(f.Length > 4, dec(f(4)), Nothing), .Discount = If(f.Length > 5, dec(f(5)), Nothing), .CurrencyCode = If(f.Length > 6, f(6).Trim, String.Empty)}
            ' ID 0 means the article is not found locally. Databases are tried in list order.
            ' Those with VerifyEDI set ask through the callback first; the others are queried
            ' directly. The first valid article is accepted and the search stops.
            If New Article(line.ArticleNo).ID = 0 Then
                For Each db As ExternalDatabase In New SmartList(Of ExternalDatabase)(True)
                    If Not db.VerifyEDI OrElse VerifyExternalLookup("Fant ikke varenr " & line.ArticleNo & ". Slå opp i " & db.Name & "?") Then
                        Dim a = ExternalDatabase.GetArticle(db, line.ArticleNo, ExternalDatabase.GetArticleValueType.IncoherentOnly)
                        If a IsNot Nothing AndAlso a.IsValid Then
                            a.AcceptChanges()
                            Exit For
                        End If
                    End If
                Next
            End If
            ' The line is added whether or not the article was found locally or externally.
            result.Add(line)
        Next
        Return result
    End Function
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("SupplierEdiID", "int", True, False, String.Empty),
                New ColumnDef("SupplierID", "int", False, "Suppliers", "SupplierID"),
                New ColumnDef("Address", "nvarchar(200)", False, False, "''"),
                New ColumnDef("UserName", "nvarchar(100)", False, False, "''"),
                New ColumnDef("Password", "nvarchar(100)", False, False, "''"),
                New ColumnDef("EdiFormat", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "SupplierEdiID"
    End Sub

    Protected Overrides Sub ClearMe()
        mSupplierID = 0
        ' The cached Supplier is cleared in place rather than dropped, so the IdChanged handler
        ' attached to it stays connected.
        If mSupplier IsNot Nothing Then mSupplier.Clear()
        mAddress = String.Empty
        mUserName = String.Empty
        mPassword = String.Empty
        mEdiFormat = 0
        ' A cleared setup is invalid until a supplier key above 0 is set.
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from SupplierEdis where SupplierEdiID=@SupplierEdiID", SqlCon)
            cmd.Parameters.AddWithValue("SupplierEdiID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' Same filter rules as Supplier.FetchMe. If(filter, "") guards the "order by" check
            ' when filter is Nothing.
            Dim cmd As New SqlCommand("select SupplierEdiID, SupplierID, Address, UserName, Password, EdiFormat from SupplierEdis" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(If(filter, "").ToLower.Contains("order by"), "", " order by SupplierEdiID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mSupplierID = IsNull(SqlReader(1), 0)
            mAddress = IsNull(SqlReader(2), String.Empty)
            mUserName = IsNull(SqlReader(3), String.Empty)
            mPassword = IsNull(SqlReader(4), String.Empty)
            mEdiFormat = IsNull(SqlReader(5), 0)
            ' Points an existing cached Supplier at the loaded key. mSupplierID already holds that
            ' value, so the handler sees no change.
            If mSupplier IsNot Nothing Then mSupplier.ID = mSupplierID
            ' Validity comes only from the supplier key, e.g. a row with SupplierID 0 loads as
            ' invalid.
            SetIsValid(mSupplierID > 0)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' Same insert-or-update pattern as Supplier.SaveMe. ExecuteScalar returns the new
            ' identity or the existing key.
            If mID = 0 Then
                cmd.CommandText = "insert into SupplierEdis (SupplierID, Address, UserName, Password, EdiFormat) values (@SupplierID, @Address, @UserName, @Password, @EdiFormat); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update SupplierEdis set SupplierID=@SupplierID, Address=@Address, UserName=@UserName, Password=@Password, EdiFormat=@EdiFormat where SupplierEdiID=@SupplierEdiID; select @SupplierEdiID"
            End If
            cmd.Parameters.AddWithValue("SupplierEdiID", mID)
            cmd.Parameters.AddWithValue("SupplierID", mSupplierID)
            ' Text fields that are Nothing are saved as empty strings.
            cmd.Parameters.AddWithValue("Address", If(mAddress, String.Empty))
            cmd.Parameters.AddWithValue("UserName", If(mUserName, String.Empty))
            cmd.Parameters.AddWithValue("Password", If(mPassword, String.Empty))
            cmd.Parameters.AddWithValue("EdiFormat", mEdiFormat)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
