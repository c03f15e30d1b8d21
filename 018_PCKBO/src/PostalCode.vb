Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Et postnummer med poststed, kommune og fylke (tabellen PostalCodes). Statistikken slår opp
''' kundens postnummer her for å gruppere salget på kommune og fylke.
''' </summary>
<PCKClass("PostalCode,PostOffice,MunicipalityName,CountyName", "PostalCode", "Postnummer", "Postnummer")>
Public Class PostalCode
    Inherits ObjectBase

    ''' <summary>
    ''' The four text fields start empty, and every setter turns Nothing into an empty string, so
    ''' FetchMe, SaveMe and callers never meet Nothing here.
    ''' </summary>
    Private mPostalCode As String = String.Empty
    Private mPostOffice As String = String.Empty
    Private mMunicipalityName As String = String.Empty
    Private mCountyName As String = String.Empty

    Public Sub New()
        Init()
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 70, "Postnr.")>
    Public Property PostalCode As String
        Get
            Return mPostalCode
        End Get
        Set(value As String)
            ' Validity and the change notice follow only when ChangeProperty reports a new value;
            ' a number of only spaces leaves the object invalid, just like an empty one.
            If ChangeProperty(mPostalCode, If(value, String.Empty)) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(mPostalCode))
                OnPropertyChange("PostalCode")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Poststed")>
    Public Property PostOffice As String
        Get
            Return mPostOffice
        End Get
        Set(value As String)
            If ChangeProperty(mPostOffice, If(value, String.Empty)) Then OnPropertyChange("PostOffice")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Kommune")>
    Public Property MunicipalityName As String
        Get
            Return mMunicipalityName
        End Get
        Set(value As String)
            If ChangeProperty(mMunicipalityName, If(value, String.Empty)) Then OnPropertyChange("MunicipalityName")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Fylke")>
    Public Property CountyName As String
        Get
            Return mCountyName
        End Get
        Set(value As String)
            If ChangeProperty(mCountyName, If(value, String.Empty)) Then OnPropertyChange("CountyName")
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' Column list for PostalCodes; its order matches the select in FetchMe, which reads values by
    ''' position, with 0 the ID, 1 the postal code and 4 the county.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("PostalCodeID", "int", True, False, String.Empty),
                New ColumnDef("PostalCode", "nvarchar(10)", False),
                New ColumnDef("PostOffice", "nvarchar(100)", False),
                New ColumnDef("MunicipalityName", "nvarchar(100)", False),
                New ColumnDef("CountyName", "nvarchar(100)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "PostalCodeID"
        ' Et nytt postnummer er ikke gyldig før nummeret er fylt ut.
        mIsValid = False
    End Sub

    Protected Overrides Sub ClearMe()
        mPostalCode = String.Empty
        mPostOffice = String.Empty
        mMunicipalityName = String.Empty
        mCountyName = String.Empty
        ' A cleared object has no number, so it goes back to invalid, the same starting state
        ' InitMe gives a new one.
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The connection is open only for this statement and is closed in Finally even when the
        ' delete throws.
        Using cmd As New SqlCommand("delete from PostalCodes where PostalCodeID=@PostalCodeID", SqlCon)
            cmd.Parameters.AddWithValue("PostalCodeID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Works in two modes: with SqlReader Nothing it runs the query and hands the reader back
    ''' through ByRef, otherwise it reads the next row of the caller's reader. It returns False when
    ''' no row is left, and the reader is then closed; because of CloseConnection, the connection
    ''' closes with it.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' The filter goes after where exactly as given; the default order by PostalCode is
            ' left out when the filter already contains order by, in any letter case.
            Dim cmd As New SqlCommand("select PostalCodeID, PostalCode, PostOffice, MunicipalityName, CountyName from PostalCodes" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by PostalCode"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            ' Database NULLs become empty strings, which keeps the setters' rule that no field
            ' holds Nothing.
            mPostalCode = IsNull(SqlReader(1), String.Empty)
            mPostOffice = IsNull(SqlReader(2), String.Empty)
            mMunicipalityName = IsNull(SqlReader(3), String.Empty)
            mCountyName = IsNull(SqlReader(4), String.Empty)
            ' A freshly read row counts as unchanged, and validity is worked out from the loaded
            ' number as in the setter.
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(Not String.IsNullOrWhiteSpace(mPostalCode))
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' With closeReader False a caller can loop with one reader: three rows give three True
        ' results, then a fourth call returns False and closes it.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' ID 0 means the row is not stored yet, so it is inserted and the new identity read
            ' back. Otherwise it is updated, and the trailing select returns the same ID, so
            ' ExecuteScalar yields the row ID either way.
            If mID = 0 Then
                cmd.CommandText = "insert into PostalCodes (PostalCode, PostOffice, MunicipalityName, CountyName) values (@PostalCode, @PostOffice, @MunicipalityName, @CountyName); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update PostalCodes set PostalCode=@PostalCode, PostOffice=@PostOffice, MunicipalityName=@MunicipalityName, CountyName=@CountyName where PostalCodeID=@PostalCodeID; select @PostalCodeID"
            End If
            cmd.Parameters.AddWithValue("PostalCodeID", mID)
            cmd.Parameters.AddWithValue("PostalCode", mPostalCode)
            cmd.Parameters.AddWithValue("PostOffice", mPostOffice)
            cmd.Parameters.AddWithValue("MunicipalityName", mMunicipalityName)
            cmd.Parameters.AddWithValue("CountyName", mCountyName)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' Because an update returns the existing ID, IdChanged is raised only on insert,
                ' when the ID goes from 0 to the new value.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
