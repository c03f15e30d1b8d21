Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En betalingsbetingelse (tabellen PaymentTerms), for eksempel "14 dager netto". Kunden peker på
''' den; kunder uten betalingsbetingelse betaler kontant.
''' </summary>
<PCKClass("Name", "Name", "Betalingsbetingelse", "Betalingsbetingelser")>
Public Class PaymentTerm
    Inherits ObjectBase

    ''' <summary>
    ''' mName is never Nothing: the setter, ClearMe and FetchMe all fall back to String.Empty, so
    ''' SaveMe can pass it as is.
    ''' </summary>
    Private mName As String = String.Empty

    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Only ID is set here; the other fields keep the values Init gave them.
    ''' </summary>
    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 250, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' The null check comes first, so validity is judged on the stored value. Setting
            ' Nothing or "   " leaves the term invalid, and setting "14 dager netto" makes it
            ' valid.
            If ChangeProperty(mName, If(value, String.Empty)) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(mName))
                OnPropertyChange("Name")
            End If
        End Set
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("PaymentTermID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "PaymentTermID"
        ' En ny betalingsbetingelse er ikke gyldig før den har fått et navn.
        mIsValid = False
    End Sub

    ''' <summary>
    ''' Clearing empties the name, so validity is turned off too, just as for a new object.
    ''' </summary>
    Protected Overrides Sub ClearMe()
        mName = String.Empty
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The connection is opened by hand and closed in Finally, so a failing delete does not
        ' leave it open.
        Using cmd As New SqlCommand("delete from PaymentTerms where PaymentTermID=@PaymentTermID", SqlCon)
            cmd.Parameters.AddWithValue("PaymentTermID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The filter goes into the SQL as written after "where". The default sort by PaymentTermID is
    ''' left out whenever the lowercased filter contains "order by". A caller can pass the reader
    ''' back ByRef to read the next row, and closing the reader also closes the connection.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select PaymentTermID, Name from PaymentTerms" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by PaymentTermID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' Unlike PCKColor, a loaded row is checked rather than assumed valid, so a stored
            ' blank name loads as an invalid object.
            SetIsValid(Not String.IsNullOrWhiteSpace(mName))
            If oldID <> mID Then OnIdChanged()
            ' OnPropertyChange(String.Empty) tells listeners that every property may have changed
            ' after loading.
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' ID 0 means insert and return scope_identity(); any other ID means update and echo
            ' @PaymentTermID. ExecuteScalar therefore always returns the row's ID.
            If mID = 0 Then
                cmd.CommandText = "insert into PaymentTerms (Name) values (@Name); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update PaymentTerms set Name=@Name where PaymentTermID=@PaymentTermID; select @PaymentTermID"
            End If
            cmd.Parameters.AddWithValue("PaymentTermID", mID)
            cmd.Parameters.AddWithValue("Name", mName)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' CInt turns the scalar into the new or unchanged ID, and OnIdChanged fires only
                ' when a first insert changes it from 0.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
