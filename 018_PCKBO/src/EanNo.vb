Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En strekkode (tabellen EanNos) på en vare, eller på en av varens farger/størrelser
''' (SizeColorID satt).
''' </summary>
<PCKClass("EanNo", "EanNo", "Strekkode", "Strekkoder")>
Public Class EanNo
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' The column order here (ID, code, article, size/colour) is the order ReadRow reads by
    ''' position 0 to 3, so FetchMe, FillChild and ReadRow must change together with it.
    ''' </summary>
    Private Const SelectSql As String = "select EanNoID, EanNo, ArticleID, SizeColorID from EanNos"

    ''' <summary>
    ''' The barcode text, kept trimmed by the EanNo setter; it is empty until set or loaded.
    ''' </summary>
    Private mEanNo As String = String.Empty
    ''' <summary>
    ''' The article ID as read from the database. SaveMe overwrites it from mArticle when an article
    ''' object is attached.
    ''' </summary>
    Private mArticleID As Integer
    ''' <summary>
    ''' The owning article object, given to a constructor or built lazily by the Article property.
    ''' When present, it wins over mArticleID both in IsUsedByOtherArticle and in SaveMe.
    ''' </summary>
    Private mArticle As Article
    ''' <summary>
    ''' Zero means the code belongs to the article itself. SaveMe writes zero as NULL.
    ''' </summary>
    Private mSizeColorID As Integer
    ''' <summary>
    ''' The owning size/colour, if any. Its ID is copied into mSizeColorID at save time.
    ''' </summary>
    Private mSizeColor As SizeColor
    ''' <summary>
    ''' The message from the last Validate call. Empty means valid, and IsValid is set from exactly
    ''' this test.
    ''' </summary>
    Private mError As String = String.Empty

    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Keeps the article object itself rather than its ID, so the article may still be unsaved
    ''' here. Its ID is only read in SaveMe.
    ''' </summary>
    Public Sub New(ByVal Article As Article)
        Me.New()
        mArticle = Article
    End Sub

    ''' <summary>
    ''' Reads SizeColor.Article, so a code created for a size/colour is stored with both that
    ''' size/colour's ID and its article's ID.
    ''' </summary>
    Public Sub New(ByVal SizeColor As SizeColor)
        Me.New(SizeColor.Article)
        mSizeColor = SizeColor
    End Sub

#Region "Propertys"
    ''' <summary>
    ''' Strekkoden. Tomme koder, koder med feil kontrollsiffer (8, 12, 13 og 14 siffer) og koder
    ''' som en annen vare har fra før, gjør strekkoden ugyldig (se Error).
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 120, "Strekkode")>
    Public Property EanNo As String
        Get
            Return mEanNo
        End Get
        Set(value As String)
            ' Null becomes empty and the value is trimmed before comparing, so " 123 " after "123"
            ' is no change. Validate, with its database lookup, runs only when the value really
            ' changes.
            If ChangeProperty(mEanNo, If(value, String.Empty).Trim) Then
                Validate()
                OnPropertyChange("EanNo")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Vare")>
    Public ReadOnly Property Article As Article
        Get
            ' Built on first read from the stored ID, so a loaded code gets its article object
            ' only when asked. ReadRow drops it when a later row has another ArticleID.
            If mArticle Is Nothing Then
                mArticle = New Article(mArticleID)
                mArticle.SetDenyCreate(True)
            End If
            Return mArticle
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Feil", True)>
    Public ReadOnly Property [Error] As String
        Get
            Return mError
        End Get
    End Property
#End Region

