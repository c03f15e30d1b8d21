Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Et varetillegg på en vare (tabellen ArticleAdditions): et valg som gis når varen selges, med
''' varene (eller varegruppene) som kan legges til (ArticleAdditionLines).
''' </summary>
<PCKClass("SortOrder,AdditionType,Info", "SortOrder", "Varetillegg", "Varetillegg")>
Public Class ArticleAddition
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' Parent article, set by the constructor or by FillChild. When it is set, Error and SaveMe
    ''' read its current ID rather than mArticleID. An addition created for an unsaved article
    ''' therefore still gets the article's ID once that article has been saved.
    ''' </summary>
    Private mArticle As Article
    Private mArticleID As Integer
    Private mInfo As String = String.Empty
    Private mSortOrder As Integer
    Private mAdditionType As Integer
    ''' <summary>
    ''' Created on first read of ArticleAdditionLines. ClearMe and FetchMe touch it only if it
    ''' already exists, so lines are not read from the database until someone asks for them.
    ''' </summary>
    Private mArticleAdditionLines As SmartList(Of ArticleAdditionLine)

    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' The article's ID is copied here; if the article is not saved yet this is 0, and SaveMe
    ''' refreshes it from mArticle.
    ''' </summary>
    Public Sub New(ByVal Article As Article)
        Me.New()
        mArticle = Article
        mArticleID = Article.ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 200, "Tekst")>
    Public Property Info As String
        Get
            Return mInfo
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string, in line with the not-null '' default of the
            ' Info column.
            If ChangeProperty(mInfo, If(value, String.Empty)) Then OnPropertyChange("Info")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0", 50, "Sortering")>
    Public Property SortOrder As Integer
        Get
            Return mSortOrder
        End Get
        Set(value As Integer)
            If ChangeProperty(mSortOrder, value) Then OnPropertyChange("SortOrder")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0", 50, "Type")>
    Public Property AdditionType As Integer
        Get
            Return mAdditionType
        End Get
        Set(value As Integer)
            If ChangeProperty(mAdditionType, value) Then OnPropertyChange("AdditionType")
        End Set
    End Property

    <PCKAttribute(PropertyType.List, "", 100, "Linjer")>
    Public ReadOnly Property ArticleAdditionLines As SmartList(Of ArticleAdditionLine)
        Get
            If mArticleAdditionLines Is Nothing Then
                ' The second argument tells the list whether this addition already has a row (mID
                ' > 0); a new addition has no saved lines.
                mArticleAdditionLines = New SmartList(Of ArticleAdditionLine)(Me, mID > 0)
                ' A line turning changed marks the whole addition Modified and changed, so edits
                ' made only to lines still make the parent count as changed; a change back to
                ' unchanged is ignored here.
                AddHandler mArticleAdditionLines.IsChangedChanged, Sub(s, e) If e.NewState Then SetObjectState(IObjectBase.ObjectStateEnum.Modified) : SetIsChanged(True)
            End If
            Return mArticleAdditionLines
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Feil", True)>
    Public ReadOnly Property [Error] As String
        Get
            ' The live parent's ID is preferred over the stored ArticleID; 0 means the article has
            ' no row yet, so the addition has nothing to point at.
            If If(mArticle Is Nothing, mArticleID, mArticle.ID) = 0 Then Return "Varen er ikke lagret"
            Return String.Empty
        End Get
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' Table layout: identity key, ArticleID as a reference to Articles.ArticleID, and
            ' not-null columns with defaults for the rest.
            Return New ColumnDef() {
                New ColumnDef("ArticleAdditionID", "int", True, False, String.Empty),
                New ColumnDef("ArticleID", "int", False, "Articles", "ArticleID"),
                New ColumnDef("Info", "nvarchar(200)", False, False, "''"),
                New ColumnDef("SortOrder", "int", False, False, "0"),
                New ColumnDef("AdditionType", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ArticleAdditionID"
    End Sub

    Protected Overrides Sub ClearMe()
        mArticleID = 0
        mInfo = String.Empty
        mSortOrder = 0
        mAdditionType = 0
        ' The existing list is emptied in place, keeping the IsChangedChanged handler attached.
        If mArticleAdditionLines IsNot Nothing Then mArticleAdditionLines.Clear()
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Both deletes run as one batch, lines first, since the line rows hold this addition's ID.
        Using cmd As New SqlCommand("delete from ArticleAdditionLines where ArticleAdditionID=@ID; delete from ArticleAdditions where ArticleAdditionID=@ID", SqlCon)
            cmd.Parameters.AddWithValue("ID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    Private Function FillChild(ByRef SqlReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        mArticle = DirectCast(Parent, Article)
        ' Reads the next addition of the parent article from a reader shared with its siblings;
        ' closeReader is False so the caller can keep reading.
        Return FetchMe(SqlReader, "ArticleID=" & Parent.ID, False)
    End Function

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        ' Without a reader a query of its own is run, ordered by SortOrder and then ID.
        ' CloseConnection closes the connection together with the reader.
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select ArticleAdditionID, ArticleID, Info, SortOrder, AdditionType from ArticleAdditions" & If(String.IsNullOrWhiteSpace(filter), "", " where " & filter) & " order by SortOrder, ArticleAdditionID", SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mArticleID = IsNull(SqlReader(1), 0)
            mInfo = IsNull(SqlReader(2), String.Empty)
            mSortOrder = IsNull(SqlReader(3), 0)
            mAdditionType = IsNull(SqlReader(4), 0)
            ' Lines are reloaded only if the list was already created; otherwise they load on
            ' first access.
            If mArticleAdditionLines IsNot Nothing Then mArticleAdditionLines.Fill(Me)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' IdChanged is raised only when a different row is loaded, e.g. 0 to 12 on a first
            ' fetch, not when row 12 is read again.
            If oldID <> mID Then OnIdChanged()
            ' An empty property name signals that every property may have changed.
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed when asked to, or when no row is left, so a caller looping until
        ' False does not leave it open.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        If mArticle IsNot Nothing Then mArticleID = mArticle.ID
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                ' The insert returns the new identity via scope_identity and the update echoes
                ' @ID, so ExecuteScalar yields the row ID in both cases.
                cmd.CommandText = "insert into ArticleAdditions (ArticleID, Info, SortOrder, AdditionType) values (@ArticleID, @Info, @SortOrder, @AdditionType); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ArticleAdditions set ArticleID=@ArticleID, Info=@Info, SortOrder=@SortOrder, AdditionType=@AdditionType where ArticleAdditionID=@ID; select @ID"
            End If
            cmd.Parameters.AddWithValue("ID", mID)
            cmd.Parameters.AddWithValue("ArticleID", mArticleID)
            cmd.Parameters.AddWithValue("Info", mInfo)
            cmd.Parameters.AddWithValue("SortOrder", mSortOrder)
            cmd.Parameters.AddWithValue("AdditionType", mAdditionType)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' Reached after mID holds the saved row's ID, so a newly inserted addition has its ID
        ' before its lines are handled.
        ArticleAdditionLines.AcceptChanges()
    End Sub
#End Region
End Class
