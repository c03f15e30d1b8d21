Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Et dokument som skrives ut når en ordre lagres på en ordremal (tabellen OrderDocuments), for
''' eksempel følgeseddel eller ordrebekreftelse: hva som tas med, tekst over og under linjene og
''' hvilken skriver det går til. Kan også lages i minnet for en enkelt utskrift.
''' </summary>
<PCKClass("Name,Printer,PrintPrices,PrintLineinfo,PrintOrderInfo,PrintPlInfo,PrintComponentLines,Raster,SendAsEmail", "OrderDocumentID", "Ordredokument", "Ordredokumenter")>
Public Class OrderDocument
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' The foreign key saved to OrderDocuments.OrderTemplateID. When mOrderTemplate is set, SaveMe
    ''' and ClearMe take the ID from that object instead, so the object takes precedence over this
    ''' number.
    ''' </summary>
    Private mOrderTemplateID As Integer
    ''' <summary>
    ''' The parent template object. FetchMe drops it when a loaded row belongs to a different
    ''' template, which leaves only mOrderTemplateID to identify the parent.
    ''' </summary>
    Private mOrderTemplate As OrderTemplate
    Private mName As String = String.Empty
    ''' <summary>
    ''' Saved in the Printer int column as the enum's numeric value, from Invoice (0) to Status2
    ''' (6). ClearMe resets it to Invoice, which matches the column default of 0.
    ''' </summary>
    Private mPrinter As OrderDocumentPrinter
    Private mPrintPrices As Boolean
    Private mPrintComponentLines As Boolean
    Private mPrintLineinfo As Boolean
    Private mPrintOrderInfo As Boolean
    Private mPrintPlInfo As Boolean
    Private mRaster As Boolean
    Private mSendAsEmail As Boolean
    ''' <summary>
    ''' Both document texts map to nvarchar(max) columns. They are held as empty strings rather than
    ''' Nothing, so SaveMe can pass them directly as parameters.
    ''' </summary>
    Private mDocumentText As String = String.Empty
    Private mDocumentText2 As String = String.Empty

    ''' <summary>
    ''' Only Init runs here. Unlike OrderLine's constructor, there is no explicit ClearMe call, so
    ''' the field initialisers supply the starting values.
    ''' </summary>
    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Attaches the document to a template before its first save. OrderTemplate must not be
    ''' Nothing, because its ID is read immediately.
    ''' </summary>
    Public Sub New(ByVal OrderTemplate As OrderTemplate)
        Me.New()
        mOrderTemplate = OrderTemplate
        mOrderTemplateID = OrderTemplate.ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' A null value is stored as String.Empty, so this setter cannot make Name or ToString
            ' return Nothing. The change event fires only when ChangeProperty reports that the
            ' value actually changed.
            If ChangeProperty(mName, If(value, String.Empty)) Then OnPropertyChange("Name")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 100, "Skriver")>
    Public Property Printer As OrderDocumentPrinter
        Get
            Return mPrinter
        End Get
        Set(value As OrderDocumentPrinter)
            ' Any OrderDocumentPrinter value can be assigned. SaveMe writes it with CInt, and
            ' FetchMe casts the integer back.
            If ChangeProperty(mPrinter, value) Then OnPropertyChange("Printer")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 50, "Priser")>
    Public Property PrintPrices As Boolean
        Get
            Return mPrintPrices
        End Get
        Set(value As Boolean)
            ' The Print flags, Raster and SendAsEmail each map to a bit column with default 0 and
            ' all use the same change-then-notify pattern. The string passed to OnPropertyChange
            ' must match the property name exactly, or bound views will not refresh.
            If ChangeProperty(mPrintPrices, value) Then OnPropertyChange("PrintPrices")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 50, "Komponenter")>
    Public Property PrintComponentLines As Boolean
        Get
            Return mPrintComponentLines
        End Get
        Set(value As Boolean)
            If ChangeProperty(mPrintComponentLines, value) Then OnPropertyChange("PrintComponentLines")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 50, "Linjeinfo")>
    Public Property PrintLineinfo As Boolean
        Get
            Return mPrintLineinfo
        End Get
        Set(value As Boolean)
            If ChangeProperty(mPrintLineinfo, value) Then OnPropertyChange("PrintLineinfo")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 50, "Ordreinfo")>
    Public Property PrintOrderInfo As Boolean
        Get
            Return mPrintOrderInfo
        End Get
        Set(value As Boolean)
            If ChangeProperty(mPrintOrderInfo, value) Then OnPropertyChange("PrintOrderInfo")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 50, "Plukkinfo")>
    Public Property PrintPlInfo As Boolean
        Get
            Return mPrintPlInfo
        End Get
        Set(value As Boolean)
            If ChangeProperty(mPrintPlInfo, value) Then OnPropertyChange("PrintPlInfo")
        End Set
    End Property

    ''' <summary>
    ''' Streker mellom linjene.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 50, "Raster")>
    Public Property Raster As Boolean
        Get
            Return mRaster
        End Get
        Set(value As Boolean)
            If ChangeProperty(mRaster, value) Then OnPropertyChange("Raster")
        End Set
    End Property

    ''' <summary>
    ''' Vis dokumentet først, så det kan sendes på e-post fra forhåndsvisningen.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 50, "E-post")>
    Public Property SendAsEmail As Boolean
        Get
            Return mSendAsEmail
        End Get
        Set(value As Boolean)
            If ChangeProperty(mSendAsEmail, value) Then OnPropertyChange("SendAsEmail")
        End Set
    End Property

    ''' <summary>
    ''' Tekst over ordrelinjene.
    ''' </summary>
    Public Property DocumentText As String
        Get
            Return mDocumentText
        End Get
        Set(value As String)
            ' Unlike the flags, the two texts carry no PCKAttribute and are not in the PCKClass
            ' column list. Like Name, the setter turns null into String.Empty.
            If ChangeProperty(mDocumentText, If(value, String.Empty)) Then OnPropertyChange("DocumentText")
        End Set
    End Property

    ''' <summary>
    ''' Tekst under ordrelinjene.
    ''' </summary>
    Public Property DocumentText2 As String
        Get
            Return mDocumentText2
        End Get
        Set(value As String)
            If ChangeProperty(mDocumentText2, If(value, String.Empty)) Then OnPropertyChange("DocumentText2")
        End Set
    End Property
