Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Varegruppe 2 (tabellen ArticleGroup2s), med ordrelinjeregelen som gjelder for varene i gruppen.
''' </summary>
<PCKClass("ArticleGroup2No,Name,OrderLineRule", "Name", "Varegruppe 2", "Varegrupper 2")>
Public Class ArticleGroup2
    Inherits ObjectBase

    ''' <summary>
    ''' A free-text group number, limited to nvarchar(20) by Columns.
    ''' </summary>
    Private mArticleGroup2No As String = String.Empty
    Private mName As String = String.Empty
    ''' <summary>
    ''' The foreign key to OrderLineRules. The value 0 means no rule; SaveMe writes it as NULL, and
    ''' FetchMe reads NULL back as 0.
    ''' </summary>
    Private mOrderLineRuleID As Integer
    ''' <summary>
    ''' This rule object is created lazily from mOrderLineRuleID on first access. FetchMe sets it to
    ''' Nothing so the next access rebuilds it for the newly loaded ID.
    ''' </summary>
    Private mOrderLineRule As OrderLineRule

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' Et ulagret objekt med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        ' Assigns mName directly, so no change notice or validity update is raised.
        Me.New()
        mName = Name
    End Sub

    ''' <summary>
    ''' Lists and drop-downs that call ToString show the group's name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mName
    End Function

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 80, "Varegruppe 2-nr")>
    Public Property ArticleGroup2No As String
        Get
            Return mArticleGroup2No
        End Get
        Set(value As String)
            If ChangeProperty(mArticleGroup2No, value) Then OnPropertyChange("ArticleGroup2No")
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
    ''' On first access, builds the rule from the stored ID, passes True to SetDenyCreate, and
    ''' subscribes to the rule's IdChanged event. After that, choosing another rule through this
    ''' object flows back into mOrderLineRuleID.
    ''' </summary>
    <PCKAttribute(PropertyType.PCKObject, "", 120, "Ordrelinjeregel")>
    Public ReadOnly Property OrderLineRule As OrderLineRule
        Get
            If mOrderLineRule Is Nothing Then
                mOrderLineRule = New OrderLineRule(mOrderLineRuleID)
                mOrderLineRule.SetDenyCreate(True)
                AddHandler mOrderLineRule.IdChanged, AddressOf OrderLineRuleIdChanged
            End If
            Return mOrderLineRule
        End Get
    End Property

    Private Sub OrderLineRuleIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        ' Copies the rule's current ID into the key field. The OrderLineRule change notice is
        ' raised only when ChangeProperty returns True.
        If ChangeProperty(mOrderLineRuleID, mOrderLineRule.ID) Then OnPropertyChange("OrderLineRule")
    End Sub
#End Region

#Region "Database"
    ''' <summary>
    ''' OrderLineRuleID references OrderLineRules.OrderLineRuleID.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ArticleGroup2ID", "int", True, False, String.Empty),
                New ColumnDef("ArticleGroup2No", "nvarchar(20)", False),
                New ColumnDef("Name", "nvarchar(50)", False),
                New ColumnDef("OrderLineRuleID", "int", False, "OrderLineRules", "OrderLineRuleID")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ArticleGroup2ID"
    End Sub

    Protected Overrides Sub ClearMe()
        mArticleGroup2No = String.Empty
        mName = String.Empty
        mOrderLineRuleID = 0
        ' The existing rule object is cleared rather than dropped, so its IdChanged handler stays
        ' attached.
        If mOrderLineRule IsNot Nothing Then mOrderLineRule.Clear()
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from ArticleGroup2s where ArticleGroup2ID=@ArticleGroup2ID", SqlCon)
            cmd.Parameters.AddWithValue("ArticleGroup2ID", mID)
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
            ' When a filter is given, it is appended after " where ". Key ordering is added unless
            ' the filter already holds "order by"; a Nothing filter always gets the default
            ' ordering.
            Dim cmd As New SqlCommand("select ArticleGroup2ID, ArticleGroup2No, Name, OrderLineRuleID from ArticleGroup2s" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by ArticleGroup2ID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mArticleGroup2No = IsNull(SqlReader(1), String.Empty)
            mName = IsNull(SqlReader(2), String.Empty)
            ' A NULL rule column becomes 0, the same "no rule" value that SaveMe turns back into
            ' NULL.
            mOrderLineRuleID = IsNull(SqlReader(3), 0)
            ' Regelen hentes på nytt neste gang den brukes.
            mOrderLineRule = Nothing
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(True)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader stays open for further rows unless closeReader is set or the rows are
        ' exhausted.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' An ID of 0 means insert and return the new identity; otherwise update and select the
            ' same ID, so ExecuteScalar always yields the key.
            If mID = 0 Then
                cmd.CommandText = "insert into ArticleGroup2s (ArticleGroup2No, Name, OrderLineRuleID) values (@ArticleGroup2No, @Name, @OrderLineRuleID); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ArticleGroup2s set ArticleGroup2No=@ArticleGroup2No, Name=@Name, OrderLineRuleID=@OrderLineRuleID where ArticleGroup2ID=@ArticleGroup2ID; select @ArticleGroup2ID"
            End If
            cmd.Parameters.AddWithValue("ArticleGroup2ID", mID)
            cmd.Parameters.AddWithValue("ArticleGroup2No", If(mArticleGroup2No, String.Empty))
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            ' An unset rule (0) is stored as NULL. CObj is needed so both branches of If share the
            ' Object type.
            cmd.Parameters.AddWithValue("OrderLineRuleID", If(mOrderLineRuleID = 0, CObj(DBNull.Value), mOrderLineRuleID))
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' ExecuteScalar returns the key from either statement; IdChanged fires only after
                ' an insert gives a new ID.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
