Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En vare (tabellen Articles). Her står prisene og bokføringsgruppen som mva-skjermbildet bruker; resten av
''' varens egenskaper kommer med skjermbildene som bruker dem.
''' </summary>
<PCKClass("SalesPrice", "", "Vare", "Varer")>
Public Class Article
    Inherits ObjectBase

    Private mNetPrice As Decimal
    Private mAlternativePrice2 As Decimal
    Private mPostingGroupID As Integer
    Private mPostingGroup As PostingGroup

    Public Sub New()
        Init()
    End Sub

#Region "Propertys"
    ''' <summary>
    ''' Utsalgspris uten mva.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Nettopris")>
    Public Property NetPrice As Decimal
        Get
            Return mNetPrice
        End Get
        Set(value As Decimal)
            If ChangeProperty(mNetPrice, value) Then
                OnPropertyChange("NetPrice")
                OnPropertyChange("SalesPrice")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Utsalgspris med mva etter bokføringsgruppens sats (Vat1); settes den, regnes nettoprisen ut.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Utsalgspris")>
    Public Property SalesPrice As Decimal
        Get
            Return mNetPrice * (1 + PostingGroup.Vat1.Percentage / 100)
        End Get
        Set(value As Decimal)
            NetPrice = value / (1 + PostingGroup.Vat1.Percentage / 100)
        End Set
    End Property

    ''' <summary>
    ''' Alternativ pris uten mva (med alternativ sats, Vat2).
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "n2", 80, "Alternativ pris")>
    Public Property AlternativePrice2 As Decimal
        Get
            Return mAlternativePrice2
        End Get
        Set(value As Decimal)
            If ChangeProperty(mAlternativePrice2, value) Then
                OnPropertyChange("AlternativePrice2")
                OnPropertyChange("AlternativePrice2WithVat")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 80, "Alternativ pris ink. mva", True)>
    Public ReadOnly Property AlternativePrice2WithVat As Decimal
        Get
            Return mAlternativePrice2 * (1 + PostingGroup.Vat2.Percentage / 100)
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Bokføringsgruppe")>
    Public ReadOnly Property PostingGroup As PostingGroup
        Get
            If mPostingGroup Is Nothing Then
                mPostingGroup = New PostingGroup(mPostingGroupID)
                mPostingGroup.SetDenyCreate(True)
                AddHandler mPostingGroup.IdChanged, AddressOf PostingGroupIdChanged
            End If
            Return mPostingGroup
        End Get
    End Property

    Private Sub PostingGroupIdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        If ChangeProperty(mPostingGroupID, mPostingGroup.ID) Then
            OnPropertyChange("PostingGroup")
            OnPropertyChange("SalesPrice")
        End If
    End Sub
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ArticleID", "int", True, False, String.Empty),
                New ColumnDef("NetPrice", "decimal(18,4)", False, False, "0"),
                New ColumnDef("AlternativePrice2", "decimal(18,4)", False, False, "0"),
                New ColumnDef("PostingGroupID", "int", False, "PostingGroups", "PostingGroupID")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ArticleID"
    End Sub

    Protected Overrides Sub ClearMe()
        mNetPrice = 0
        mAlternativePrice2 = 0
        mPostingGroupID = 0
        If mPostingGroup IsNot Nothing Then mPostingGroup.Clear()
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Articles where ArticleID=@ArticleID", SqlCon)
            cmd.Parameters.AddWithValue("ArticleID", mID)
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
            Dim cmd As New SqlCommand("select ArticleID, NetPrice, AlternativePrice2, PostingGroupID from Articles" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by ArticleID", SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mNetPrice = IsNull(SqlReader(1), 0D)
            mAlternativePrice2 = IsNull(SqlReader(2), 0D)
            mPostingGroupID = IsNull(SqlReader(3), 0)
            mPostingGroup = Nothing
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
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
                cmd.CommandText = "insert into Articles (NetPrice, AlternativePrice2, PostingGroupID) values (@NetPrice, @AlternativePrice2, @PostingGroupID); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Articles set NetPrice=@NetPrice, AlternativePrice2=@AlternativePrice2, PostingGroupID=@PostingGroupID where ArticleID=@ArticleID; select @ArticleID"
            End If
            cmd.Parameters.AddWithValue("ArticleID", mID)
            cmd.Parameters.AddWithValue("NetPrice", mNetPrice)
            cmd.Parameters.AddWithValue("AlternativePrice2", mAlternativePrice2)
            cmd.Parameters.AddWithValue("PostingGroupID", If(mPostingGroupID = 0, CObj(DBNull.Value), mPostingGroupID))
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
