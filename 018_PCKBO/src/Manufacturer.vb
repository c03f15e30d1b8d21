Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Produsent (tabellen Manufacturers). Provisjonen er prosenten som trekkes fra innkjøpsprisen
''' når varer fra produsenten tas imot.
''' </summary>
<PCKClass("ManufacturerNo,Name,Commission", "Name", "Produsent", "Produsenter")>
Public Class Manufacturer
    Inherits ObjectBase

    ''' <summary>
    ''' The three fields start as empty strings and zero; FetchMe and ClearMe set them directly,
    ''' without change notification.
    ''' </summary>
    Private mManufacturerNo As String = String.Empty
    Private mName As String = String.Empty
    Private mCommission As Decimal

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
        ' Sets the field directly instead of through the Name setter, so no change notification is
        ' raised and the validity flag is left as it is.
        Me.New()
        mName = Name
    End Sub

    ''' <summary>
    ''' Lists and combo boxes that show the object directly show the name, so a "(Ingen)" entry made
    ''' with the Name constructor shows that text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mName
    End Function

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 80, "Produsentnr")>
    Public Property ManufacturerNo As String
        Get
            Return mManufacturerNo
        End Get
        Set(value As String)
            ' OnPropertyChange runs only when ChangeProperty reports that the stored value
            ' actually changed, so setting the same number again raises no event.
            If ChangeProperty(mManufacturerNo, value) Then OnPropertyChange("ManufacturerNo")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            If ChangeProperty(mName, value) Then
                ' Validity depends on the name alone: empty or whitespace-only makes the object
                ' invalid, and no other setter changes validity.
                SetIsValid(Not String.IsNullOrWhiteSpace(value))
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 70, "Provisjon %")>
    Public Property Commission As Decimal
        Get
            Return mCommission
        End Get
        Set(value As Decimal)
            If ChangeProperty(mCommission, value) Then OnPropertyChange("Commission")
        End Set
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' Columns, the select in FetchMe and the parameters in SaveMe must name the same
            ' columns; a new column has to be added in all three places.
            Return New ColumnDef() {
                New ColumnDef("ManufacturerID", "int", True, False, String.Empty),
                New ColumnDef("ManufacturerNo", "nvarchar(20)", False),
                New ColumnDef("Name", "nvarchar(50)", False),
                New ColumnDef("Commission", "decimal(18,2)", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ManufacturerID"
    End Sub

    Protected Overrides Sub ClearMe()
        mManufacturerNo = String.Empty
        mName = String.Empty
        mCommission = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The row is deleted by its key only, and the connection is closed in Finally even when
        ' the delete throws.
        Using cmd As New SqlCommand("delete from Manufacturers where ManufacturerID=@ManufacturerID", SqlCon)
            cmd.Parameters.AddWithValue("ManufacturerID", mID)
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
            ' The filter is raw SQL put after WHERE. A lower-cased check for "order by" decides
            ' the sorting: "Name like 'A%' order by Name" keeps its own sort, while "Name like
            ' 'A%'" gets " order by ManufacturerID".
            Dim cmd As New SqlCommand("select ManufacturerID, ManufacturerNo, Name, Commission from Manufacturers" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & If(filter IsNot Nothing AndAlso filter.ToLower.Contains("order by"), "", " order by ManufacturerID"), SqlCon)
            ' With CloseConnection, closing the reader also closes the connection opened just
            ' above.
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' Each call reads one row. A caller that passes the open reader back with closeReader
        ' False can step through later rows into the same object.
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mManufacturerNo = IsNull(SqlReader(1), String.Empty)
            mName = IsNull(SqlReader(2), String.Empty)
            mCommission = IsNull(SqlReader(3), 0D)
            ' A loaded row counts as unchanged, not dirty and valid, whatever its contents.
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(True)
            ' IdChanged is raised only when the loaded row has a different key from the one the
            ' object held before.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed when the caller asks for it or when no row is left, so a loop that
        ' reads until False leaves nothing open.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' ID 0 means the row is new. Insert reads back scope_identity(), and update selects
            ' the same ID back, so ExecuteScalar yields the key in both cases.
            If mID = 0 Then
                cmd.CommandText = "insert into Manufacturers (ManufacturerNo, Name, Commission) values (@ManufacturerNo, @Name, @Commission); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update Manufacturers set ManufacturerNo=@ManufacturerNo, Name=@Name, Commission=@Commission where ManufacturerID=@ManufacturerID; select @ManufacturerID"
            End If
            cmd.Parameters.AddWithValue("ManufacturerID", mID)
            cmd.Parameters.AddWithValue("ManufacturerNo", If(mManufacturerNo, String.Empty))
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            cmd.Parameters.AddWithValue("Commission", mCommission)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' A new row changes mID from 0 to the generated key and raises IdChanged; an
                ' update returns the same ID and raises nothing.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
