Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Åpningstid for en ukedag (tabellen OpeningHours), f.eks. fredag 18:00-03:00. En stengetid
''' som ikke er etter åpningstiden er neste dag.
''' </summary>
<PCKClass("Weekday,OpenTime,CloseTime", "Weekday", "Åpningstid", "Åpningstider")>
Public Class OpeningHour
    Inherits ObjectBase

    Private mWeekday As Weekday
    Private mOpenTime As String
    Private mCloseTime As String

    Public Sub New()
        Init()
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Native, "", 100, "Ukedag")>
    Public Property Weekday As Weekday
        Get
            Return mWeekday
        End Get
        Set(value As Weekday)
            ' Every setter re-runs Validate after a real change, so IsValid always reflects the
            ' current weekday and both times together.
            If ChangeProperty(mWeekday, value) Then
                Validate()
                OnPropertyChange("Weekday")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 60, "Åpner")>
    Public Property OpenTime As String
        Get
            Return mOpenTime
        End Get
        Set(value As String)
            If ChangeProperty(mOpenTime, value) Then
                Validate()
                OnPropertyChange("OpenTime")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 60, "Stenger")>
    Public Property CloseTime As String
        Get
            Return mCloseTime
        End Get
        Set(value As String)
            If ChangeProperty(mCloseTime, value) Then
                Validate()
                OnPropertyChange("CloseTime")
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Gyldig med en ukedag og to klokkeslett (tt:mm).
    ''' </summary>
    Private Sub Validate()
        Dim t As TimeSpan
        ' Valid means a weekday other than Unknown and both strings parsing as TimeSpan; t is only
        ' a throwaway target for TryParse.
        SetIsValid(mWeekday <> Weekday.Unknown AndAlso TimeSpan.TryParse(mOpenTime, t) AndAlso TimeSpan.TryParse(mCloseTime, t))
    End Sub

    ''' <summary>
    ''' Åpningsintervallet som tidspunktet ligger i: åpningen samme dag, eller dagen før når den
    ''' varer over midnatt. Ligger tidspunktet utenfor alle åpningstider, er intervallet hele dagen
    ''' (00:00-23:59).
    ''' </summary>
    Public Shared Function GetOpeningInterval(ByVal TimeOfDay As Date) As KeyValuePair(Of Date, Date)
        ' The opening hours are read into one list and scanned for both days, instead of being
        ' queried once per day.
        Dim Hours As New SmartList(Of OpeningHour)(True)
        ' Today is checked first, then yesterday. Yesterday's opening may run past midnight and
        ' cover the given time, as a Friday 18:00-03:00 opening covers Saturday 01:30.
        For Each Day As Date In {TimeOfDay.Date, TimeOfDay.Date.AddDays(-1)}
            ' .NET numbers Sunday 0 and Monday 1. Sunday is mapped to 7, so days run 1-7 from
            ' Monday and are compared with the stored Weekday values.
            Dim DayNo As Integer = If(Day.DayOfWeek = DayOfWeek.Sunday, 7, CInt(Day.DayOfWeek))
            For Each Hour As OpeningHour In Hours
                Dim OpenAt, CloseAt As TimeSpan
                If Hour.Weekday = DayNo AndAlso TimeSpan.TryParse(Hour.OpenTime, OpenAt) AndAlso TimeSpan.TryParse(Hour.CloseTime, CloseAt) Then
                    Dim Opens As Date = Day.Add(OpenAt)
                    Dim Closes As Date = Day.Add(CloseAt)
                    ' A closing time at or before the opening time is moved to the next day. For
                    ' Friday 18:00-03:00 this gives Fri 18:00 to Sat 03:00, and equal times such
                    ' as 08:00-08:00 give a full 24 hours.
                    If Closes <= Opens Then Closes = Closes.AddDays(1)
                    ' The interval includes the opening time but not the closing time, so exactly
                    ' 03:00 Saturday falls outside Friday's interval.
                    If TimeOfDay >= Opens AndAlso TimeOfDay < Closes Then Return New KeyValuePair(Of Date, Date)(Opens, Closes)
                End If
            Next
        Next
        ' When no opening matches, the result is the calendar day of the time from 00:00 to 23:59,
        ' as in the summary.
        Return New KeyValuePair(Of Date, Date)(TimeOfDay.Date, TimeOfDay.Date.AddDays(1).AddMinutes(-1))
    End Function

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("OpeningHourID", "int", True, False, String.Empty),
                New ColumnDef("Weekday", "int", False, False, "0"),
                New ColumnDef("OpenTime", "nvarchar(5)", False),
                New ColumnDef("CloseTime", "nvarchar(5)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "OpeningHourID"
    End Sub

    Protected Overrides Sub ClearMe()
        mWeekday = Weekday.Unknown
        mOpenTime = String.Empty
        mCloseTime = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from OpeningHours where OpeningHourID=@OpeningHourID", SqlCon)
            cmd.Parameters.AddWithValue("OpeningHourID", mID)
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
            ' The filter goes after WHERE, and the sorting by Weekday and OpenTime is always
            ' added, so the filter must not carry its own ORDER BY.
            Dim cmd As New SqlCommand("select OpeningHourID, Weekday, OpenTime, CloseTime from OpeningHours" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by Weekday, OpenTime", SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            ' A NULL weekday is read as 0 before the cast to Weekday.
            mWeekday = CType(IsNull(SqlReader(1), 0), Weekday)
            mOpenTime = IsNull(SqlReader(2), String.Empty)
            mCloseTime = IsNull(SqlReader(3), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' Loaded rows are marked valid directly; Validate is not run on the values read.
            SetIsValid(True)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into OpeningHours (Weekday, OpenTime, CloseTime) values (@Weekday, @OpenTime, @CloseTime); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update OpeningHours set Weekday=@Weekday, OpenTime=@OpenTime, CloseTime=@CloseTime where OpeningHourID=@OpeningHourID; select @OpeningHourID"
            End If
            cmd.Parameters.AddWithValue("OpeningHourID", mID)
            ' The weekday is stored as its integer value, the same value FetchMe casts back.
            cmd.Parameters.AddWithValue("Weekday", CInt(mWeekday))
            cmd.Parameters.AddWithValue("OpenTime", If(mOpenTime, String.Empty))
            cmd.Parameters.AddWithValue("CloseTime", If(mCloseTime, String.Empty))
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                ' The connection is closed in Finally, so a failed insert or update does not leave
                ' it open.
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
