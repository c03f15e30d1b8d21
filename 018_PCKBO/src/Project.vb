Imports System.Data.SqlClient
Imports System.Xml
Imports PELLANOR

''' <summary>
''' Et prosjekt (tabellen Projects). Ordre og ordrelinjer føres på prosjektet; avtalt pris,
''' tillegg og datoene følger prosjektet. Passive og sperrede prosjekter er bare med i listen når
''' filteret ber om dem.
''' </summary>
<PCKClass("ProjectNo,Name", "Name", "Prosjekt", "Prosjekter")>
Public Class Project
    Inherits ObjectBase
    Implements IActivePassive

    ''' <summary>
    ''' All text fields start as empty strings. ClearMe resets them the same way and every text
    ''' setter turns Nothing into an empty string, so the Error checks and SaveMe never see Nothing
    ''' here.
    ''' </summary>
    Private mProjectNo As String = String.Empty
    Private mName As String = String.Empty
    Private mDescription As String = String.Empty
    Private mDescription2 As String = String.Empty
    Private mDescription3 As String = String.Empty
    Private mDescription4 As String = String.Empty
    Private mDescription5 As String = String.Empty
    ''' <summary>
    ''' Both prices are stored as decimal(18,2) with default 0. A NULL in the database is read back
    ''' as 0.
    ''' </summary>
    Private mAgreedPrice As Decimal
    Private mAdditionalPrice As Decimal
    ''' <summary>
    ''' The three dates are nullable. Nothing is saved as NULL, and a NULL column is read back as
    ''' Nothing.
    ''' </summary>
    Private mStartDate As Date?
    Private mStopDate As Date?
    Private mAgreedEndDate As Date?
    ''' <summary>
    ''' Stored as an int. A NULL status is read as 0, and the default filter in FetchMe treats 0 and
    ''' NULL as the listed case.
    ''' </summary>
    Private mStatus As ActivePassivEnum
    ''' <summary>
    ''' No column holds this flag, so it is never saved or fetched. It only changes validation and
    ''' the numbering done in SaveMe for a new project.
    ''' </summary>
    Private mAutoNewNo As Boolean

    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor, so Init and InitMe run before the ID is assigned
    ''' through the ID property.
    ''' </summary>
    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' Et prosjekt som bare har et navn, for eksempel valget "(Ingen)" øverst i en liste.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        ' Only the name is set. No ID is given, so the object stays unsaved.
        Me.New()
        mName = Name
        ' Marked valid directly rather than through Validate. Error would report the missing
        ' project number for this object.
        SetIsValid(True)
    End Sub

    Public Overrides Function ToString() As String
        Return mName
    End Function

