Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En lagret definisjon for import av varer fra en tekstfil (tabellen ImportDefinitions):
''' skilletegnet, hvor mange linjer øverst som hoppes over, og hvilken kolonne som går til hvilket
''' felt på varen (ImportFields). Varenummeret må være med; finnes varen, oppdateres den.
''' </summary>
<PCKClass("Name,Separator,SkipLines", "Name", "Importdefinisjon", "Importdefinisjoner")>
Public Class ImportDefinition
    Inherits ObjectBase

    Private mName As String = String.Empty
    Private mSeparator As String = ";"
    Private mSkipLines As Integer
    Private mImportFields As SmartList(Of ImportField)

    ''' <summary>
    ''' A new definition has an empty name, so it starts invalid until Name is given non-whitespace
    ''' text.
    ''' </summary>
    Public Sub New()
        Init()
        SetIsValid(False)
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string, and a name of only spaces keeps the definition
            ' invalid.
            If ChangeProperty(mName, If(value, String.Empty)) Then
                SetIsValid(mName.Trim <> String.Empty)
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Skilletegnet mellom kolonnene ("TAB" for tabulator).
    ''' </summary>
    <PCKAttribute(PropertyType.Text, "", 60, "Skilletegn")>
    Public Property Separator As String
        Get
            Return mSeparator
        End Get
        Set(value As String)
            If ChangeProperty(mSeparator, If(value, String.Empty)) Then OnPropertyChange("Separator")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0", 60, "Hopp over linjer")>
    Public Property SkipLines As Integer
        Get
            Return mSkipLines
        End Get
        Set(value As Integer)
            If ChangeProperty(mSkipLines, value) Then OnPropertyChange("SkipLines")
        End Set
    End Property

    <PCKAttribute(PropertyType.List, "", 100, "Felter")>
    Public ReadOnly Property ImportFields As SmartList(Of ImportField)
        Get
            If mImportFields Is Nothing Then
                mImportFields = New SmartList(Of ImportField)(Me, mID > 0)
                ' A change inside the list marks the definition itself Modified and changed, so
                ' editing only its fields still shows the definition as modified.
                AddHandler mImportFields.IsChangedChanged, Sub(s, e) If e.NewState Then SetObjectState(IObjectBase.ObjectStateEnum.Modified) : SetIsChanged(True)
            End If
            Return mImportFields
        End Get
    End Property
#End Region

