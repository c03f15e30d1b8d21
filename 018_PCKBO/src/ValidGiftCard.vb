Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En serie gyldige gavekortnummer (tabellen ValidGiftCards): fra og med ett nummer til og med et
''' annet, med en beskrivelse (f.eks. trykte kort fra en leverandør).
''' </summary>
<PCKClass("FromNo,ToNo,Description", "FromNo", "Gyldig gavekortnummer", "Gyldige gavekortnummer")>
Public Class ValidGiftCard
    Inherits ObjectBase

    ''' <summary>
    ''' These are the inclusive bounds of the series, typed Long to match the bigint columns, so
    ''' numbers beyond the Int32 range fit.
    ''' </summary>
    Private mFromNo As Long
    Private mToNo As Long
    ''' <summary>
    ''' Unlike the numbers, this field has no initializer; ClearMe in the constructor sets it to
    ''' empty.
    ''' </summary>
    Private mDescription As String

    Public Sub New()
        Init()
        ' ClearMe after Init zeroes the fields and runs Validate, so a new series starts invalid
        ' because FromNo is 0.
        ClearMe()
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Native, "", 100, "Fra nr")>
    Public Property FromNo As Long
        Get
            Return mFromNo
        End Get
        Set(value As Long)
            If ChangeProperty(mFromNo, value) Then
                ' Each change of either bound re-runs the shared check, so validity can flip when
                ' the other bound is set later. For example, FromNo 100 with ToNo 0 is invalid
                ' until ToNo reaches 100 or more.
                Validate()
                OnPropertyChange("FromNo")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 100, "Til nr")>
    Public Property ToNo As Long
        Get
            Return mToNo
        End Get
        Set(value As Long)
            If ChangeProperty(mToNo, value) Then
                Validate()
                OnPropertyChange("ToNo")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Beskrivelse")>
    Public Property Description As String
        Get
            Return mDescription
        End Get
        Set(value As String)
            ' The description is stored as given, Nothing included; SaveMe writes Nothing as empty
            ' text.
            If ChangeProperty(mDescription, value) Then OnPropertyChange("Description")
        End Set
    End Property

    ''' <summary>
    ''' Serien må begynne på et nummer over 0 og ikke slutte før den begynner.
    ''' </summary>
    Private Sub Validate()
        ' For example, 1000 to 1000 is a valid series of one card, while 1000 to 999 and 0 to 50
        ' are not.
        SetIsValid(mFromNo > 0 AndAlso mToNo >= mFromNo)
    End Sub
#End Region

#Region "Database"
    ''' <summary>
    ''' The bounds carry the column default "0", and the column order matches the indexes FetchMe
    ''' reads.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ValidGiftCardID", "int", True, False, String.Empty),
                New ColumnDef("FromNo", "bigint", False, False, "0"),
                New ColumnDef("ToNo", "bigint", False, False, "0"),
                New ColumnDef("Description", "nvarchar(200)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ValidGiftCardID"
    End Sub

    Protected Overrides Sub ClearMe()
        mFromNo = 0
        mToNo = 0
        mDescription = String.Empty
        ' Running Validate after zeroing makes a cleared series invalid.
        Validate()
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from ValidGiftCards where ValidGiftCardID=@ValidGiftCardID", SqlCon)
            cmd.Parameters.AddWithValue("ValidGiftCardID", mID)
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
            ' The default ordering handed to Customer.SelectText is FromNo rather than the key, so
            ' series come back in number order unless the filter orders them otherwise.
            Dim cmd As New SqlCommand(Customer.SelectText("select ValidGiftCardID, FromNo, ToNo, Description from ValidGiftCards", filter, "FromNo"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            ' A null FromNo or ToNo reads as 0, which Validate below then rejects.
            mFromNo = IsNull(SqlReader(1), 0L)
            mToNo = IsNull(SqlReader(2), 0L)
            mDescription = IsNull(SqlReader(3), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' A loaded series has its validity recomputed from its bounds instead of simply being
            ' marked valid.
            Validate()
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed on request or at the end of the data, and with CloseConnection that
        ' also closes SqlCon when FetchMe opened the reader.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 selects the insert, which returns its new identity. The update selects back
            ' @ValidGiftCardID, so ExecuteScalar yields the ID in both branches.
            If mID = 0 Then
                cmd.CommandText = "insert into ValidGiftCards (FromNo, ToNo, Description) values (@FromNo, @ToNo, @Description); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ValidGiftCards set FromNo=@FromNo, ToNo=@ToNo, Description=@Description where ValidGiftCardID=@ValidGiftCardID; select @ValidGiftCardID"
            End If
            cmd.Parameters.AddWithValue("ValidGiftCardID", mID)
            cmd.Parameters.AddWithValue("FromNo", mFromNo)
            cmd.Parameters.AddWithValue("ToNo", mToNo)
            cmd.Parameters.AddWithValue("Description", If(mDescription, String.Empty))
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' OnIdChanged fires only when an insert has just given the series its ID.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
