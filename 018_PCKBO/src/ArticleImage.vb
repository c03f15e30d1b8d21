Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Et ekstrabilde av en vare, eventuelt for én farge (tabellen ArticleImages). Ekstrabildene ligger
''' i en egen bildedatabase: den aktive databasen med "Images" etter navnet (f.eks. ButikkImages).
''' </summary>
<PCKClass("ColorId", "ColorId", "Varebilde", "Varebilder")>
Public Class ArticleImage
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' The owning article, set only by the constructor that takes one. SaveMe copies its ID into
    ''' mArticleID just before writing, so an article saved after the image was added still supplies
    ''' its current ID.
    ''' </summary>
    Private mArticle As Article
    ''' <summary>
    ''' The ArticleID read from the table. SaveMe writes it unchanged when no owning article is set.
    ''' </summary>
    Private mArticleID As Integer
    Private mColorId As Integer
    ''' <summary>
    ''' The decoded picture, or Nothing when the Picture column is NULL.
    ''' </summary>
    Private mImage As Drawing.Image

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal Article As Article)
        Me.New()
        mArticle = Article
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Native, "", 60, "Farge-ID")>
    Public Property ColorId As Integer
        Get
            Return mColorId
        End Get
        Set(value As Integer)
            If ChangeProperty(mColorId, value) Then OnPropertyChange("ColorId")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 100, "Bilde")>
    Public Property Image As Drawing.Image
        Get
            Return mImage
        End Get
        Set(value As Drawing.Image)
            ' Unlike the other setters, this one does not compare against the old value. Any
            ' assignment, even of the same image, marks the object modified and changed.
            mImage = value
            SetObjectState(IObjectBase.ObjectStateEnum.Modified)
            SetIsChanged(True)
            OnPropertyChange("Image")
        End Set
    End Property

    ''' <summary>
    ''' Tilkoblingen til bildedatabasen (den aktive databasen + "Images").
    ''' </summary>
    Friend Shared ReadOnly Property ImageDatabase As String
        Get
            ' Starts from the active connection string and appends "Images" to the catalog only. A
            ' catalog named Butikk becomes ButikkImages, with server and login unchanged.
            Dim cb As New SqlConnectionStringBuilder(Database.CurrentDatabase)
            cb.InitialCatalog &= "Images"
            Return cb.ConnectionString
        End Get
    End Property

    ''' <summary>
    ''' Sann når bildedatabasen finnes og har tabellen ArticleImages.
    ''' </summary>
    Public Shared ReadOnly Property ImageDatabaseAvailiable As Boolean
        Get
            Try
                Using dbc As New SqlConnection(ImageDatabase)
                    ' "where 1=0" returns no rows but still fails when the image database or its
                    ' ArticleImages table is missing. That failure arrives as a SqlException and
                    ' yields False; other exception types are not caught. Each read of this
                    ' property opens a fresh connection, and FillChild and SaveMe read it on every
                    ' first fill and every save.
                    Using cmd As New SqlCommand("select count(*) from ArticleImages where 1=0", dbc)
                        dbc.Open()
                        cmd.ExecuteScalar()
                        Return True
                    End Using
                End Using
            Catch ex As SqlException
                Return False
            End Try
        End Get
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ArticleImageId", "int", True, False, String.Empty),
                New ColumnDef("ArticleID", "int", False, False, "0"),
                New ColumnDef("ColorId", "int", False, False, "0"),
                New ColumnDef("Picture", "varbinary(max)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ArticleImageId"
    End Sub

    Protected Overrides Sub ClearMe()
        mArticleID = 0
        mColorId = 0
        mImage = Nothing
    End Sub

    Protected Overrides Sub DeleteMe()
        ' Deletes through its own connection to the image database rather than the shared SqlCon.
        ' The Using blocks close it afterwards.
        Using dbc As New SqlConnection(ImageDatabase)
            Using cmd As New SqlCommand("delete from ArticleImages where ArticleImageId=@ArticleImageId", dbc)
                cmd.Parameters.AddWithValue("ArticleImageId", mID)
                dbc.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ' The reader is opened with CommandBehavior.CloseConnection, so this local connection
            ' closes when ReadRow closes the reader. No ordering is added to the filtered select.
            Dim dbc As New SqlConnection(ImageDatabase)
            dbc.Open()
            Dim cmd As New SqlCommand("select ArticleImageId, ArticleID, ColorId, Picture from ArticleImages" & If(String.IsNullOrEmpty(filter), "", " where " & filter), dbc)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Return ReadRow(SqlReader, closeReader)
    End Function

    ''' <summary>
    ''' Fyller ekstrabildene til en vare (tom liste når bildedatabasen mangler).
    ''' </summary>
    Private Function FillChild(ByRef SqlDataReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        If SqlDataReader Is Nothing Then
            ' When the image database is missing, the first call returns False with the reader
            ' still Nothing, so the article gets an empty image list instead of an error.
            If Not ImageDatabaseAvailiable Then Return False
            Dim dbc As New SqlConnection(ImageDatabase)
            dbc.Open()
            Dim cmd As New SqlCommand("select ArticleImageId, ArticleID, ColorId, Picture from ArticleImages where ArticleID=@ArticleID order by ArticleImageId", dbc)
            cmd.Parameters.AddWithValue("ArticleID", Parent.ID)
            SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' Later calls reuse the same reader. closeReader False keeps it open until Read finds no
        ' more rows.
        Return ReadRow(SqlDataReader, False)
    End Function

    ''' <summary>
    ''' Row reading shared by FetchMe and FillChild. Both pass a reader positioned before the next
    ''' row, and the column order must match their selects.
    ''' </summary>
    Private Function ReadRow(ByVal SqlReader As SqlDataReader, ByVal closeReader As Boolean) As Boolean
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mArticleID = IsNull(SqlReader(1), 0)
            mColorId = IsNull(SqlReader(2), 0)
            ' The bytes are decoded through a MemoryStream that is left open. Image.FromStream
            ' needs its stream to stay readable for as long as the image is used.
            mImage = If(IsDBNull(SqlReader(3)), Nothing, Drawing.Image.FromStream(New IO.MemoryStream(DirectCast(SqlReader(3), Byte()))))
            SetIsValid(True)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader, and with it the image database connection, is closed either on request or
        ' once the rows run out.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' Before any SQL runs, saving stops with a WarningException when the image database is
        ' missing.
        If Not ImageDatabaseAvailiable Then Throw New ComponentModel.WarningException("Bildedatabasen for ekstrabilder finnes ikke")
        If mArticle IsNot Nothing Then mArticleID = mArticle.ID
        Using dbc As New SqlConnection(ImageDatabase)
            Using cmd As SqlCommand = dbc.CreateCommand
                If mID = 0 Then
                    cmd.CommandText = "insert into ArticleImages (ArticleID, ColorId, Picture) values (@ArticleID, @ColorId, @Picture); select cast(scope_identity() as int)"
                Else
                    cmd.CommandText = "update ArticleImages set ArticleID=@ArticleID, ColorId=@ColorId, Picture=@Picture where ArticleImageId=@ArticleImageId; select @ArticleImageId"
                End If
                cmd.Parameters.AddWithValue("ArticleImageId", mID)
                cmd.Parameters.AddWithValue("ArticleID", mArticleID)
                cmd.Parameters.AddWithValue("ColorId", mColorId)
                ' A missing picture is sent as a NULL explicitly typed VarBinary with size -1,
                ' which means max, to match the varbinary(max) column.
                If mImage Is Nothing Then
                    cmd.Parameters.Add("Picture", SqlDbType.VarBinary, -1).Value = DBNull.Value
                Else
                    Using ms As New IO.MemoryStream
                        ' The image is saved in its own format. An in-memory bitmap, one built in
                        ' code rather than loaded from a file, reports MemoryBmp and is stored as
                        ' PNG instead.
                        mImage.Save(ms, If(mImage.RawFormat.Guid = Drawing.Imaging.ImageFormat.MemoryBmp.Guid, Drawing.Imaging.ImageFormat.Png, mImage.RawFormat))
                        cmd.Parameters.Add("Picture", SqlDbType.VarBinary, -1).Value = ms.ToArray
                    End Using
                End If
                dbc.Open()
                Dim oldID = mID
                ' An insert returns the new identity and raises OnIdChanged. An update echoes the
                ' existing key back.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            End Using
        End Using
    End Sub
#End Region
End Class