#Region "Import"
    ''' <summary>
    ''' Importerer filen (tegnsett fra byte order mark, ellers Windows-1252): hver linje blir en
    ''' ny eller oppdatert vare. Tall leses med komma eller punktum som desimaltegn. Gir én melding
    ''' per linje som ikke kunne importeres.
    ''' </summary>
    Public Function Import(ByVal FileName As String, ByRef Imported As Integer) As List(Of String)
        Dim errors As New List(Of String)
        Imported = 0
        ' The article number column is the key. It constructs the Article for each line and
        ' becomes ArticleNo on a new one, so without it nothing is read.
        Dim key = ImportFields.FirstOrDefault(Function(f) f.Field = "ArticleNo")
        If key Is Nothing Then
            errors.Add("Definisjonen mangler kolonnen for varenummer")
            Return errors
        End If
        ' The comparison is case-insensitive, so 'tab', 'Tab' and an empty separator all mean a
        ' tab character. Any other text, even several characters, is split on literally.
        Dim sep = If(mSeparator.ToUpper = "TAB" OrElse mSeparator = String.Empty, vbTab, mSeparator)
        Dim lineNo = 0
        For Each line In IO.File.ReadAllLines(FileName, Text.Encoding.GetEncoding(1252))
            lineNo += 1
            If lineNo <= mSkipLines OrElse line.Trim = String.Empty Then Continue For
            ' StringSplitOptions.None keeps empty cells, so 'A;;C' gives three cells and column 3
            ' is still C.
            Dim cells = line.Split({sep}, StringSplitOptions.None)
            ' Each line has its own Try, so a bad value only adds that line's message and the loop
            ' goes on with the next line.
            Try
                Dim a As New Article(Cell(cells, key.ColumnNo))
                ' An Article whose ID is 0 after construction is treated as new and gets the key
                ' cell as its ArticleNo.
                If a.ID = 0 Then a.ArticleNo = Cell(cells, key.ColumnNo)
                For Each f In ImportFields
                    Dim value = Cell(cells, f.ColumnNo)
                    If f.Field = "ArticleNo" Then Continue For
                    If f.Field = "EanNo" Then
                        ' Barcodes are only ever added: an empty cell, or a number the article
                        ' already has, adds nothing.
                        If value <> String.Empty AndAlso Not a.EanNos.Any(Function(e) e.EanNo = value) Then a.EanNos.AddNew().EanNo = value
                        Continue For
                    End If
                    ' Other field names are found by reflection on Article, so Field must match a
                    ' public writable property name exactly, or the line fails as an unknown
                    ' field.
                    Dim p = GetType(Article).GetProperty(f.Field)
                    If p Is Nothing OrElse Not p.CanWrite Then Throw New FormatException("Ukjent felt " & f.Field)
                    If p.PropertyType Is GetType(Decimal) Then
                        ' Commas become points before an invariant parse, so '12,50' and '12.50'
                        ' both give 12.50. A value such as '1.234,50' turns into '1.234.50', does
                        ' not parse, and is reported for that line.
                        p.SetValue(a, Decimal.Parse(value.Replace(",", "."), Globalization.CultureInfo.InvariantCulture))
                    ElseIf p.PropertyType Is GetType(Boolean) Then
                        ' Only '1', 'true' or 'ja' (the words in any case) give True; any other
                        ' value, an empty cell included, gives False.
                        p.SetValue(a, value = "1" OrElse value.ToLower = "true" OrElse value.ToLower = "ja")
                    Else
                        p.SetValue(a, CTypeDynamic(value, p.PropertyType))
                    End If
                Next
                ' Only the first invalid barcode is reported, and only when the article itself is
                ' valid. AcceptChanges and the count happen only when both checks pass.
                Dim eanError = a.EanNos.FirstOrDefault(Function(e) Not e.IsValid)
                If Not a.IsValid Then
                    errors.Add("Linje " & lineNo & ": " & a.Error)
                ElseIf eanError IsNot Nothing Then
                    errors.Add("Linje " & lineNo & ": " & eanError.EanNo & " " & eanError.Error)
                Else
                    a.AcceptChanges()
                    Imported += 1
                End If
            Catch ex As Exception
                errors.Add("Linje " & lineNo & ": " & ex.Message)
            End Try
        Next
        Return errors
    End Function

    ''' <summary>
    ''' Columns count from 1, and a number below 1 or past the last cell gives an empty string.
    ''' Spaces are trimmed and then double quotes, so ' "Hammer" ' becomes Hammer.
    ''' </summary>
    Private Shared Function Cell(ByVal Cells As String(), ByVal ColumnNo As Integer) As String
        If ColumnNo < 1 OrElse ColumnNo > Cells.Length Then Return String.Empty
        Return Cells(ColumnNo - 1).Trim.Trim(""""c)
    End Function
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ImportDefinitionID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False, False, "''"),
                New ColumnDef("Separator", "nvarchar(10)", False, False, "';'"),
                New ColumnDef("SkipLines", "int", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "ImportDefinitionID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
        mSeparator = ";"
        mSkipLines = 0
        If mImportFields IsNot Nothing Then mImportFields.Clear()
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Field rows are deleted first in the same batch, so no ImportFields row is left pointing
        ' at a removed definition.
        Using cmd As New SqlCommand("delete from ImportFields where ImportDefinitionID=@ID; delete from ImportDefinitions where ImportDefinitionID=@ID", SqlCon)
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
    ''' Without a reader it opens its own query over the definitions matching the filter, sorted by
    ''' Name, with CloseConnection so that closing the reader also closes the connection. Each call
    ''' reads one row. With closeReader False the caller passes the same reader back for the next
    ''' row, and the reader is closed once no row is left.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand("select ImportDefinitionID, Name, Separator, SkipLines from ImportDefinitions" & If(String.IsNullOrWhiteSpace(filter), "", " where " & filter) & " order by Name", SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mSeparator = IsNull(SqlReader(2), ";")
            mSkipLines = IsNull(SqlReader(3), 0)
            If mImportFields IsNot Nothing Then mImportFields.Fill(Me)
            SetIsValid(mName.Trim <> String.Empty)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    ''' <summary>
    ''' Insert or update is chosen by whether there is an ID yet. Both batches end by selecting the
    ''' ID, so ExecuteScalar gives the new identity after an insert and the same ID after an update.
    ''' </summary>
    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                cmd.CommandText = "insert into ImportDefinitions (Name, Separator, SkipLines) values (@Name, @Separator, @SkipLines); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update ImportDefinitions set Name=@Name, Separator=@Separator, SkipLines=@SkipLines where ImportDefinitionID=@ID; select @ID"
            End If
            cmd.Parameters.AddWithValue("ID", mID)
            cmd.Parameters.AddWithValue("Name", mName)
            cmd.Parameters.AddWithValue("Separator", mSeparator)
            cmd.Parameters.AddWithValue("SkipLines", mSkipLines)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' The fields are stamped only after the definition row is written, so a new definition's
        ' fields receive the identity just returned before ImportFields.AcceptChanges commits
        ' them.
        For Each f In ImportFields
            f.SetImportDefinitionID(mID)
        Next
        ImportFields.AcceptChanges()
    End Sub
#End Region
End Class