#Region "Propertys"
    ''' <summary>
    ''' Prosjektnummeret. Et prosjekt som ikke skal opprettes (SetDenyCreate) henter i stedet
    ''' prosjektet som har nummeret, eller tømmes når ingen har det.
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 80, "Prosjektnr.")>
    Public Property ProjectNo As String
        Get
            Return mProjectNo
        End Get
        Set(value As String)
            ' Nothing is normalised first, so the comparison and the lookup below see an empty
            ' string instead.
            value = If(value, String.Empty)
            ' In the DenyCreate mode the number is not stored. It is used to look up and switch to
            ' the project that has it, and FindID gives 0 when none does. Setting the same number
            ' again does no lookup.
            If DenyCreate Then
                If value <> mProjectNo Then Me.ID = FindID(value)
            ElseIf ChangeProperty(mProjectNo, value) Then
                ' Validate runs after the change because Error depends on ProjectNo.
                Validate()
                OnPropertyChange("ProjectNo")
            End If
        End Set
    End Property

    <PCKBOAttribute(PropertyType.Text, "", 200, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' The name is checked first in Error, so a change here can flip validity.
            If ChangeProperty(mName, If(value, String.Empty)) Then
                Validate()
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    <PCKBOAttribute(PropertyType.Text, "", 200, "Beskrivelse")>
    Public Property Description As String
        Get
            Return mDescription
        End Get
        Set(value As String)
            ' The descriptions do not take part in validation, so only the notification is raised.
            If ChangeProperty(mDescription, If(value, String.Empty)) Then OnPropertyChange("Description")
        End Set
    End Property

    <PCKBOAttribute(PropertyType.Text, "", 200, "Beskrivelse 2")>
    Public Property Description2 As String
        Get
            Return mDescription2
        End Get
        Set(value As String)
            If ChangeProperty(mDescription2, If(value, String.Empty)) Then OnPropertyChange("Description2")
        End Set
    End Property

    <PCKBOAttribute(PropertyType.Text, "", 200, "Beskrivelse 3")>
    Public Property Description3 As String
        Get
            Return mDescription3
        End Get
        Set(value As String)
            If ChangeProperty(mDescription3, If(value, String.Empty)) Then OnPropertyChange("Description3")
        End Set
    End Property

    <PCKBOAttribute(PropertyType.Text, "", 200, "Beskrivelse 4")>
    Public Property Description4 As String
        Get
            Return mDescription4
        End Get
        Set(value As String)
            If ChangeProperty(mDescription4, If(value, String.Empty)) Then OnPropertyChange("Description4")
        End Set
    End Property

    <PCKBOAttribute(PropertyType.Text, "", 200, "Beskrivelse 5")>
    Public Property Description5 As String
        Get
            Return mDescription5
        End Get
        Set(value As String)
            If ChangeProperty(mDescription5, If(value, String.Empty)) Then OnPropertyChange("Description5")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 90, "Avtalt pris")>
    Public Property AgreedPrice As Decimal
        Get
            Return mAgreedPrice
        End Get
        Set(value As Decimal)
            If ChangeProperty(mAgreedPrice, value) Then OnPropertyChange("AgreedPrice")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "n2", 90, "Tillegg")>
    Public Property AdditionalPrice As Decimal
        Get
            Return mAdditionalPrice
        End Get
        Set(value As Decimal)
            If ChangeProperty(mAdditionalPrice, value) Then OnPropertyChange("AdditionalPrice")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Startdato")>
    Public Property StartDate As Date?
        Get
            Return mStartDate
        End Get
        Set(value As Date?)
            If ChangeProperty(mStartDate, value) Then OnPropertyChange("StartDate")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Sluttdato")>
    Public Property StopDate As Date?
        Get
            Return mStopDate
        End Get
        Set(value As Date?)
            If ChangeProperty(mStopDate, value) Then OnPropertyChange("StopDate")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "d", 80, "Avtalt ferdig")>
    Public Property AgreedEndDate As Date?
        Get
            Return mAgreedEndDate
        End Get
        Set(value As Date?)
            If ChangeProperty(mAgreedEndDate, value) Then OnPropertyChange("AgreedEndDate")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 70, "Status")>
    Public Property Status As ActivePassivEnum
        Get
            Return mStatus
        End Get
        Set(value As ActivePassivEnum)
            If ChangeProperty(mStatus, value) Then OnPropertyChange("Status")
        End Set
    End Property

    ''' <summary>
    ''' Får et nytt prosjekt uten nummer neste ledige nummer når det lagres (høyeste tallnummer + 1).
    ''' Lagres ikke.
    ''' </summary>
    Public Property AutoNewNo As Boolean
        Get
            Return mAutoNewNo
        End Get
        Set(value As Boolean)
            ' Bypasses ChangeProperty and compares directly, so toggling this flag does not go
            ' through the base class's change tracking. Validate is still needed because Error
            ' skips the number check for an unsaved project with AutoNewNo set.
            If value <> mAutoNewNo Then
                mAutoNewNo = value
                Validate()
                OnPropertyChange("AutoNewNo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hva som mangler før prosjektet kan lagres (tom når det er gyldig).
    ''' </summary>
    Public ReadOnly Property [Error] As String
        Get
            ' Checks stop at the first problem, so a project missing both name and number reports
            ' only the name.
            If String.IsNullOrWhiteSpace(mName) Then Return "Prosjektet må ha et navn"
            ' A new project with AutoNewNo set and a blank number is accepted, because SaveMe
            ' fills the number in. Once mID is non-zero a blank number is an error again. For
            ' example, an unsaved project named "Hall" with AutoNewNo True and no number is valid.
            If String.IsNullOrWhiteSpace(mProjectNo) AndAlso Not (mAutoNewNo AndAlso mID = 0) Then Return "Prosjektet må ha et prosjektnummer"
            Return String.Empty
        End Get
    End Property

    Private Sub Validate()
        ' IsValid is true exactly when Error returns an empty string.
        SetIsValid([Error] = String.Empty)
    End Sub
#End Region

