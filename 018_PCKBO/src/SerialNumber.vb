Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Et serienummer på en vare (tabellen SerialNumbers). Det tas inn (InType/InID, f.eks. varemottak
''' eller retur) og ut (OutType/OutID, salg på en ordrelinje); er OutID 0, er det på lager.
''' </summary>
<PCKClass("SerialNumber,Article.ArticleNo,Article.Name", "SerialNumber", "Serienummer", "Serienummer")>
Public Class SerialNumber
    Inherits ObjectBase

    ''' <summary>
    ''' mArticleID is the stored key. mArticle is built from it on first use and dropped again on
    ''' each fetch.
    ''' </summary>
    Private mSerialNumber As String = String.Empty
    Private mArticleID As Integer
    Private mArticle As Article
    Private mInType As SerialNumberInType
    Private mInID As Integer
    Private mOutType As SerialNumberOutType
    Private mOutID As Integer

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Serienummer")>
    Public Property SerialNumber As String
        Get
            Return mSerialNumber
        End Get
        Set(value As String)
            ' The value is trimmed and Nothing becomes empty, so " AB12 " is stored as "AB12", and
            ' a blank entry ends up as the empty string that SaveMe rejects.
            If ChangeProperty(mSerialNumber, If(value, String.Empty).Trim) Then OnPropertyChange("SerialNumber")
        End Set
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Vare")>
    Public ReadOnly Property Article As Article
        Get
            ' The Article is created lazily from mArticleID with SetDenyCreate(True). Its
            ' IdChanged event is hooked, so pointing the article at another ID also updates
            ' mArticleID.
            If mArticle Is Nothing Then
                mArticle = New Article(mArticleID)
                mArticle.SetDenyCreate(True)
                AddHandler mArticle.IdChanged, AddressOf ArticleIdChanged
            End If
            Return mArticle
        End Get
    End Property

    Private Sub ArticleIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        ' Copies the article's new ID into mArticleID; "Article" is announced only if the key
        ' actually changed, for example from 3 to 8.
        If ChangeProperty(mArticleID, mArticle.ID) Then OnPropertyChange("Article")
    End Sub

    <PCKAttribute(PropertyType.Native, "", 80, "Inn-type")>
    Public Property InType As SerialNumberInType
        Get
            Return mInType
        End Get
        Set(value As SerialNumberInType)
            If ChangeProperty(mInType, value) Then OnPropertyChange("InType")
        End Set
    End Property

    ''' <summary>
    ''' InID, OutType and OutID are read-only here; in this class they change only through TakeIn,
    ''' TakeOut, FetchMe and ClearMe.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 60, "Inn-ID", True)>
    Public ReadOnly Property InID As Integer
        Get
            Return mInID
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "", 80, "Ut-type", True)>
    Public ReadOnly Property OutType As SerialNumberOutType
        Get
            Return mOutType
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Ut-ID", True)>
    Public ReadOnly Property OutID As Integer
        Get
            Return mOutID
        End Get
    End Property
#End Region

#Region "Inn og ut"
    ''' <summary>
    ''' Tar serienummeret inn (varemottak, retur ...). Et serienummer som var tatt ut, er på lager
    ''' igjen.
    ''' </summary>
    Public Sub TakeIn(ByVal InType As SerialNumberInType, ByVal InID As Integer)
        Me.InType = InType
        If ChangeProperty(mInID, InID) Then OnPropertyChange("InID")
        If ChangeProperty(mOutType, SerialNumberOutType.None) Then OnPropertyChange("OutType")
        If ChangeProperty(mOutID, 0) Then OnPropertyChange("OutID")
    End Sub

    ''' <summary>
    ''' Tar serienummeret ut (salg). Et serienummer som alt er tatt ut med en annen linje, kan ikke
    ''' tas ut på nytt.
    ''' </summary>
    Public Sub TakeOut(ByVal OutType As SerialNumberOutType, ByVal OutID As Integer)
        ' Repeating TakeOut with the same type and ID passes and changes nothing. Any other target
        ' while OutID is non-zero throws a WarningException naming the serial number; for example,
        ' after going out on 12, TakeOut with the same type and 15 fails.
        If mOutID <> 0 AndAlso (mOutID <> OutID OrElse mOutType <> OutType) Then
            Throw New ComponentModel.WarningException("Serienummer " & mSerialNumber & " er allerede tatt ut")
        End If
        If ChangeProperty(mOutType, OutType) Then OnPropertyChange("OutType")
        If ChangeProperty(mOutID, OutID) Then OnPropertyChange("OutID")
    End Sub
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("SerialNumberID", "int", True, False, String.Empty),
                New ColumnDef("SerialNumber", "nvarchar(100)", False, False, "''"),
                New ColumnDef("ArticleID", "int", False, "Articles", "ArticleID"),
                New ColumnDef("InType", "int", False, False, "0"),
                New ColumnDef("InID", "int", False),
                New ColumnDef("OutType", "int", False, False, "0"),
                New ColumnDef("OutID", "int", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "SerialNumberID"
    End Sub

    ''' <summary>
    ''' Resets every field. An existing Article object is cleared in place rather than replaced, so
    ''' the IdChanged handler stays attached.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mSerialNumber = String.Empty
        mArticleID = 0
        If mArticle IsNot Nothing Then mArticle.Clear()
        mInType = SerialNumberInType.None
        mInID = 0
        mOutType = SerialNumberOutType.None
        mOutID = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from SerialNumbers where SerialNumberID=@SerialNumberID", SqlCon)
            cmd.Parameters.AddWithValue("SerialNumberID", mID)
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
            ' The default order is by the SerialNumber text, not by the key, unless the filter
            ' supplies its own order by. If(filter, "") lets a Nothing filter pass the check.
            Dim cmd As New SqlCommand("select SerialNumberID, SerialNumber, ArticleID, InType, InID, OutType, OutID from SerialNumbers" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(If(filter, "").ToLower.Contains("order by"), "", " order by SerialNumber"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mSerialNumber = IsNull(SqlReader(1), String.Empty)
            mArticleID = IsNull(SqlReader(2), 0)
            ' InType and OutType are stored as int and assigned back to the enum fields.
            mInType = IsNull(SqlReader(3), 0)
            mInID = IsNull(SqlReader(4), 0)
            mOutType = IsNull(SqlReader(5), 0)
            mOutID = IsNull(SqlReader(6), 0)
            ' Dropping mArticle makes the Article property rebuild it from the newly read
            ' mArticleID on next use.
            mArticle = Nothing
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' This check runs before any connection is opened; because the setter trims, a serial
        ' number of only spaces also fails here.
        If mSerialNumber = String.Empty Then Throw New ComponentModel.WarningException("Serienummeret mangler")
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into SerialNumbers (SerialNumber, ArticleID, InType, InID, OutType, OutID) values (@SerialNumber, @ArticleID, @InType, @InID, @OutType, @OutID); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update SerialNumbers set SerialNumber=@SerialNumber, ArticleID=@ArticleID, InType=@InType, InID=@InID, OutType=@OutType, OutID=@OutID where SerialNumberID=@SerialNumberID; select @SerialNumberID"
            End If
            cmd.Parameters.AddWithValue("SerialNumberID", mID)
            cmd.Parameters.AddWithValue("SerialNumber", mSerialNumber)
            ' Zero keys are written as NULL, and FetchMe reads NULL back through IsNull as 0, so 0
            ' and NULL stand for the same state; for example, OutID 0 means in stock.
            cmd.Parameters.AddWithValue("ArticleID", If(mArticleID = 0, CObj(DBNull.Value), mArticleID))
            ' Enum values are sent as their int values.
            cmd.Parameters.AddWithValue("InType", CInt(mInType))
            cmd.Parameters.AddWithValue("InID", If(mInID = 0, CObj(DBNull.Value), mInID))
            cmd.Parameters.AddWithValue("OutType", CInt(mOutType))
            cmd.Parameters.AddWithValue("OutID", If(mOutID = 0, CObj(DBNull.Value), mOutID))
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' ExecuteScalar returns the new identity after an insert or @SerialNumberID after
                ' an update; only a changed key raises OnIdChanged.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
