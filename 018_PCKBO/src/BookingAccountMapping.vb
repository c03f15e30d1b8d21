Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Kobling fra en kode i hotellbookingen til en regnskapskonto (tabellen BookingAccountMappings).
''' </summary>
<PCKClass("BookingCode,Description,Account", "BookingCode", "Kontokobling booking", "Kontokoblinger booking")>
Public Class BookingAccountMapping
    Inherits ObjectBase

    Private mBookingCode As String = String.Empty
    Private mDescription As String = String.Empty
    Private mAccount As Integer = 0

    Public Sub New()
        Init()
    End Sub

    <PCKAttribute(PropertyType.Native, "", 120, "Kode i booking")>
    Public Property BookingCode As String
        Get
            Return mBookingCode
        End Get
        Set(value As String)
            ' Unlike ArticleStockLookup, these setters store Nothing as given. SaveMe writes
            ' Nothing as an empty string.
            If ChangeProperty(mBookingCode, value) Then OnPropertyChange("BookingCode")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 120, "Beskrivelse")>
    Public Property Description As String
        Get
            Return mDescription
        End Get
        Set(value As String)
            If ChangeProperty(mDescription, value) Then OnPropertyChange("Description")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 120, "Konto")>
    Public Property Account As Integer
        Get
            Return mAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mAccount, value) Then OnPropertyChange("Account")
        End Set
    End Property

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' BookingCode and Description are limited to 50 and 100 characters in the database.
            ' Account defaults to 0.
            Return New ColumnDef() {
                New ColumnDef("BookingAccountMappingID", "int", True, False, String.Empty),
                New ColumnDef("BookingCode", "nvarchar(50)", False),
                New ColumnDef("Description", "nvarchar(100)", False),
                New ColumnDef("Account", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "BookingAccountMappingID"
    End Sub

    ''' <summary>
    ''' Clearing leaves validity as it was.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mBookingCode = String.Empty
        mDescription = String.Empty
        mAccount = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The shared connection is opened only for the delete and closed in Finally, even on
        ' failure.
        Using cmd As New SqlCommand("delete from BookingAccountMappings where BookingAccountMappingID=@BookingAccountMappingID", SqlCon)
            cmd.Parameters.AddWithValue("BookingAccountMappingID", mID)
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
            ' The filter follows "where" as it stands. If it contains "order by" in any case, the
            ' default ordering by key is skipped.
            Dim cmd As New SqlCommand("select BookingAccountMappingID, BookingCode, Description, Account from BookingAccountMappings" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by BookingAccountMappingID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mBookingCode = IsNull(SqlReader(1), String.Empty)
            mDescription = IsNull(SqlReader(2), String.Empty)
            ' A NULL account is read as 0, and NULL texts as empty strings.
            mAccount = IsNull(SqlReader(3), 0)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(True)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader closes on request or when rows run out, and the connection closes with it.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID = 0 inserts and returns scope_identity. Otherwise the row is updated and its key
            ' is selected back, so ExecuteScalar returns an int in both cases.
            If mID = 0 Then
                cmd.CommandText = "insert into BookingAccountMappings (BookingCode, Description, Account) values (@BookingCode, @Description, @Account); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update BookingAccountMappings set BookingCode=@BookingCode, Description=@Description, Account=@Account where BookingAccountMappingID=@BookingAccountMappingID; select @BookingAccountMappingID"
            End If
            cmd.Parameters.AddWithValue("BookingAccountMappingID", mID)
            ' A code or description that is Nothing is stored as an empty string.
            cmd.Parameters.AddWithValue("BookingCode", If(mBookingCode, String.Empty))
            cmd.Parameters.AddWithValue("Description", If(mDescription, String.Empty))
            cmd.Parameters.AddWithValue("Account", mAccount)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' On an insert, mID changes from 0 to the new key, for example 5, and OnIdChanged
                ' fires. An update leaves it unchanged.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
