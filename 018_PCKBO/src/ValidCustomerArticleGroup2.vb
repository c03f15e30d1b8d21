Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En varegruppe 2 som kunden har lov til å handle (tabellen ValidCustomerArticleGroup2s).
''' </summary>
<PCKClass("ArticleGroup2ID", "ArticleGroup2ID", "Gyldig varegruppe", "Gyldige varegrupper")>
Public Class ValidCustomerArticleGroup2
    Inherits ObjectBase

    ''' <summary>
    ''' Both IDs default to 0, and only ArticleGroup2ID takes part in validity.
    ''' </summary>
    Private mCustomerID As Integer
    Private mArticleGroup2ID As Integer

    ''' <summary>
    ''' This is the only constructor, so the customer and the group are set through the properties.
    ''' </summary>
    Public Sub New()
        Init()
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Native, "", 60, "Kunde")>
    Public Property CustomerID As Integer
        Get
            Return mCustomerID
        End Get
        Set(value As Integer)
            If ChangeProperty(mCustomerID, value) Then OnPropertyChange("CustomerID")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 150, "Varegruppe")>
    Public Property ArticleGroup2ID As Integer
        Get
            Return mArticleGroup2ID
        End Get
        Set(value As Integer)
            If ChangeProperty(mArticleGroup2ID, value) Then
                ' Validity needs a positive group ID, so 0 or a negative value marks the row
                ' invalid. It is judged only when ChangeProperty reports a change, so setting 0 on
                ' a new object leaves validity as Init left it.
                SetIsValid(value > 0)
                OnPropertyChange("ArticleGroup2ID")
            End If
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' These are the columns in the order FetchMe reads them by index, with the key first, as named
    ''' in InitMe.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ValidCustomerArticleGroup2ID", "int", True, False, String.Empty),
                New ColumnDef("CustomerID", "int", False),
                New ColumnDef("ArticleGroup2ID", "int", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ValidCustomerArticleGroup2ID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' Both IDs go back to 0 without any change to validity.
        mCustomerID = 0
        mArticleGroup2ID = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The key is bound as @ID rather than under the column name, and SaveMe uses the same @ID.
        Using cmd As New SqlCommand("delete from ValidCustomerArticleGroup2s where ValidCustomerArticleGroup2ID=@ID", SqlCon)
            cmd.Parameters.AddWithValue("ID", mID)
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
            ' Customer.SelectText receives the base select, the caller's filter and
            ' ValidCustomerArticleGroup2ID as the default order column.
            Dim cmd As New SqlCommand(Customer.SelectText("select ValidCustomerArticleGroup2ID, CustomerID, ArticleGroup2ID from ValidCustomerArticleGroup2s", filter, "ValidCustomerArticleGroup2ID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' Each call reads one row; a passed-in reader lets repeated calls walk through the result
        ' set.
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mCustomerID = IsNull(SqlReader(1), 0)
            mArticleGroup2ID = IsNull(SqlReader(2), 0)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' Loaded rows are marked valid without checking ArticleGroup2ID.
            SetIsValid(True)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed on request or at the end of the data. With CloseConnection, that
        ' also closes SqlCon when FetchMe opened the reader.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 selects the insert, which returns the new identity through scope_identity. The
            ' update returns @ID, so ExecuteScalar gives the ID either way.
            If mID = 0 Then
                cmd.CommandText = "insert into ValidCustomerArticleGroup2s (CustomerID, ArticleGroup2ID) values (@CustomerID, @ArticleGroup2ID); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ValidCustomerArticleGroup2s set CustomerID=@CustomerID, ArticleGroup2ID=@ArticleGroup2ID where ValidCustomerArticleGroup2ID=@ID; select @ID"
            End If
            ' @ID is bound in both branches, but the insert text does not reference it.
            cmd.Parameters.AddWithValue("ID", mID)
            cmd.Parameters.AddWithValue("CustomerID", mCustomerID)
            cmd.Parameters.AddWithValue("ArticleGroup2ID", mArticleGroup2ID)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' The ID changes only after an insert, so only then does OnIdChanged fire.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
