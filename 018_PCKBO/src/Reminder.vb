Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Et purrebrev (tabellen Reminders): første rad er 1. purring, andre rad 2. purring osv. Days er
''' betalingsfristen brevet gir; neste purring kan sendes når fristen er ute.
''' </summary>
<PCKClass("Name,Days", "ReminderID", "Purring", "Purringer")>
Public Class Reminder
    Inherits ObjectBase

    ''' <summary>
    ''' Name and Text start as empty strings, and their setters turn Nothing into String.Empty, so
    ''' both fields stay non-null for ToString and SaveMe.
    ''' </summary>
    Private mName As String = String.Empty
    Private mDays As Integer
    Private mText As String = String.Empty

    Public Sub New()
        Init()
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 200, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' OnPropertyChange is raised only when ChangeProperty reports a change, so assigning
            ' the current value again raises nothing.
            If ChangeProperty(mName, If(value, String.Empty)) Then OnPropertyChange("Name")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Dager")>
    Public Property Days As Integer
        Get
            Return mDays
        End Get
        Set(value As Integer)
            If ChangeProperty(mDays, value) Then OnPropertyChange("Days")
        End Set
    End Property

    Public Property Text As String
        Get
            Return mText
        End Get
        Set(value As String)
            If ChangeProperty(mText, If(value, String.Empty)) Then OnPropertyChange("Text")
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' Column list for the Reminders table; its names match the ones the SQL in FetchMe and SaveMe
    ''' reads and binds.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ReminderID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False),
                New ColumnDef("Days", "int", False, False, "0"),
                New ColumnDef("Text", "nvarchar(max)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' mSqlId holds the key column name, the same name DeleteMe and SaveMe bind as @ReminderID.
        mSqlId = "ReminderID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
        mDays = 0
        mText = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Reminders where ReminderID=@ReminderID", SqlCon)
            cmd.Parameters.AddWithValue("ReminderID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Loads one row per call. If SqlReader is Nothing, it opens its own reader and hands it back
    ''' through ByRef, so a caller can call again with closeReader False to step through further
    ''' rows. The statement text comes from Order.SelectSql, given the base select, the filter and
    ''' ReminderID.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(Global.PCKBO.Order.SelectSql("select ReminderID, Name, Days, Text from Reminders", filter, "ReminderID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' When a row is found, all fields are replaced and the object is marked Unchanged and not
        ' changed. IdChanged fires only if the key differs, and one property change with an empty
        ' name covers the whole reload.
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mDays = IsNull(SqlReader(2), 0)
            mText = IsNull(SqlReader(3), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed at the end of the rows even when closeReader is False; a reader
        ' opened here also closes SqlCon, because of CommandBehavior.CloseConnection.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' An mID of 0 means the row is new. The insert ends by selecting scope_identity() cast
            ' to int and the update ends by selecting @ReminderID, so ExecuteScalar returns the
            ' key either way.
            If mID = 0 Then
                cmd.CommandText = "insert into Reminders (Name, Days, Text) values (@Name, @Days, @Text); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Reminders set Name=@Name, Days=@Days, Text=@Text where ReminderID=@ReminderID; select @ReminderID"
            End If
            cmd.Parameters.AddWithValue("ReminderID", mID)
            cmd.Parameters.AddWithValue("Name", mName)
            cmd.Parameters.AddWithValue("Days", mDays)
            cmd.Parameters.AddWithValue("Text", mText)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' After an insert, mID goes from 0 to the new key (for example 0 to 17) and
                ' OnIdChanged fires; an update returns the same ID, so nothing fires.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region

    Public Overrides Function ToString() As String
        Return mName
    End Function
End Class
