Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Varegruppe (tabellen MainGroups), med alternativene (ArticleGroupAlternatives) som kan velges
''' til varene i gruppen.
''' </summary>
<PCKClass("MainGroupNo,Name,Alternatives", "Name", "Varegruppe", "Varegrupper")>
Public Class MainGroup
    Inherits ObjectBase

    ''' <summary>
    ''' Keeps a group number and name in the MainGroups table, together with a list of
    ''' ArticleGroupAlternative items that is created only on first use. A change reported by that
    ''' list marks the group as modified. FetchMe and ClearMe drop the list so it is built again
    ''' when next read. DeleteMe removes the alternatives before the group row on one open
    ''' connection. SaveMe writes the group row first and then calls AcceptChanges on the list, but
    ''' only if the list was loaded.
    ''' </summary>
    Private mMainGroupNo As String = String.Empty
    Private mName As String = String.Empty
    ''' <summary>
    ''' WithEvents lets the handler below receive IsChangedChanged from whichever list is currently
    ''' assigned.
    ''' </summary>
    Private WithEvents mAlternatives As SmartList(Of ArticleGroupAlternative)

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En ulagret gruppe med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        Me.New()
        mName = Name
    End Sub

    Public Overrides Function ToString() As String
        Return mName
    End Function

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 80, "Varegruppenr")>
    Public Property MainGroupNo As String
        Get
            Return mMainGroupNo
        End Get
        Set(value As String)
            If ChangeProperty(mMainGroupNo, value) Then OnPropertyChange("MainGroupNo")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            If ChangeProperty(mName, value) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(value))
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Alternativene lagres sammen med gruppen.
    ''' </summary>
    <PCKAttribute(PropertyType.List, "", 100, "Alternativer", False, True)>
    Public ReadOnly Property Alternatives As SmartList(Of ArticleGroupAlternative)
        Get
            ' The second argument tells the list whether the group already has a database ID. A
            ' list created before the first save gets False and keeps it until the next fetch or
            ' clear.
            If mAlternatives Is Nothing Then mAlternatives = New SmartList(Of ArticleGroupAlternative)(Me, mID > 0)
            Return mAlternatives
        End Get
    End Property

    Private Sub mAlternatives_IsChangedChanged(sender As Object, e As IsChangedChangedEventArgs) Handles mAlternatives.IsChangedChanged
        ' Only a change to True is passed on. The list going back to unchanged does not clear the
        ' group's own changed state.
        If e.NewState Then
            SetObjectState(IObjectBase.ObjectStateEnum.Modified)
            SetIsChanged(True)
        End If
    End Sub
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("MainGroupID", "int", True, False, String.Empty),
                New ColumnDef("MainGroupNo", "nvarchar(20)", False),
                New ColumnDef("Name", "nvarchar(50)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "MainGroupID"
    End Sub

    Protected Overrides Sub ClearMe()
        mMainGroupNo = String.Empty
        mName = String.Empty
        ' Drops the list so the next read of Alternatives builds a new one.
        mAlternatives = Nothing
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Deletes the dependent alternatives first, then the group row.
        Using cmd As New SqlCommand("delete from ArticleGroupAlternatives where MainGroupID=@MainGroupID", SqlCon)
            cmd.Parameters.AddWithValue("MainGroupID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
                ' The same command and its bound MainGroupID parameter are reused for the second
                ' statement.
                cmd.CommandText = "delete from MainGroups where MainGroupID=@MainGroupID"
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
            ' Uses the same filter rules as the other classes: the filter goes after "where", and
            ' "order by MainGroupID" is added unless the filter contains "order by".
            Dim cmd As New SqlCommand("select MainGroupID, MainGroupNo, Name from MainGroups" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by MainGroupID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mMainGroupNo = IsNull(SqlReader(1), String.Empty)
            mName = IsNull(SqlReader(2), String.Empty)
            ' Alternativene hentes på nytt neste gang de brukes.
            mAlternatives = Nothing
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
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
            ' An ID of 0 inserts and returns the new identity; otherwise the update returns the
            ' same ID.
            If mID = 0 Then
                cmd.CommandText = "insert into MainGroups (MainGroupNo, Name) values (@MainGroupNo, @Name); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update MainGroups set MainGroupNo=@MainGroupNo, Name=@Name where MainGroupID=@MainGroupID; select @MainGroupID"
            End If
            cmd.Parameters.AddWithValue("MainGroupID", mID)
            cmd.Parameters.AddWithValue("MainGroupNo", If(mMainGroupNo, String.Empty))
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' Runs after the group row is written and the connection closed. If the list was never
        ' read, it is not touched.
        If mAlternatives IsNot Nothing Then mAlternatives.AcceptChanges()
    End Sub
#End Region
End Class
