Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En transportør (tabellen Transporters) som nettbutikkens forsendelser sendes med. Krever den
''' kollinummer, står forsendelsen i listen over leveringer uten kollinummer til det er satt.
''' </summary>
<PCKClass("Name,PackageNoRequired,TrackingUrl", "Name", "Transportør", "Transportører")>
Public Class Transporter
    Inherits ObjectBase

    Private mName As String = String.Empty
    Private mPackageNoRequired As Boolean
    Private mTrackingUrl As String = String.Empty

    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Init runs through the parameterless constructor before the ID is assigned, so the base state
    ''' is in place first.
    ''' </summary>
    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En transportør som bare har et navn, for eksempel valget "(Ikke valgt)" øverst i en liste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        ' Unlike the other constructors, this one marks the object valid at once, so a name-only
        ' entry passes validity checks. It still has ID 0, so SaveMe would insert it as a new row.
        Me.New()
        mName = Name
        SetIsValid(True)
    End Sub

    <PCKAttribute(PropertyType.Text, "", 200, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Nothing becomes an empty string before the comparison, so setting Nothing on an
            ' empty name reports no change. Validity is judged from mName after the change: a
            ' blank or whitespace-only name makes the transporter invalid.
            If ChangeProperty(mName, If(value, String.Empty)) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(mName))
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 80, "Krever kollinr.")>
    Public Property PackageNoRequired As Boolean
        Get
            Return mPackageNoRequired
        End Get
        Set(value As Boolean)
            If ChangeProperty(mPackageNoRequired, value) Then OnPropertyChange("PackageNoRequired")
        End Set
    End Property

    ''' <summary>
    ''' Sporingsadressen; {0} byttes med kollinummeret.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 250, "Sporingsadresse")>
    Public Property TrackingUrl As String
        Get
            Return mTrackingUrl
        End Get
        Set(value As String)
            ' The address is stored as given, and the {0} placeholder is not checked here, so an
            ' address without it is accepted.
            If ChangeProperty(mTrackingUrl, If(value, String.Empty)) Then OnPropertyChange("TrackingUrl")
        End Set
    End Property

    ''' <summary>
    ''' These are the four columns, in the same order, that FetchMe reads by index and SaveMe
    ''' writes. The first column is the key named by mSqlId in InitMe.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("TransporterID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False),
                New ColumnDef("PackageNoRequired", "bit", False, False, "0"),
                New ColumnDef("TrackingUrl", "nvarchar(250)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' mIsValid is set directly, so a new transporter starts invalid until a non-blank Name is
        ' set or a row is fetched.
        mSqlId = "TransporterID"
        mIsValid = False
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
        mPackageNoRequired = False
        mTrackingUrl = String.Empty
        ' Clearing leaves a blank name, so the object is made invalid to match the rule in the
        ' Name setter.
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ' ResetSqlConnection runs before SqlCon is used. The connection is open only around the
        ' command and is closed in Finally even when the delete throws.
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Transporters where TransporterID=@TransporterID", SqlCon)
            cmd.Parameters.AddWithValue("TransporterID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        ' With no reader passed in, the method opens the connection and runs the select itself,
        ' and CommandBehavior.CloseConnection ties SqlCon to the reader. A caller can instead pass
        ' in an open reader to load successive rows one Read at a time.
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' The filter is put in as the raw where clause. If it contains "order by" in any
            ' letter case, the default ordering by TransporterID is left out; for example,
            ' "PackageNoRequired=1 order by Name" gives "... where PackageNoRequired=1 order by
            ' Name".
            Dim cmd As New SqlCommand("select TransporterID, Name, PackageNoRequired, TrackingUrl from Transporters" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by TransporterID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            ' oldID lets OnIdChanged fire only when the loaded row has a different ID from the one
            ' the object had.
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mPackageNoRequired = IsNull(SqlReader(2), False)
            mTrackingUrl = IsNull(SqlReader(3), String.Empty)
            ' After a load, the object counts as unchanged, and validity follows the same
            ' blank-name rule as the Name setter. A single notification with an empty property
            ' name is raised instead of one per property.
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(Not String.IsNullOrWhiteSpace(mName))
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed when asked or when no row is left. Otherwise it stays open, so the
        ' caller can pass it back for the next row; when FetchMe opened it, closing it also closes
        ' SqlCon.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 means the row is not yet stored. The insert returns the new identity through
            ' scope_identity and the update selects its own TransporterID, so ExecuteScalar yields
            ' the object's ID in both branches.
            If mID = 0 Then
                cmd.CommandText = "insert into Transporters (Name, PackageNoRequired, TrackingUrl) values (@Name, @PackageNoRequired, @TrackingUrl); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Transporters set Name=@Name, PackageNoRequired=@PackageNoRequired, TrackingUrl=@TrackingUrl where TransporterID=@TransporterID; select @TransporterID"
            End If
            ' TransporterID is bound in both branches, but the insert text does not use it.
            cmd.Parameters.AddWithValue("TransporterID", mID)
            cmd.Parameters.AddWithValue("Name", mName)
            cmd.Parameters.AddWithValue("PackageNoRequired", mPackageNoRequired)
            cmd.Parameters.AddWithValue("TrackingUrl", mTrackingUrl)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' After an insert, mID goes from 0 to the new identity and OnIdChanged fires;
                ' after an update, it stays the same.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
End Class
