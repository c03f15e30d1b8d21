Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Enhet (tabellen Units), f.eks. stk eller kg.
''' </summary>
<PCKClass("UnitNo,Name", "Name", "Enhet", "Enheter")>
Public Class Unit
    Inherits ObjectBase

    ''' <summary>
    ''' Both fields start empty, but the setters store Nothing as given, so SaveMe converts Nothing
    ''' to an empty string before writing.
    ''' </summary>
    Private mUnitNo As String = String.Empty
    Private mName As String = String.Empty

    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Init runs through the parameterless constructor before the ID is assigned.
    ''' </summary>
    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' Et ulagret objekt med bare et navn, f.eks. "(Ingen)" først i en nedtrekksliste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        ' Only mName is set here, and no SetIsValid call is made, unlike in the Name setter.
        Me.New()
        mName = Name
    End Sub

    ''' <summary>
    ''' The name is returned, so a list of units shows their names, including the text of a
    ''' name-only placeholder.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mName
    End Function

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 80, "Enhetsnr")>
    Public Property UnitNo As String
        Get
            Return mUnitNo
        End Get
        Set(value As String)
            If ChangeProperty(mUnitNo, value) Then OnPropertyChange("UnitNo")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Validity is recomputed only when ChangeProperty reports a change, and a blank or
            ' whitespace-only name makes the unit invalid.
            If ChangeProperty(mName, value) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(value))
                OnPropertyChange("Name")
            End If
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' These are the columns, in the same order, that FetchMe reads by index and SaveMe writes.
    ''' UnitID is the key named in InitMe.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("UnitID", "int", True, False, String.Empty),
                New ColumnDef("UnitNo", "nvarchar(20)", False),
                New ColumnDef("Name", "nvarchar(50)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "UnitID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' Both text fields are reset here, and validity is not touched.
        mUnitNo = String.Empty
        mName = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Units where UnitID=@UnitID", SqlCon)
            cmd.Parameters.AddWithValue("UnitID", mID)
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
            ' The filter text becomes the where clause. If it contains "order by" in any letter
            ' case, the default "order by UnitID" is left off, so the caller's ordering is used.
            Dim cmd As New SqlCommand("select UnitID, UnitNo, Name from Units" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by UnitID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' Each call reads one row, so with a reader passed in, repeated calls step through the
        ' result set.
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mUnitNo = IsNull(SqlReader(1), String.Empty)
            mName = IsNull(SqlReader(2), String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' A loaded unit is marked valid whatever its stored name is.
            SetIsValid(True)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed on request or at the end of the data. When FetchMe opened it with
        ' CloseConnection, closing it also closes SqlCon.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 selects the insert, whose scope_identity result becomes the new ID. An update
            ' selects back @UnitID, so ExecuteScalar yields the ID in both cases.
            If mID = 0 Then
                cmd.CommandText = "insert into Units (UnitNo, Name) values (@UnitNo, @Name); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Units set UnitNo=@UnitNo, Name=@Name where UnitID=@UnitID; select @UnitID"
            End If
            cmd.Parameters.AddWithValue("UnitID", mID)
            cmd.Parameters.AddWithValue("UnitNo", If(mUnitNo, String.Empty))
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' OnIdChanged fires only after an insert, when mID moves from 0 to the new
                ' identity.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
