Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En vare som inngår i en plukk og miks-rabatt (tabellen ComboDiscountLines).
''' </summary>
<PCKClass("Article.ArticleNo,Article.Name", "", "Plukk og miks-vare", "Plukk og miks-varer")>
Public Class ComboDiscountLine
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' Parent discount for this line. When it is set, SaveMe copies its current ID into
    ''' mComboDiscountID, so a line created before its discount was first saved still gets the
    ''' discount's final key.
    ''' </summary>
    Private mComboDiscount As ComboDiscount
    Private mComboDiscountID As Integer
    ''' <summary>
    ''' mArticleID is the stored key. mArticle is a cached Article built from it on first access to
    ''' Article, and FetchMe and ClearMe reset it to Nothing so it is rebuilt for the new key.
    ''' </summary>
    Private mArticleID As Integer
    Private mArticle As Article

    ''' <summary>
    ''' A new line starts invalid because it has no article yet. Error reports "Vare mangler" until
    ''' mArticleID is non-zero.
    ''' </summary>
    Public Sub New()
        Init()
        SetIsValid(False)
    End Sub

    ''' <summary>
    ''' The parent's ID is copied here for lines read back before a save. SaveMe refreshes it from
    ''' the parent object.
    ''' </summary>
    Public Sub New(ByVal ComboDiscount As ComboDiscount)
        Me.New()
        mComboDiscount = ComboDiscount
        mComboDiscountID = ComboDiscount.ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.PCKObject, "", 200, "Vare", False, True)>
    Public ReadOnly Property Article As Article
        Get
            ' The article is created lazily with SetDenyCreate(True). Its IdChanged handler copies
            ' the new ID into mArticleID, and only when ChangeProperty reports a real change does
            ' it recompute validity from Error and raise Article.
            If mArticle Is Nothing Then
                mArticle = New Article(mArticleID)
                mArticle.SetDenyCreate(True)
                AddHandler mArticle.IdChanged, Sub(s, e)
                                                   If ChangeProperty(mArticleID, mArticle.ID) Then
                                                       SetIsValid([Error] = String.Empty)
                                                       OnPropertyChange("Article")
                                                   End If
                                               End Sub
            End If
            Return mArticle
        End Get
    End Property

    ''' <summary>
    ''' Gives the raw key without building the Article object that the public property would create.
    ''' </summary>
    Friend ReadOnly Property ArticleID As Integer
        Get
            Return mArticleID
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Feil", True)>
    Public ReadOnly Property [Error] As String
        Get
            ' The only rule checked is a non-zero article key. FetchMe and the article handler
            ' derive IsValid from this text being empty.
            If mArticleID = 0 Then Return "Vare mangler"
            Return String.Empty
        End Get
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' Read by Convert.CheckDatabase through Database.UpdateTable for the ComboDiscountLines table.
    ''' The last two entries name ComboDiscounts and Articles with their key columns.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ComboDiscountLineID", "int", True, False, String.Empty),
                New ColumnDef("ComboDiscountID", "int", False, "ComboDiscounts", "ComboDiscountID"),
                New ColumnDef("ArticleID", "int", False, "Articles", "ArticleID")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ComboDiscountLineID"
    End Sub

    Protected Overrides Sub ClearMe()
        mComboDiscountID = 0
        mArticleID = 0
        mArticle = Nothing
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from ComboDiscountLines where ComboDiscountLineID=@ID", SqlCon)
            cmd.Parameters.AddWithValue("ID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Stores the parent so a later SaveMe uses its ID, then reads with a filter on the parent's
    ''' key. Passing False keeps the reader open, so the caller can call again for each further row.
    ''' </summary>
    Private Function FillChild(ByRef SqlReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        mComboDiscount = DirectCast(Parent, ComboDiscount)
        Return FetchMe(SqlReader, "ComboDiscountID=" & Parent.ID, False)
    End Function

    ''' <summary>
    ''' Opens a reader only when none is passed in, ordered by key. Each call then reads one row.
    ''' For example, a discount with ID 7 gives "where ComboDiscountID=7 order by
    ''' ComboDiscountLineID".
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select ComboDiscountLineID, ComboDiscountID, ArticleID from ComboDiscountLines" & If(String.IsNullOrWhiteSpace(filter), "", " where " & filter) & " order by ComboDiscountLineID", SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            ' The old key is kept so OnIdChanged fires only when the row read has a different key
            ' than before.
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mComboDiscountID = IsNull(SqlReader(1), 0)
            mArticleID = IsNull(SqlReader(2), 0)
            mArticle = Nothing
            SetIsValid([Error] = String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' With CommandBehavior.CloseConnection, closing the reader also closes the connection.
        ' This happens on request or once no rows are left.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        If mComboDiscount IsNot Nothing Then mComboDiscountID = mComboDiscount.ID
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' A zero mID inserts and returns scope_identity(). An update selects @ID back, so
            ' ExecuteScalar yields the row key in both cases.
            If mID = 0 Then
                cmd.CommandText = "insert into ComboDiscountLines (ComboDiscountID, ArticleID) values (@ComboDiscountID, @ArticleID); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ComboDiscountLines set ComboDiscountID=@ComboDiscountID, ArticleID=@ArticleID where ComboDiscountLineID=@ID; select @ID"
            End If
            ' ID is added even for inserts, whose SQL does not use it.
            cmd.Parameters.AddWithValue("ID", mID)
            cmd.Parameters.AddWithValue("ComboDiscountID", mComboDiscountID)
            cmd.Parameters.AddWithValue("ArticleID", mArticleID)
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
