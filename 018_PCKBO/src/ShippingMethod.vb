Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En leveringsmåte (tabellen ShippingMethods), for eksempel "Hentes" eller "Sendes i posten".
''' Kunder og ordre peker på den, og oppsettet har en standard leveringsmåte for nettordre.
''' </summary>
<PCKClass("Name", "Name", "Leveringsmåte", "Leveringsmåter")>
Public Class ShippingMethod
    Inherits ObjectBase

    ''' <summary>
    ''' The Name setter and FetchMe both turn null into an empty string, so after either of them
    ''' mName holds a string rather than Nothing.
    ''' </summary>
    Private mName As String = String.Empty

    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' The ID is set through the inherited ID property after Init has run, not by writing mID
    ''' directly.
    ''' </summary>
    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En leveringsmåte som bare har et navn, for eksempel valget "(Ingen)" øverst i en liste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        Me.New()
        mName = Name
        ' This constructor marks the object valid right away, unlike InitMe. A list entry such as
        ' "(Ingen)" built this way therefore counts as valid even though it has no database row.
        SetIsValid(True)
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 250, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Null becomes an empty string before the comparison. Validity is recomputed only when
            ' ChangeProperty returns True. A whitespace-only name such as "  " makes the object
            ' invalid.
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
            ' ShippingMethodID comes first, matching column 0 that FetchMe reads with GetInt32.
            Return New ColumnDef() {
                New ColumnDef("ShippingMethodID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' mSqlId names the key column used for this table.
        mSqlId = "ShippingMethodID"
        ' En ny leveringsmåte er ikke gyldig før den har fått et navn.
        mIsValid = False
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
        ' Clearing leaves the object invalid, the same as a new instance before it gets a name.
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The delete uses mID. The connection is closed in Finally even when ExecuteNonQuery
        ' throws.
        Using cmd As New SqlCommand("delete from ShippingMethods where ShippingMethodID=@ShippingMethodID", SqlCon)
            cmd.Parameters.AddWithValue("ShippingMethodID", mID)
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
            ' The filter is raw SQL placed after "where". A default "order by ShippingMethodID" is
            ' added unless the filter already contains "order by" in any letter case. For example,
            ' "Name='Hentes'" becomes "... where Name='Hentes' order by ShippingMethodID". An
            ' empty or null filter gives no where clause. CloseConnection makes closing the reader
            ' also close SqlCon.
            Dim cmd As New SqlCommand("select ShippingMethodID, Name from ShippingMethods" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by ShippingMethodID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' Only one row is read per call. A caller can pass the same open reader back in to load
        ' the next row into another object.
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(Not String.IsNullOrWhiteSpace(mName))
            ' IdChanged is raised only when the loaded row has a different ID than the object had
            ' before.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader stays open for further calls unless closeReader is set or there are no rows
        ' left.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' An mID of 0 means the row has not been saved yet, so it is inserted and
            ' scope_identity returns the new key. An update echoes @ShippingMethodID back. Either
            ' way, ExecuteScalar yields the row's ID.
            If mID = 0 Then
                cmd.CommandText = "insert into ShippingMethods (Name) values (@Name); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ShippingMethods set Name=@Name where ShippingMethodID=@ShippingMethodID; select @ShippingMethodID"
            End If
            ' This parameter is added for inserts as well, where the SQL does not use it.
            cmd.Parameters.AddWithValue("ShippingMethodID", mID)
            cmd.Parameters.AddWithValue("Name", mName)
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