#Region "Excel"
    ''' <summary>
    ''' The SpreadsheetML namespace. Every element and attribute below is written in it, so the
    ''' output opens as an Excel workbook.
    ''' </summary>
    Private Const ss As String = "urn:schemas-microsoft-com:office:spreadsheet"

    ''' <summary>
    ''' Skriver en prosjektrapport (regneark i Excels XML-format) til en midlertidig fil og gir
    ''' filnavnet: prosjektets opplysninger og ordrelinjene som er ført på det.
    ''' </summary>
    Public Shared Function GenerateExcelFile(ByVal Project As Project) As String
        ' Characters that are not allowed in file names are split out and the parts joined with
        ' "_". A project number "12/3" gives "Prosjekt 12_3.xml" in the temp folder. The same
        ' number always gives the same path, and XmlWriter.Create replaces an existing file there.
        Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath, "Prosjekt " & String.Join("_", Project.ProjectNo.Split(IO.Path.GetInvalidFileNameChars)) & ".xml")
        Using w As XmlWriter = XmlWriter.Create(fileName, New XmlWriterSettings With {.Indent = True})
            ' This processing instruction lets Windows hand the .xml file to Excel instead of an
            ' XML viewer.
            w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
            w.WriteStartElement("Workbook", ss)
            w.WriteStartElement("Styles", ss)
            ' Declares style "d" with the Short Date format. ExcelRow refers to it for every Date
            ' cell.
            w.WriteStartElement("Style", ss)
            w.WriteAttributeString("ID", ss, "d")
            w.WriteStartElement("NumberFormat", ss)
            w.WriteAttributeString("Format", ss, "Short Date")
            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteStartElement("Worksheet", ss)
            w.WriteAttributeString("Name", ss, "Prosjekt")
            w.WriteStartElement("Table", ss)
            ExcelRow(w, "Prosjektnr.", Project.ProjectNo)
            ExcelRow(w, "Navn", Project.Name)
            ' Only non-empty descriptions get a row, each one with an empty label cell, so the
            ' rows close up when some descriptions are blank.
            For Each d In {Project.Description, Project.Description2, Project.Description3, Project.Description4, Project.Description5}
                If d <> String.Empty Then ExcelRow(w, String.Empty, d)
            Next
            ' The nullable dates are boxed. A date with no value becomes Nothing and so an empty
            ' cell, while a set date becomes a Date cell.
            ExcelRow(w, "Startdato", Project.StartDate)
            ExcelRow(w, "Sluttdato", Project.StopDate)
            ExcelRow(w, "Avtalt ferdig", Project.AgreedEndDate)
            ExcelRow(w, "Avtalt pris", Project.AgreedPrice)
            ExcelRow(w, "Tillegg", Project.AdditionalPrice)
            ' A row with no cells separates the project details from the line table.
            ExcelRow(w)
            ExcelRow(w, "Dato", "Ordrenr.", "Varenr.", "Beskrivelse", "Antall", "Pris", "Rabatt", "Beløp")
            Dim sum As Decimal = 0
            ' Fetches every order line booked on this project by its ID.
            For Each ol As OrderLine In New SmartList(Of OrderLine)("ProjectID=" & Project.ID)
                ' Each cell's type follows its value: the order date becomes a date cell, texts
                ' become strings, and the ID, count, price, discount and amount become numbers.
                ExcelRow(w, ol.Order.OrderDate, ol.Order.ID, ol.ArticleNo, ol.Description, ol.Count, ol.Price, ol.Discount, ol.Amount)
                sum += ol.Amount
            Next
            ' The Nothing values keep the sum in the last column under "Beløp". The sum is the
            ' total of the line amounts listed above.
            ExcelRow(w, "Sum", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, sum)
            ' Closes Table, Worksheet and Workbook in that order, matching the three elements
            ' opened before the rows.
            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteEndElement()
        End Using
        Return fileName
    End Function

    ''' <summary>
    ''' Én rad i regnearket; Nothing gir en tom celle.
    ''' </summary>
    Private Shared Sub ExcelRow(ByVal w As XmlWriter, ByVal ParamArray Values As Object())
        ' Every value gets a Cell element, even Nothing, so the columns stay aligned across rows.
        w.WriteStartElement("Row", ss)
        For Each v In Values
            w.WriteStartElement("Cell", ss)
            If v IsNot Nothing Then
                ' Only Date cells get the style, so Excel shows them as short dates rather than as
                ' serial numbers.
                If TypeOf v Is Date Then w.WriteAttributeString("StyleID", ss, "d")
                w.WriteStartElement("Data", ss)
                If TypeOf v Is Date Then
                    w.WriteAttributeString("Type", ss, "DateTime")
                    ' Writes the date and time in year-month-day order. A date with no time part
                    ' gets a midnight time.
                    w.WriteString(CDate(v).ToString("yyyy-MM-ddTHH:mm:ss"))
                ElseIf TypeOf v Is String Then
                    w.WriteAttributeString("Type", ss, "String")
                    w.WriteString(CStr(v))
                Else
                    w.WriteAttributeString("Type", ss, "Number")
                    ' Numbers are written with the invariant culture, so the decimal mark is a
                    ' point whatever the user's culture. A price of 12,5 under a comma culture is
                    ' written as "12.5".
                    w.WriteString(System.Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
                End If
                w.WriteEndElement()
            End If
            w.WriteEndElement()
        Next
        w.WriteEndElement()
    End Sub
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' ProjectID comes first as the identity column. The lengths cap a stored project
            ' number at 20 characters and a name at 100. The prices and status have a default of
            ' 0.
            Return New ColumnDef() {
                New ColumnDef("ProjectID", "int", True, False, String.Empty),
                New ColumnDef("ProjectNo", "nvarchar(20)", False),
                New ColumnDef("Name", "nvarchar(100)", False),
                New ColumnDef("Description", "nvarchar(200)", False),
                New ColumnDef("Description2", "nvarchar(200)", False),
                New ColumnDef("Description3", "nvarchar(200)", False),
                New ColumnDef("Description4", "nvarchar(200)", False),
                New ColumnDef("Description5", "nvarchar(200)", False),
                New ColumnDef("AgreedPrice", "decimal(18,2)", False, False, "0"),
                New ColumnDef("AdditionalPrice", "decimal(18,2)", False, False, "0"),
                New ColumnDef("StartDate", "datetime", False),
                New ColumnDef("StopDate", "datetime", False),
                New ColumnDef("AgreedEndDate", "datetime", False),
                New ColumnDef("Status", "int", False, False, "0")}
        End Get
    End Property

    ''' <summary>
    ''' ID-en til prosjektet med nummeret, eller 0.
    ''' </summary>
    Private Function FindID(ByVal ProjectNo As String) As Integer
        ResetSqlConnection()
        ' The match is exact on ProjectNo. If several projects share a number, ExecuteScalar takes
        ' the ID from the first row returned.
        Using cmd As New SqlCommand("select ProjectID from Projects where ProjectNo=@ProjectNo", SqlCon)
            cmd.Parameters.AddWithValue("ProjectNo", ProjectNo)
            SqlCon.Open()
            Try
                ' No matching row, or a NULL, gives 0.
                Return IsNull(cmd.ExecuteScalar, 0)
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Function

    Protected Overrides Sub InitMe()
        ' Names the key column for the base class.
        mSqlId = "ProjectID"
        ' Et nytt prosjekt er ikke gyldig før det har fått navn og nummer.
        mIsValid = False
    End Sub

    Protected Overrides Sub ClearMe()
        mProjectNo = String.Empty
        mName = String.Empty
        mDescription = String.Empty
        mDescription2 = String.Empty
        mDescription3 = String.Empty
        mDescription4 = String.Empty
        mDescription5 = String.Empty
        mAgreedPrice = 0
        mAdditionalPrice = 0
        mStartDate = Nothing
        mStopDate = Nothing
        mAgreedEndDate = Nothing
        ' A cleared project is Active. The Validate call then marks it invalid, because the name
        ' is empty.
        mStatus = ActivePassivEnum.Active
        Validate()
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from Projects where ProjectID=@ProjectID", SqlCon)
            cmd.Parameters.AddWithValue("ProjectID", mID)
            SqlCon.Open()
            ' The row is chosen by mID alone. With mID 0 the delete matches no identity row.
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
            ' Uten filter er bare de aktive prosjektene med.
            If String.IsNullOrEmpty(filter) Then filter = "Status is null or Status=0"
            ' Without "order by" in the filter, rows are sorted by ProjectNo as text. So "10"
            ' sorts before "9".
            Dim cmd As New SqlCommand("select ProjectID, ProjectNo, Name, Description, Description2, Description3, Description4, Description5, AgreedPrice, AdditionalPrice, StartDate, StopDate, AgreedEndDate, Status from Projects where " & filter & If(filter.ToLower.Contains("order by"), "", " order by ProjectNo"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mProjectNo = IsNull(SqlReader(1), String.Empty)
            mName = IsNull(SqlReader(2), String.Empty)
            mDescription = IsNull(SqlReader(3), String.Empty)
            mDescription2 = IsNull(SqlReader(4), String.Empty)
            mDescription3 = IsNull(SqlReader(5), String.Empty)
            mDescription4 = IsNull(SqlReader(6), String.Empty)
            mDescription5 = IsNull(SqlReader(7), String.Empty)
            mAgreedPrice = IsNull(SqlReader(8), 0D)
            mAdditionalPrice = IsNull(SqlReader(9), 0D)
            ' The CType gives both branches of If the type Date?, so a NULL column becomes Nothing
            ' and not a default Date.
            mStartDate = If(SqlReader.IsDBNull(10), Nothing, CType(SqlReader.GetDateTime(10), Date?))
            mStopDate = If(SqlReader.IsDBNull(11), Nothing, CType(SqlReader.GetDateTime(11), Date?))
            mAgreedEndDate = If(SqlReader.IsDBNull(12), Nothing, CType(SqlReader.GetDateTime(12), Date?))
            ' NULL becomes 0 before the cast to ActivePassivEnum.
            mStatus = CType(IsNull(SqlReader(13), 0), ActivePassivEnum)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' Uses Validate instead of forcing valid, so a stored row with a blank name or number
            ' loads as invalid.
            Validate()
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed when the caller asks for it or the rows run out. Otherwise it stays
        ' open for the next call to pass back in.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' The connection is opened before the numbering step, so the scan of numbers and the
            ' insert run on the same connection.
            SqlCon.Open()
            Try
                ' Numbering happens only for an unsaved project with AutoNewNo set and a blank
                ' number. Every stored number is read, and those that are not whole numbers are
                ' skipped. With "3", "10" and "A7" in the table the highest is 10, so the new
                ' project gets "11". With no numeric numbers it gets "1".
                If mID = 0 AndAlso mAutoNewNo AndAlso String.IsNullOrWhiteSpace(mProjectNo) Then
                    cmd.CommandText = "select ProjectNo from Projects"
                    Dim highest As Integer = 0
                    Using rd = cmd.ExecuteReader
                        Do While rd.Read
                            Dim no As Integer
                            If Not rd.IsDBNull(0) AndAlso Integer.TryParse(rd.GetString(0), no) AndAlso no > highest Then highest = no
                        Loop
                    End Using
                    ' Written to the field before the parameters are built, so the insert stores
                    ' the generated number.
                    mProjectNo = CStr(highest + 1)
                End If
                If mID = 0 Then
                    cmd.CommandText = "insert into Projects (ProjectNo, Name, Description, Description2, Description3, Description4, Description5, AgreedPrice, AdditionalPrice, StartDate, StopDate, AgreedEndDate, Status) values (@ProjectNo, @Name, @Description, @Description2, @Description3, @Description4, @Description5, @AgreedPrice, @AdditionalPrice, @StartDate, @StopDate, @AgreedEndDate, @Status); select cast(scope_identity() as int)"
                Else
                    cmd.CommandText = "update Projects set ProjectNo=@ProjectNo, Name=@Name, Description=@Description, Description2=@Description2, Description3=@Description3, Description4=@Description4, Description5=@Description5, AgreedPrice=@AgreedPrice, AdditionalPrice=@AdditionalPrice, StartDate=@StartDate, StopDate=@StopDate, AgreedEndDate=@AgreedEndDate, Status=@Status where ProjectID=@ProjectID; select @ProjectID"
                End If
                ' ProjectID is added for both statements, though the insert text does not use it.
                cmd.Parameters.AddWithValue("ProjectID", mID)
                cmd.Parameters.AddWithValue("ProjectNo", mProjectNo)
                cmd.Parameters.AddWithValue("Name", mName)
                cmd.Parameters.AddWithValue("Description", mDescription)
                cmd.Parameters.AddWithValue("Description2", mDescription2)
                cmd.Parameters.AddWithValue("Description3", mDescription3)
                cmd.Parameters.AddWithValue("Description4", mDescription4)
                cmd.Parameters.AddWithValue("Description5", mDescription5)
                cmd.Parameters.AddWithValue("AgreedPrice", mAgreedPrice)
                cmd.Parameters.AddWithValue("AdditionalPrice", mAdditionalPrice)
                ' A date with no value is sent as DBNull.Value, so the column is stored as NULL.
                ' The explicit DateTime type keeps the parameter typed either way.
                cmd.Parameters.Add("StartDate", SqlDbType.DateTime).Value = If(mStartDate.HasValue, CObj(mStartDate.Value), DBNull.Value)
                cmd.Parameters.Add("StopDate", SqlDbType.DateTime).Value = If(mStopDate.HasValue, CObj(mStopDate.Value), DBNull.Value)
                cmd.Parameters.Add("AgreedEndDate", SqlDbType.DateTime).Value = If(mAgreedEndDate.HasValue, CObj(mAgreedEndDate.Value), DBNull.Value)
                cmd.Parameters.AddWithValue("Status", CInt(mStatus))
                Dim oldID = mID
                ' The trailing select in both statements makes ExecuteScalar return the new
                ' identity after an insert, or the same ID after an update.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
                ' ProjectNo is always announced after a save, since the numbering above may have
                ' filled it in without going through the setter.
                OnPropertyChange("ProjectNo")
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
