Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Oppsett for purring (tabellen SetupReminders, én rad): inkassovarselet som sendes etter siste
''' purring. NoticeDays er fristen varselet gir.
''' </summary>
Public Class SetupReminders
    Inherits ObjectBase

    ''' <summary>
    ''' Backing fields hold the values FetchMe reads from the single SetupReminders row. ClearMe
    ''' resets them to 0, empty strings and False.
    ''' </summary>
    Private mNoticeDays As Integer
    Private mNoticeName As String = String.Empty
    Private mNoticeText As String = String.Empty
    Private mExternalCollection As Boolean
    Private mSkipCollectionNotice As Boolean

    ''' <summary>
    ''' Fetch is called with the filter "1=1", which places no restriction on the rows. If the table
    ''' is empty, FetchMe returns False without changing any field.
    ''' </summary>
    Public Sub New()
        Init()
        Fetch("1=1")
    End Sub

#Region "Propertys"
    Public Property NoticeDays As Integer
        Get
            Return mNoticeDays
        End Get
        Set(value As Integer)
            ' OnPropertyChange is raised only when ChangeProperty returns True, so assigning the
            ' value already held sends no notification. The other setters follow the same rule.
            If ChangeProperty(mNoticeDays, value) Then OnPropertyChange("NoticeDays")
        End Set
    End Property

    Public Property NoticeName As String
        Get
            Return mNoticeName
        End Get
        Set(value As String)
            ' A Nothing value is stored as String.Empty, so NoticeName never holds Nothing.
            ' NoticeText does the same, which keeps both strings non-null for SaveMe.
            If ChangeProperty(mNoticeName, If(value, String.Empty)) Then OnPropertyChange("NoticeName")
        End Set
    End Property

    Public Property NoticeText As String
        Get
            Return mNoticeText
        End Get
        Set(value As String)
            If ChangeProperty(mNoticeText, If(value, String.Empty)) Then OnPropertyChange("NoticeText")
        End Set
    End Property

    ''' <summary>
    ''' Fordringene går til et eksternt inkassobyrå.
    ''' </summary>
    Public Property ExternalCollection As Boolean
        Get
            Return mExternalCollection
        End Get
        Set(value As Boolean)
            If ChangeProperty(mExternalCollection, value) Then OnPropertyChange("ExternalCollection")
        End Set
    End Property

    ''' <summary>
    ''' Ved egeninkasso sendes ikke inkassovarselet.
    ''' </summary>
    Public Property SkipCollectionNotice As Boolean
        Get
            Return mSkipCollectionNotice
        End Get
        Set(value As Boolean)
            If ChangeProperty(mSkipCollectionNotice, value) Then OnPropertyChange("SkipCollectionNotice")
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' Column names and SQL types here must stay in step with the column lists in FetchMe and
    ''' SaveMe. The first entry is the key column, whose value is held in mID.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("SetupRemindersID", "int", True, False, String.Empty),
                New ColumnDef("NoticeDays", "int", False, False, "0"),
                New ColumnDef("NoticeName", "nvarchar(100)", False),
                New ColumnDef("NoticeText", "nvarchar(max)", False),
                New ColumnDef("ExternalCollection", "bit", False, False, "0"),
                New ColumnDef("SkipCollectionNotice", "bit", False, False, "0")}
        End Get
    End Property

    ''' <summary>
    ''' Key column name, matching the id used in the where clauses of DeleteMe and SaveMe and first
    ''' in the FetchMe select.
    ''' </summary>
    Protected Overrides Sub InitMe()
        mSqlId = "SetupRemindersID"
    End Sub

    Protected Overrides Sub ClearMe()
        mNoticeDays = 0
        mNoticeName = String.Empty
        mNoticeText = String.Empty
        mExternalCollection = False
        mSkipCollectionNotice = False
    End Sub

    Protected Overrides Sub DeleteMe()
        ' The connection is closed in Finally, so a failed delete still releases it; the exception
        ' still reaches the caller.
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from SetupReminders where SetupRemindersID=@SetupRemindersID", SqlCon)
            cmd.Parameters.AddWithValue("SetupRemindersID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' With no reader passed in, one is opened with CommandBehavior.CloseConnection, so closing the
    ''' reader also closes SqlCon. A passed-in reader is read from its current position, so a caller
    ''' can step through rows over repeated calls with closeReader False.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(Global.PCKBO.Order.SelectSql("select SetupRemindersID, NoticeDays, NoticeName, NoticeText, ExternalCollection, SkipCollectionNotice from SetupReminders", filter, "SetupRemindersID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            ' Ordinals 0 to 5 follow the order of the select list, so reordering the select means
            ' reordering these reads. Null columns fall back to 0, String.Empty or False.
            mID = SqlReader.GetInt32(0)
            mNoticeDays = IsNull(SqlReader(1), 0)
            mNoticeName = IsNull(SqlReader(2), String.Empty)
            mNoticeText = IsNull(SqlReader(3), String.Empty)
            mExternalCollection = IsNull(SqlReader(4), False)
            mSkipCollectionNotice = IsNull(SqlReader(5), False)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' OnIdChanged fires only when the loaded id differs from the one held before. For
            ' example, it fires going from 0 to 1 on the first load, but not when row 1 is fetched
            ' again.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' A miss closes the reader whatever closeReader says. On a miss the fields keep their
        ' earlier values.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 means the row has never been saved, so the row is inserted and the new
            ' identity is read back. Otherwise the row is updated and the parameter is selected
            ' back. Either way ExecuteScalar yields the id.
            If mID = 0 Then
                cmd.CommandText = "insert into SetupReminders (NoticeDays, NoticeName, NoticeText, ExternalCollection, SkipCollectionNotice) values (@NoticeDays, @NoticeName, @NoticeText, @ExternalCollection, @SkipCollectionNotice); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update SetupReminders set NoticeDays=@NoticeDays, NoticeName=@NoticeName, NoticeText=@NoticeText, ExternalCollection=@ExternalCollection, SkipCollectionNotice=@SkipCollectionNotice where SetupRemindersID=@SetupRemindersID; select @SetupRemindersID"
            End If
            cmd.Parameters.AddWithValue("SetupRemindersID", mID)
            cmd.Parameters.AddWithValue("NoticeDays", mNoticeDays)
            cmd.Parameters.AddWithValue("NoticeName", mNoticeName)
            cmd.Parameters.AddWithValue("NoticeText", mNoticeText)
            cmd.Parameters.AddWithValue("ExternalCollection", mExternalCollection)
            cmd.Parameters.AddWithValue("SkipCollectionNotice", mSkipCollectionNotice)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' Only the insert branch can give mID a new value, so OnIdChanged follows a first
                ' save.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
