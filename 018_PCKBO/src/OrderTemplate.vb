Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En ordremal (tabellen OrderTemplates): en type kredittordre med egne regler for
''' disponibelt lager, fakturering og utskrift av plukkliste og faktura.
''' </summary>
<PCKClass("Name,AffectsAvailability,CanBeInvoiced,ExcludeTurnover,PrintPickingList,PrintInvoice,SortOrder", "Name", "Ordremal", "Ordremaler")>
Public Class OrderTemplate
    Inherits ObjectBase

    ''' <summary>
    ''' This field has no initial value, so it stays Nothing until ClearMe or the Name constructor
    ''' sets it. SaveMe sends Nothing as an empty string.
    ''' </summary>
    Private mName As String
    Private mAffectsAvailability As Boolean
    Private mCanBeInvoiced As Boolean
    Private mExcludeTurnover As Boolean
    Private mChooseDocuments As Boolean
    Private mPrintPickingList As Boolean
    Private mPrintInvoice As Boolean
    Private mSortOrder As Integer
    ''' <summary>
    ''' The logo is stored as PNG bytes in the Logo column, or NULL when it is Nothing.
    ''' </summary>
    Private mLogo As Image
    ''' <summary>
    ''' The list is created on first access only. ClearMe, FetchMe and SaveMe act on it only when it
    ''' exists.
    ''' </summary>
    Private mOrderDocuments As SmartList(Of OrderDocument)

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' En mal som ikke finnes i databasen, bare med navn (f.eks. "(Ingen)" i et utvalg).
    ''' </summary>
    Public Sub New(ByVal Name As String)
        Me.New()
        ' Only the field is set here, so no change notice is raised, validity is untouched and the
        ' ID stays 0.
        mName = Name
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            If ChangeProperty(mName, value) Then
                ' A blank or whitespace-only name makes the template invalid.
                SetIsValid(Not String.IsNullOrWhiteSpace(value))
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uten denne reserverer ufakturerte ordre med malen ikke varer.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 70, "Påvirker disponibelt")>
    Public Property AffectsAvailability As Boolean
        Get
            Return mAffectsAvailability
        End Get
        Set(value As Boolean)
            If ChangeProperty(mAffectsAvailability, value) Then OnPropertyChange("AffectsAvailability")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 70, "Kan faktureres")>
    Public Property CanBeInvoiced As Boolean
        Get
            Return mCanBeInvoiced
        End Get
        Set(value As Boolean)
            If ChangeProperty(mCanBeInvoiced, value) Then OnPropertyChange("CanBeInvoiced")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 70, "Utenfor omsetning")>
    Public Property ExcludeTurnover As Boolean
        Get
            Return mExcludeTurnover
        End Get
        Set(value As Boolean)
            If ChangeProperty(mExcludeTurnover, value) Then OnPropertyChange("ExcludeTurnover")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 70, "Velg dokumenter")>
    Public Property ChooseDocuments As Boolean
        Get
            Return mChooseDocuments
        End Get
        Set(value As Boolean)
            If ChangeProperty(mChooseDocuments, value) Then OnPropertyChange("ChooseDocuments")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 70, "Skriv plukkliste")>
    Public Property PrintPickingList As Boolean
        Get
            Return mPrintPickingList
        End Get
        Set(value As Boolean)
            If ChangeProperty(mPrintPickingList, value) Then OnPropertyChange("PrintPickingList")
        End Set
    End Property

    ''' <summary>
    ''' Ordre med malen faktureres direkte når de lagres.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 70, "Direktefakturer")>
    Public Property PrintInvoice As Boolean
        Get
            Return mPrintInvoice
        End Get
        Set(value As Boolean)
            If ChangeProperty(mPrintInvoice, value) Then OnPropertyChange("PrintInvoice")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 50, "Sortering")>
    Public Property SortOrder As Integer
        Get
            Return mSortOrder
        End Get
        Set(value As Integer)
            If ChangeProperty(mSortOrder, value) Then OnPropertyChange("SortOrder")
        End Set
    End Property

    ''' <summary>
    ''' Logoen på dokumentene som skrives med malen.
    ''' </summary>
    Public Property Logo As Image
        Get
            Return mLogo
        End Get
        Set(value As Image)
            If ChangeProperty(mLogo, value) Then OnPropertyChange("Logo")
        End Set
    End Property

    ''' <summary>
    ''' Dokumentene som skrives ut når en ordre lagres på malen.
    ''' </summary>
    Public ReadOnly Property OrderDocuments As SmartList(Of OrderDocument)
        Get
            ' mID > 0 is evaluated when the list is first created, so a list created before the
            ' template was saved keeps the False it got then.
            If mOrderDocuments Is Nothing Then mOrderDocuments = New SmartList(Of OrderDocument)(Me, mID > 0)
            Return mOrderDocuments
        End Get
    End Property
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("OrderTemplateID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False),
                New ColumnDef("AffectsAvailability", "bit", False, False, "1"),
                New ColumnDef("CanBeInvoiced", "bit", False, False, "1"),
                New ColumnDef("ExcludeTurnover", "bit", False, False, "0"),
                New ColumnDef("ChooseDocuments", "bit", False, False, "0"),
                New ColumnDef("PrintPickingList", "bit", False, False, "0"),
                New ColumnDef("PrintInvoice", "bit", False, False, "0"),
                New ColumnDef("SortOrder", "int", False, False, "0"),
                New ColumnDef("Logo", "varbinary(max)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "OrderTemplateID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
        ' AffectsAvailability and CanBeInvoiced default to True and the other flags to False.
        ' These are the same fallbacks FetchMe uses for NULL columns.
        mAffectsAvailability = True
        mCanBeInvoiced = True
        mExcludeTurnover = False
        mChooseDocuments = False
        mPrintPickingList = False
        mPrintInvoice = False
        mSortOrder = 0
        mLogo = Nothing
        ' The list is emptied in place rather than replaced, so code holding it sees it cleared.
        If mOrderDocuments IsNot Nothing Then mOrderDocuments.Clear()
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The template's documents are deleted before the template row, in a single batch.
        Using cmd As New SqlCommand("delete from OrderDocuments where OrderTemplateID=@OrderTemplateID; delete from OrderTemplates where OrderTemplateID=@OrderTemplateID", SqlCon)
            cmd.Parameters.AddWithValue("OrderTemplateID", mID)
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
            ' Order.SelectSql is given the base select, the filter, and a default sort by
            ' SortOrder and then ID.
            Dim cmd As New SqlCommand(Order.SelectSql("select OrderTemplateID, Name, AffectsAvailability, CanBeInvoiced, ExcludeTurnover, ChooseDocuments, PrintPickingList, PrintInvoice, SortOrder, Logo from OrderTemplates", filter, "SortOrder, OrderTemplateID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mAffectsAvailability = IsNull(SqlReader(2), True)
            mCanBeInvoiced = IsNull(SqlReader(3), True)
            mExcludeTurnover = IsNull(SqlReader(4), False)
            mChooseDocuments = IsNull(SqlReader(5), False)
            mPrintPickingList = IsNull(SqlReader(6), False)
            mPrintInvoice = IsNull(SqlReader(7), False)
            mSortOrder = IsNull(SqlReader(8), 0)
            ' A NULL column gives no logo; otherwise the bytes are decoded into an Image. The
            ' MemoryStream is left open, because GDI+ needs the source stream for as long as the
            ' image lives.
            mLogo = If(IsDBNull(SqlReader(9)), Nothing, Image.FromStream(New IO.MemoryStream(CType(SqlReader(9), Byte()))))
            ' An existing document list is passed this template through Fill. A list not yet
            ' created is left until first access.
            If mOrderDocuments IsNot Nothing Then mOrderDocuments.Fill(Me)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' A row read from the database counts as valid even if its name is blank.
            SetIsValid(True)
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
                cmd.CommandText = "insert into OrderTemplates (Name, AffectsAvailability, CanBeInvoiced, ExcludeTurnover, ChooseDocuments, PrintPickingList, PrintInvoice, SortOrder, Logo) values (@Name, @AffectsAvailability, @CanBeInvoiced, @ExcludeTurnover, @ChooseDocuments, @PrintPickingList, @PrintInvoice, @SortOrder, @Logo); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update OrderTemplates set Name=@Name, AffectsAvailability=@AffectsAvailability, CanBeInvoiced=@CanBeInvoiced, ExcludeTurnover=@ExcludeTurnover, ChooseDocuments=@ChooseDocuments, PrintPickingList=@PrintPickingList, PrintInvoice=@PrintInvoice, SortOrder=@SortOrder, Logo=@Logo where OrderTemplateID=@OrderTemplateID; select @OrderTemplateID"
            End If
            ' Both statements end by selecting the key, so ExecuteScalar yields the new identity
            ' after an insert and the same ID after an update.
            cmd.Parameters.AddWithValue("OrderTemplateID", mID)
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            cmd.Parameters.AddWithValue("AffectsAvailability", mAffectsAvailability)
            cmd.Parameters.AddWithValue("CanBeInvoiced", mCanBeInvoiced)
            cmd.Parameters.AddWithValue("ExcludeTurnover", mExcludeTurnover)
            cmd.Parameters.AddWithValue("ChooseDocuments", mChooseDocuments)
            cmd.Parameters.AddWithValue("PrintPickingList", mPrintPickingList)
            cmd.Parameters.AddWithValue("PrintInvoice", mPrintInvoice)
            cmd.Parameters.AddWithValue("SortOrder", mSortOrder)
            If mLogo Is Nothing Then
                ' The parameter type is set explicitly to varbinary with size -1 (max), so a NULL
                ' logo still goes out as a binary value. The logo is saved as PNG whatever format
                ' it was loaded in.
                cmd.Parameters.Add("Logo", SqlDbType.VarBinary, -1).Value = DBNull.Value
            Else
                Using ms As New IO.MemoryStream
                    mLogo.Save(ms, Imaging.ImageFormat.Png)
                    cmd.Parameters.Add("Logo", SqlDbType.VarBinary, -1).Value = ms.ToArray
                End Using
            End If
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' Document changes are accepted only after the template row has been written and the
        ' connection closed. If the save throws, this line is not reached.
        If mOrderDocuments IsNot Nothing Then mOrderDocuments.AcceptChanges()
    End Sub
#End Region

    Public Overrides Function ToString() As String
        ' WinForms lists and combo boxes show an item through ToString, so the name is the text
        ' users see.
        Return mName
    End Function
End Class