#End Region

#Region "Database"
    ''' <summary>
    ''' Table definition for OrderDocuments. OrderDocumentID comes first, OrderTemplateID is
    ''' declared against OrderTemplates.OrderTemplateID, and Printer and every bit column default to
    ''' "0". Both Name and the texts are strings here, while Printer is stored as int.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("OrderDocumentID", "int", True, False, String.Empty),
                New ColumnDef("OrderTemplateID", "int", False, "OrderTemplates", "OrderTemplateID"),
                New ColumnDef("Name", "nvarchar(100)", False),
                New ColumnDef("Printer", "int", False, False, "0"),
                New ColumnDef("PrintPrices", "bit", False, False, "0"),
                New ColumnDef("PrintComponentLines", "bit", False, False, "0"),
                New ColumnDef("PrintLineinfo", "bit", False, False, "0"),
                New ColumnDef("PrintOrderInfo", "bit", False, False, "0"),
                New ColumnDef("PrintPlInfo", "bit", False, False, "0"),
                New ColumnDef("Raster", "bit", False, False, "0"),
                New ColumnDef("SendAsEmail", "bit", False, False, "0"),
                New ColumnDef("DocumentText", "nvarchar(max)", False),
                New ColumnDef("DocumentText2", "nvarchar(max)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' The key column name used by the shared base code. It must match the key in
        ' SelectColumns, in the delete statement and in the update's where clause.
        mSqlId = "OrderDocumentID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' A document created with New(OrderTemplate) stays attached to that template after
        ' clearing. Without a template object the ID falls back to 0.
        mOrderTemplateID = If(mOrderTemplate Is Nothing, 0, mOrderTemplate.ID)
        mName = String.Empty
        mPrinter = OrderDocumentPrinter.Invoice
        mPrintPrices = False
        mPrintComponentLines = False
        mPrintLineinfo = False
        mPrintOrderInfo = False
        mPrintPlInfo = False
        mRaster = False
        mSendAsEmail = False
        mDocumentText = String.Empty
        mDocumentText2 = String.Empty
    End Sub

    Protected Overrides Sub DeleteMe()
        ' The Finally block closes SqlCon even if ExecuteNonQuery throws, so the shared connection
        ' is not left open for the next call.
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from OrderDocuments where OrderDocumentID=@OrderDocumentID", SqlCon)
            ' The delete matches on the key alone, with no check against the template.
            cmd.Parameters.AddWithValue("OrderDocumentID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' FetchMe reads this list by position, from ordinal 0 (OrderDocumentID) to 12 (DocumentText2).
    ''' Adding a column anywhere but the end shifts every index after it.
    ''' </summary>
    Private Const SelectColumns As String = "select OrderDocumentID, OrderTemplateID, Name, Printer, PrintPrices, PrintComponentLines, PrintLineinfo, PrintOrderInfo, PrintPlInfo, Raster, SendAsEmail, DocumentText, DocumentText2 from OrderDocuments"

    ''' <summary>
    ''' Henter dokumentene til en ordremal.
    ''' </summary>
    Private Function FillChild(ByRef SqlReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        ' Parent must be an OrderTemplate, otherwise DirectCast throws InvalidCastException. It is
        ' set before FetchMe so that the ID check there keeps it for matching rows.
        mOrderTemplate = DirectCast(Parent, OrderTemplate)
        ' With no reader supplied, one query is opened for all documents of the template, ordered
        ' by OrderDocumentID. Because SqlReader is ByRef, the caller gets this reader back and
        ' passes it in on later calls. CloseConnection makes closing the reader close the
        ' connection as well.
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(SelectColumns & " where OrderTemplateID=@OrderTemplateID order by OrderDocumentID", SqlCon)
            cmd.Parameters.AddWithValue("OrderTemplateID", Parent.ID)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' closeReader is False so the reader stays open between rows. FetchMe closes it itself
        ' once Read returns False, which is also the False result that ends the caller's loop.
        Return FetchMe(SqlReader, String.Empty, False)
    End Function

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' Without a reader, the filter and the key column name are handed to Order.SelectSql
            ' to build the query, and the command is run with CloseConnection.
            Dim cmd As New SqlCommand(Global.PCKBO.Order.SelectSql(SelectColumns, filter, "OrderDocumentID"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        ' Each call consumes exactly one row from the reader.
        Dim found = SqlReader.Read()
        If found Then
            ' oldID lets OnIdChanged fire only when the object now holds a different row. For
            ' example, it fires on a first load from 0 to 7, but not when row 7 is fetched again.
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mOrderTemplateID = IsNull(SqlReader(1), 0)
            If mOrderTemplate IsNot Nothing AndAlso mOrderTemplate.ID <> mOrderTemplateID Then mOrderTemplate = Nothing
            mName = IsNull(SqlReader(2), String.Empty)
            ' CType accepts any integer, so the stored number is kept as read. A NULL becomes 0,
            ' which is Invoice.
            mPrinter = CType(IsNull(SqlReader(3), 0), OrderDocumentPrinter)
            mPrintPrices = IsNull(SqlReader(4), False)
            mPrintComponentLines = IsNull(SqlReader(5), False)
            mPrintLineinfo = IsNull(SqlReader(6), False)
            mPrintOrderInfo = IsNull(SqlReader(7), False)
            mPrintPlInfo = IsNull(SqlReader(8), False)
            mRaster = IsNull(SqlReader(9), False)
            mSendAsEmail = IsNull(SqlReader(10), False)
            mDocumentText = IsNull(SqlReader(11), String.Empty)
            mDocumentText2 = IsNull(SqlReader(12), String.Empty)
            ' The state becomes Unchanged and the changed flag is cleared only after every field
            ' is loaded, so loading does not leave the document marked as edited. OnPropertyChange
            ' with an empty name then signals that any property may have changed.
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed when the caller asks, or when no row was left. Closing a reader
        ' opened with CloseConnection also closes SqlCon.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' The template ID is refreshed from the object just before the statement is built, so a
        ' template that received its key after this document was created passes its new ID.
        If mOrderTemplate IsNot Nothing Then mOrderTemplateID = mOrderTemplate.ID
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' mID 0 means insert, and scope_identity returns the new key. Otherwise the update
            ' returns @OrderDocumentID, so ExecuteScalar gives an ID in both branches.
            If mID = 0 Then
                cmd.CommandText = "insert into OrderDocuments (OrderTemplateID, Name, Printer, PrintPrices, PrintComponentLines, PrintLineinfo, PrintOrderInfo, PrintPlInfo, Raster, SendAsEmail, DocumentText, DocumentText2) values (@OrderTemplateID, @Name, @Printer, @PrintPrices, @PrintComponentLines, @PrintLineinfo, @PrintOrderInfo, @PrintPlInfo, @Raster, @SendAsEmail, @DocumentText, @DocumentText2); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update OrderDocuments set OrderTemplateID=@OrderTemplateID, Name=@Name, Printer=@Printer, PrintPrices=@PrintPrices, PrintComponentLines=@PrintComponentLines, PrintLineinfo=@PrintLineinfo, PrintOrderInfo=@PrintOrderInfo, PrintPlInfo=@PrintPlInfo, Raster=@Raster, SendAsEmail=@SendAsEmail, DocumentText=@DocumentText, DocumentText2=@DocumentText2 where OrderDocumentID=@OrderDocumentID; select @OrderDocumentID"
            End If
            ' OrderDocumentID is added for both statements, although only the update refers to it.
            cmd.Parameters.AddWithValue("OrderDocumentID", mID)
            cmd.Parameters.AddWithValue("OrderTemplateID", Global.PCKBO.Order.IdOrNull(mOrderTemplateID))
            cmd.Parameters.AddWithValue("Name", mName)
            cmd.Parameters.AddWithValue("Printer", CInt(mPrinter))
            cmd.Parameters.AddWithValue("PrintPrices", mPrintPrices)
            cmd.Parameters.AddWithValue("PrintComponentLines", mPrintComponentLines)
            cmd.Parameters.AddWithValue("PrintLineinfo", mPrintLineinfo)
            cmd.Parameters.AddWithValue("PrintOrderInfo", mPrintOrderInfo)
            cmd.Parameters.AddWithValue("PrintPlInfo", mPrintPlInfo)
            cmd.Parameters.AddWithValue("Raster", mRaster)
            cmd.Parameters.AddWithValue("SendAsEmail", mSendAsEmail)
            cmd.Parameters.AddWithValue("DocumentText", mDocumentText)
            cmd.Parameters.AddWithValue("DocumentText2", mDocumentText2)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' After an insert, mID goes from 0 to the new key and OnIdChanged fires. After an
                ' update the value returned is the same, so no event is raised.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region

    Public Overrides Function ToString() As String
        ' The document's Name is the text shown when the object is converted to a string. It is
        ' empty for a new document.
        Return mName
    End Function
End Class