#Region "Regler"
    ''' <summary>
    ''' The checks run in order and the first failure wins. The database is only queried for a
    ''' non-empty code with a valid check digit. IsValid follows mError, which is what SaveMe
    ''' refuses on.
    ''' </summary>
    Private Sub Validate()
        If mEanNo = String.Empty Then
            mError = "Strekkoden mangler"
        ElseIf Not HasValidCheckDigit(mEanNo) Then
            mError = "Kontrollsifferet i strekkoden er feil"
        ElseIf IsUsedByOtherArticle() Then
            mError = "Strekkoden er allerede brukt på en annen vare"
        Else
            mError = String.Empty
        End If
        SetIsValid(mError = String.Empty)
        OnPropertyChange("Error")
    End Sub

    ''' <summary>
    ''' EAN-8, UPC-A, EAN-13 og GTIN-14 har kontrollsiffer til slutt; andre koder (egne koder med
    ''' bokstaver eller annen lengde) godtas som de er.
    ''' </summary>
    Private Shared Function HasValidCheckDigit(ByVal Code As String) As Boolean
        ' Only all-digit codes of 8, 12, 13 or 14 characters are checked. For example, "ABC123" or
        ' a 10-digit code returns True at once. For "5901234123457" the first 12 digits go to
        ' Ean.CheckDigit and the result is compared with the last character "7".
        If Not Text.RegularExpressions.Regex.IsMatch(Code, "^([0-9]{8}|[0-9]{12,14})$") Then Return True
        Return Ean.CheckDigit(Code.Substring(0, Code.Length - 1)) = Code.Substring(Code.Length - 1)
    End Function

    Private Function IsUsedByOtherArticle() As Boolean
        ' An attached article object takes precedence over the loaded ID, so moving the code to
        ' another article is checked against that article.
        Dim ArticleID = If(mArticle IsNot Nothing, mArticle.ID, mArticleID)
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            ' Exact text match only, unlike Exists. Rows of the same article, including its
            ' size/colour codes, do not count, because only ArticleID is compared.
            Using cmd As New SqlCommand("select count(*) from EanNos where EanNo=@EanNo and ArticleID<>@ArticleID", dbc)
                cmd.Parameters.AddWithValue("EanNo", mEanNo)
                cmd.Parameters.AddWithValue("ArticleID", ArticleID)
                dbc.Open()
                Return CInt(cmd.ExecuteScalar) > 0
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Sann når strekkoden (eller samme GTIN-13 skrevet med/uten ledende null) finnes.
    ''' </summary>
    Public Shared Function Exists(ByVal EanNo As String) As Boolean
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            ' The filter comes back as literal SQL text from GetGTIN13WhereClause, which doubles
            ' any single quote in the codes.
            Using cmd As New SqlCommand("select count(*) from EanNos where " & GetGTIN13WhereClause(EanNo), dbc)
                dbc.Open()
                Return CInt(cmd.ExecuteScalar) > 0
            End Using
        End Using
    End Function

    Public Shared Function GetGTIN13WhereClause(ByVal EanNo As String) As String
        Return GetGTIN13WhereClause(New List(Of String) From {EanNo})
    End Function

    ''' <summary>
    ''' Et filter på EanNos.EanNo som treffer kodene slik de er lest, en GTIN-13 inne i en
    ''' datamatrise, og samme kode med og uten ledende null (UPC-A 12 siffer = GTIN-13 med 0 foran).
    ''' </summary>
    Public Shared Function GetGTIN13WhereClause(ByVal EanNos As List(Of String)) As String
        ' Worked example: "0701234567890" adds itself and "701234567890". A 12-digit
        ' "701234567890" adds itself and "0701234567890". A null code is added as an empty string.
        Dim Codes As New List(Of String)
        For Each Code In EanNos
            Code = If(Code, String.Empty).Trim
            ' A code longer than 13 characters that Ean recognises as a data matrix with a GTIN-13
            ' is replaced by that GTIN-13 before the variants are made.
            If Code.Length > 13 AndAlso Ean.IsDatamatrixAndHasGtin13(Code) Then Code = Ean.ExtractGtin13FromDatamatrix(Code)
            Codes.Add(Code)
            ' This test does not require digits, unlike the 12-character case below.
            If Code.Length = 13 AndAlso Code.StartsWith("0") Then Codes.Add(Code.Substring(1))
            If Code.Length = 12 AndAlso IsNumeric(Code) Then Codes.Add("0" & Code)
        Next
        ' Distinct removes duplicate variants, for example when both the 12- and 13-digit forms
        ' were passed in. Each code is quoted with its single quotes doubled.
        Return "EanNo in (" & String.Join(",", Codes.Distinct.Select(Function(c) "'" & c.Replace("'", "''") & "'")) & ")"
    End Function

    ''' <summary>
    ''' Sets only the object and not mSizeColorID; the ID is taken from it at the next save.
    ''' </summary>
    Friend Sub SetSizeColor(ByVal SizeColor As SizeColor)
        mSizeColor = SizeColor
    End Sub
#End Region

#Region "Database"
    ''' <summary>
    ''' The ArticleID and SizeColorID definitions name the referenced table and key column.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("EanNoID", "int", True, False, String.Empty),
                New ColumnDef("EanNo", "nvarchar(50)", False, False, "''"),
                New ColumnDef("ArticleID", "int", False, "Articles", "ArticleID"),
                New ColumnDef("SizeColorID", "int", False, "SizeColors", "SizeColorID")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "EanNoID"
    End Sub

    ''' <summary>
    ''' Resets the values but keeps mArticle and mSizeColor, so a cleared code stays tied to the
    ''' owner it was created for.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mEanNo = String.Empty
        mArticleID = 0
        mSizeColorID = 0
        mError = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Deletes the single row with this object's ID.
        Using cmd As New SqlCommand("delete from EanNos where EanNoID=@EanNoID", SqlCon)
            cmd.Parameters.AddWithValue("EanNoID", mID)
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
            ' The filter text is inserted as given. " order by EanNoID" is added only when the
            ' filter does not already contain "order by" (in any letter case), so callers can
            ' choose their own order.
            Dim cmd As New SqlCommand(SelectSql & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(If(filter, "").ToLower.Contains("order by"), "", " order by EanNoID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Return ReadRow(SqlReader, closeReader)
    End Function

    ''' <summary>
    ''' Fyller strekkodene til en vare (uten farge/størrelse) eller til en farge/størrelse.
    ''' </summary>
    Private Function FillChild(ByRef SqlDataReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        ' The first call opens a reader for the parent. Later calls pass the same reader back and
        ' step one row each. With closeReader False, ReadRow closes the reader only when the rows
        ' run out.
        If SqlDataReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' A SizeColor parent gets its own codes. Any other parent gets the article's codes
            ' with SizeColorID NULL, so the article-level list leaves out size/colour codes.
            Dim cmd As New SqlCommand(SelectSql & If(TypeOf Parent Is SizeColor, " where SizeColorID=@ID", " where ArticleID=@ID and SizeColorID is null") & " order by EanNoID", SqlCon)
            cmd.Parameters.AddWithValue("ID", Parent.ID)
            SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Return ReadRow(SqlDataReader, False)
    End Function

    Private Function ReadRow(ByVal SqlReader As SqlDataReader, ByVal closeReader As Boolean) As Boolean
        ' The reader was opened with CloseConnection, so closing it below also closes SqlCon.
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mEanNo = IsNull(SqlReader(1), String.Empty)
            mArticleID = IsNull(SqlReader(2), 0)
            mSizeColorID = IsNull(SqlReader(3), 0)
            ' Cached owner objects that no longer match the row are dropped, so the Article getter
            ' rebuilds from the new ID.
            If mArticle IsNot Nothing AndAlso mArticle.ID <> mArticleID Then mArticle = Nothing
            If mSizeColor IsNot Nothing AndAlso mSizeColor.ID <> mSizeColorID Then mSizeColor = Nothing
            ' Loaded rows are taken as valid without running Validate, so a stored duplicate or
            ' bad check digit is not reported on load.
            mError = String.Empty
            SetIsValid(True)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' A code that was never set has not run Validate, so this produces the "missing" message
        ' before IsValid is checked. The WarningException carries mError as its text.
        If mEanNo = String.Empty Then Validate()
        If Not IsValid Then Throw New ComponentModel.WarningException(mError)
        ' Owner IDs are copied at save time, so an article or size/colour saved after this object
        ' was created still gets its new ID stored.
        If mArticle IsNot Nothing Then mArticleID = mArticle.ID
        If mSizeColor IsNot Nothing Then mSizeColorID = mSizeColor.ID
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' Both statements return the row ID through ExecuteScalar: the new identity for an
            ' insert, the same ID for an update.
            If mID = 0 Then
                cmd.CommandText = "insert into EanNos (EanNo, ArticleID, SizeColorID) values (@EanNo, @ArticleID, @SizeColorID); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update EanNos set EanNo=@EanNo, ArticleID=@ArticleID, SizeColorID=@SizeColorID where EanNoID=@EanNoID; select @EanNoID"
            End If
            cmd.Parameters.AddWithValue("EanNoID", mID)
            cmd.Parameters.AddWithValue("EanNo", mEanNo)
            ' Zero is stored as NULL. This matches FillChild's "SizeColorID is null" test for
            ' article-level codes, and IsNull maps it back to 0 on load.
            cmd.Parameters.AddWithValue("ArticleID", If(mArticleID = 0, CObj(DBNull.Value), mArticleID))
            cmd.Parameters.AddWithValue("SizeColorID", If(mSizeColorID = 0, CObj(DBNull.Value), mSizeColorID))
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' OnIdChanged fires only on insert, when the ID goes from 0 to the new identity.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
