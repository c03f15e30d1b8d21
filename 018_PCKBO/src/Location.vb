Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Lager (tabellen Locations). Beholdningen på et lager som er unntatt disponibelt, regnes ikke med
''' i disponibel beholdning.
''' </summary>
<PCKClass("Name,ExemptAvailability", "Name", "Lager", "Lagre")>
Public Class Location
    Inherits ObjectBase

    ''' <summary>
    ''' Keeps one row of the Locations table in step with the ObjectBase life cycle. InitMe names
    ''' the key column, FetchMe fills the fields from a reader row, SaveMe inserts or updates and
    ''' takes back the key, and DeleteMe removes the row. Each database step opens SqlCon after
    ''' ResetSqlConnection and closes it in a Finally. The Name setter is the only place outside
    ''' FetchMe that changes validity, so a blank name marks the object invalid until it is fetched
    ''' again or given a non-blank name.
    ''' </summary>
    Private mName As String = String.Empty
    Private mExemptAvailability As Boolean

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal ID As Integer)
        ' Chains to New() so Init runs before the ID is assigned.
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' Et ulagret objekt med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        Me.New()
        mName = Name
    End Sub

    Public Overrides Function ToString() As String
        Return mName
    End Function

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            If ChangeProperty(mName, value) Then
                ' Validity follows the new name: "Lager 2" is valid, while "" or "   " is invalid.
                SetIsValid(Not String.IsNullOrWhiteSpace(value))
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 90, "Unntatt disponibelt")>
    Public Property ExemptAvailability As Boolean
        Get
            Return mExemptAvailability
        End Get
        Set(value As Boolean)
            If ChangeProperty(mExemptAvailability, value) Then OnPropertyChange("ExemptAvailability")
        End Set
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("LocationID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(50)", False),
                New ColumnDef("ExemptAvailability", "bit", False, False, "0")}
        End Get
    End Property

    ''' <summary>
    ''' mSqlId gives the base class the key column name; it must match the first column in Columns
    ''' and in the select.
    ''' </summary>
    Protected Overrides Sub InitMe()
        mSqlId = "LocationID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' Resets to the same values as the field initialisers.
        mName = String.Empty
        mExemptAvailability = False
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Locations where LocationID=@LocationID", SqlCon)
            cmd.Parameters.AddWithValue("LocationID", mID)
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
            ' The filter is pasted after "where" as it stands. The default "order by LocationID"
            ' is left off when the filter contains "order by" in any case. For example,
            ' "ExemptAvailability=1" gives "... where ExemptAvailability=1 order by LocationID",
            ' and "1=1 order by Name" keeps only the caller's order. An empty or null filter adds
            ' no where clause.
            Dim cmd As New SqlCommand("select LocationID, Name, ExemptAvailability from Locations" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by LocationID"), SqlCon)
            ' With CloseConnection, closing the reader also closes SqlCon. Because the reader is
            ' passed back ByRef, the caller can read further rows with closeReader False.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            ' The ordinals 0–2 follow the select list above, so both must change together.
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mExemptAvailability = IsNull(SqlReader(2), False)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(True)
            ' OnIdChanged fires only when the row belongs to a different location than the one
            ' held before.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed when no row is left, even if the caller asked to keep it open.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' An ID of 0 means the row is not saved yet. The insert returns the new identity,
            ' while the update returns the same ID, so OnIdChanged fires only on the first save.
            If mID = 0 Then
                cmd.CommandText = "insert into Locations (Name, ExemptAvailability) values (@Name, @ExemptAvailability); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Locations set Name=@Name, ExemptAvailability=@ExemptAvailability where LocationID=@LocationID; select @LocationID"
            End If
            cmd.Parameters.AddWithValue("LocationID", mID)
            ' A null name is written as an empty string.
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            cmd.Parameters.AddWithValue("ExemptAvailability", mExemptAvailability)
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
