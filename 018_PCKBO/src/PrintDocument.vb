Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports PELLANOR

''' <summary>
''' En dokumentmal (tabellen PrintDocuments): feltene og listene på en ordre og hvor de står på
''' siden. Et ordredokument med samme navn som malen skrives etter den (se PrintOrderDocument);
''' ordremalens logo er feltet "OrderTemplate.Logo".
''' </summary>
<PCKClass("Name", "Name", "Dokumentmal", "Dokumentmaler")>
Public Class PrintDocument
    Inherits ObjectBase

    ''' <summary>
    ''' Never Nothing: the Name setter maps Nothing to an empty string, and ClearMe and FetchMe
    ''' reset it to empty.
    ''' </summary>
    Private mName As String = String.Empty

    ''' <summary>
    ''' A new template starts invalid because its name is empty. Setting a non-blank Name makes it
    ''' valid.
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
            ' Validity and the change notice follow only when ChangeProperty reports a change. A
            ' name of only spaces leaves the template invalid.
            If ChangeProperty(mName, If(value, String.Empty)) Then
                SetIsValid(mName.Trim <> String.Empty)
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fields and Lists are filled from the Layout XML in FetchMe and written back to it in SaveMe.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property Fields As New PELLANOR.PCK.BindingList(Of PrintField)

    <Browsable(False)>
    Public ReadOnly Property Lists As New PELLANOR.PCK.BindingList(Of PrintList)

    <Browsable(False)>
    Public ReadOnly Property [Error] As String
        Get
            ' Reports the first problem found, checking a blank name before any invalid list. An
            ' empty string means there is no error.
            If mName.Trim = String.Empty Then Return "Dokumentmalen må ha et navn"
            For Each l In Lists
                If Not l.IsValid Then Return l.Error
            Next
            Return String.Empty
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Feltene og listene slik de lagres (kolonnen Layout, XML).
    ''' </summary>
    Public Class Layout
        ''' <summary>
        ''' Only the two lists go into the Layout column; the name is stored in its own column.
        ''' </summary>
        Public Property Fields As New List(Of PrintField)
        Public Property Lists As New List(Of PrintList)
    End Class

    ''' <summary>
    ''' A single serializer for the Layout type is built once and shared by FetchMe and SaveMe
    ''' across all instances.
    ''' </summary>
    Private Shared ReadOnly Serializer As New Xml.Serialization.XmlSerializer(GetType(Layout))

    ''' <summary>
    ''' Dokumentmalen med dette navnet, eller Nothing.
    ''' </summary>
    Public Shared Function GetByName(ByVal Name As String) As PrintDocument
        ' This method sets only the ID on the returned object. A Nothing name is searched as an
        ' empty string, and when no row matches, the result is Nothing.
        Dim d As New PrintDocument
        Using dbc As New SqlConnection(Database.CurrentDatabase), cmd As New SqlCommand("select PrintDocumentID from PrintDocuments where Name=@Name", dbc)
            cmd.Parameters.AddWithValue("Name", If(Name, String.Empty))
            dbc.Open()
            Dim id = cmd.ExecuteScalar
            If id Is Nothing OrElse IsDBNull(id) Then Return Nothing
            d.ID = CInt(id)
        End Using
        Return d
    End Function

#Region "Database"
    ''' <summary>
    ''' Schema of the PrintDocuments table: an ID, a name of at most 100 characters and the layout
    ''' XML with no length limit.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("PrintDocumentID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False),
                New ColumnDef("Layout", "nvarchar(max)", False)}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "PrintDocumentID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
        Fields.Clear()
        Lists.Clear()
        SetIsValid(False)
    End Sub

    ''' <summary>
    ''' The connection is opened just for the delete and closed in Finally, even if the command
    ''' throws.
    ''' </summary>
    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from PrintDocuments where PrintDocumentID=@PrintDocumentID", SqlCon)
            cmd.Parameters.AddWithValue("PrintDocumentID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' When no reader is passed in, this opens one over the select that Order.SelectSql builds from
    ''' the filter and "Name", and closing that reader also closes the connection. Each call reads
    ''' one row into this object.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            Dim cmd As New SqlCommand(Global.PCKBO.Order.SelectSql("select PrintDocumentID, Name, Layout from PrintDocuments", filter, "Name"), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            ' Both lists are emptied before loading, so a row with an empty Layout keeps no fields
            ' from a template loaded earlier.
            Fields.Clear()
            Lists.Clear()
            Dim xml As String = IsNull(SqlReader(2), String.Empty)
            If xml <> String.Empty Then
                ' The XML must have the Layout shape that SaveMe writes; Deserialize throws on
                ' anything else.
                Dim l = CType(Serializer.Deserialize(New IO.StringReader(xml)), Layout)
                For Each f In l.Fields : Fields.Add(f) : Next
                For Each li In l.Lists : Lists.Add(li) : Next
            End If
            ' A template just loaded counts as unchanged and valid, whatever its stored name is.
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            SetIsValid(True)
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed after the last row, or when the caller asks for it to be closed.
        ' Otherwise it stays open for the next FetchMe call.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' Fields and Lists are copied into a Layout and serialized to the XML string saved in the
        ' Layout column.
        Dim l As New Layout
        l.Fields.AddRange(Fields)
        l.Lists.AddRange(Lists)
        Dim sw As New IO.StringWriter
        Serializer.Serialize(sw, l)
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            ' ID 0 means an unsaved template, and the insert returns the new identity. The update
            ' returns the existing ID, so ExecuteScalar yields the ID in both cases.
            If mID = 0 Then
                cmd.CommandText = "insert into PrintDocuments (Name, Layout) values (@Name, @Layout); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update PrintDocuments set Name=@Name, Layout=@Layout where PrintDocumentID=@PrintDocumentID; select @PrintDocumentID"
            End If
            ' The ID parameter is added for both statements; the insert does not refer to it.
            cmd.Parameters.AddWithValue("PrintDocumentID", mID)
            cmd.Parameters.AddWithValue("Name", mName)
            cmd.Parameters.AddWithValue("Layout", sw.ToString)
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

    Public Overrides Function ToString() As String
        Return mName
    End Function
End Class

''' <summary>
''' Skriver en ordre etter en dokumentmal: feltene i rammene sine, og listene rad for rad. Blir
''' en liste for lang for rammen, skrives siden på nytt med resten av radene.
''' </summary>
Friend Class PrintLayout
    Inherits PrintLines

    Private ReadOnly mLayout As PrintDocument
    Private ReadOnly mItem As Object
    ''' <summary>
    ''' For each list, the index of the first row not yet printed. Each later page continues that
    ''' list from this index.
    ''' </summary>
    Private ReadOnly mNext As New Dictionary(Of PrintList, Integer)

    Public Sub New(ByVal Name As String, ByVal Layout As PrintDocument, ByVal Item As Object)
        MyBase.New(Name)
        mLayout = Layout
        mItem = Item
    End Sub

    ''' <summary>
    ''' Cleared at the start of every print run, so printing or previewing again starts every list
    ''' at row 0.
    ''' </summary>
    Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
        mNext.Clear()
        MyBase.OnBeginPrint(e)
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        ' Med millimeter som sideenhet skriver Mono ingen tekst; siden tegnes i punkter skalert til
        ' millimeter, og skriften (MakeFont) er i verdensenheter.
        e.Graphics.PageUnit = GraphicsUnit.Point
        ' Scaling by 72/25.4 turns layout coordinates into millimetres: 10 mm is drawn as about
        ' 28.35 points.
        e.Graphics.ScaleTransform(72 / 25.4F, 72 / 25.4F)
        ' PageBounds are in hundredths of an inch, and multiplying by 0.254 gives millimetres. For
        ' example, an A4 height of 1169 becomes about 296.9 mm.
        Dim pageBottom = e.PageBounds.Height * 0.254F
        ' Plain fields are drawn on every page at their position on the page.
        For Each f In mLayout.Fields
            DrawField(e.Graphics, f, f.GetValue(mItem), 0, 0)
        Next
        ' HasMorePages is set again below when any list still has rows left, so the page repeats
        ' until every list is exhausted.
        e.HasMorePages = False
        For Each l In mLayout.Lists
            Dim items = ListOf(mItem, l.Field)
            Dim first = If(mNext.ContainsKey(l), mNext(l), 0)
            ' A list whose Bottom is not below its Top may run down to the bottom of the page.
            Dim bottom = If(l.Bottom > l.Top, l.Bottom, pageBottom)
            Dim y = l.Top
            Dim i = first
            Do While i < items.Count
                ' Each row is measured before drawing. Drawing a too-tall first row anyway keeps
                ' the index moving forward; otherwise such a row would never print and pages would
                ' repeat without end.
                Dim h = RowHeight(e.Graphics, l, items(i))
                ' En side får alltid minst én rad.
                If y + h > bottom AndAlso i > first Then Exit Do
                y = DrawRow(e.Graphics, l, items(i), l.Left, y)
                i += 1
            Loop
            ' A finished list records its full count, so on later pages its loop draws no rows.
            mNext(l) = i
            If i < items.Count Then e.HasMorePages = True
        Next
    End Sub

    ''' <summary>
    ''' A value that cannot be enumerated, including Nothing, gives an empty list, so that list
    ''' prints no rows.
    ''' </summary>
    Private Shared Function ListOf(ByVal Item As Object, ByVal Field As String) As IList(Of Object)
        Dim v = TryCast(PrintList.ValueOf(Item, Field), IEnumerable)
        If v Is Nothing Then Return New List(Of Object)
        Return v.Cast(Of Object).ToList
    End Function

    ''' <summary>
    ''' Returns the field's bottom edge within the row, not its height: Bottom when it is set,
    ''' otherwise Top plus one line of the field's font.
    ''' </summary>
    Private Shared Function FieldHeight(ByVal g As Graphics, ByVal f As PrintField) As Single
        If f.Bottom > f.Top Then Return f.Bottom
        Using font = MakeFont(f)
            Return f.Top + font.GetHeight(g)
        End Using
    End Function

    ''' <summary>
    ''' Høyden på en rad med underlistene.
    ''' </summary>
    Private Shared Function RowHeight(ByVal g As Graphics, ByVal l As PrintList, ByVal Item As Object) As Single
        ' A row is as tall as its lowest field bottom or its deepest sublist. Each sublist starts
        ' at its own Top and stacks the heights of its rows recursively.
        Dim h As Single = 0
        For Each f In l.Fields
            h = Math.Max(h, FieldHeight(g, f))
        Next
        For Each s In l.Lists
            Dim sh = s.Top
            For Each it In ListOf(Item, s.Field)
                sh += RowHeight(g, s, it)
            Next
            h = Math.Max(h, sh)
        Next
        Return h
    End Function

    ''' <summary>
    ''' Skriver raden for Item med øvre venstre hjørne i (x, y) og gir y under raden.
    ''' </summary>
    Private Shared Function DrawRow(ByVal g As Graphics, ByVal l As PrintList, ByVal Item As Object, ByVal x As Single, ByVal y As Single) As Single
        ' Fields are drawn offset by (x, y). The height then follows RowHeight, but here the
        ' sublist rows are actually drawn, each starting where the previous one ended and indented
        ' by the sublist's Left.
        For Each f In l.Fields
            DrawField(g, f, f.GetValue(Item), x, y)
        Next
        Dim h As Single = 0
        For Each f In l.Fields
            h = Math.Max(h, FieldHeight(g, f))
        Next
        For Each s In l.Lists
            Dim sy = y + s.Top
            For Each it In ListOf(Item, s.Field)
                sy = DrawRow(g, s, it, x + s.Left, sy)
            Next
            h = Math.Max(h, sy - y)
        Next
        Return y + h
    End Function

    ''' <summary>
    ''' Size is in points and defaults to 10 when not positive. Multiplying by 25.4/72 gives
    ''' millimetres, so 10 pt becomes about 3.53 world units, matching the scale set in OnPrintPage.
    ''' </summary>
    Private Shared Function MakeFont(ByVal f As PrintField) As Font
        Return New Font(If(String.IsNullOrEmpty(f.FontName), "Arial", f.FontName), If(f.Size > 0, f.Size, 10) * 25.4F / 72, f.FontStyle, GraphicsUnit.World)
    End Function

    Private Shared Sub DrawField(ByVal g As Graphics, ByVal f As PrintField, ByVal Value As Object, ByVal x As Single, ByVal y As Single)
        If Value Is Nothing Then Return
        Using font = MakeFont(f)
            ' Without a right edge the frame is 1000 mm wide, and without a bottom it is one line
            ' of the font high.
            Dim width = If(f.Right > f.Left, f.Right - f.Left, 1000)
            Dim height = If(f.Bottom > f.Top, f.Bottom - f.Top, font.GetHeight(g))
            Dim r As New RectangleF(x + f.Left, y + f.Top, width, height)
            Dim img = TryCast(Value, Image)
            If img IsNot Nothing Then
                ' Bildet skaleres til rammen og beholder forholdet mellom bredde og høyde.
                Dim s = Math.Min(r.Width / img.Width, r.Height / img.Height)
                ' For example, a 200 by 100 image in a 50 by 50 frame is scaled by 0.25 to 50 by
                ' 12.5.
                g.DrawImage(img, r.Left, r.Top, img.Width * s, img.Height * s)
                Return
            End If
            Using sf As New StringFormat
                ' Right maps to Far and Center to Center, and any other value draws left-aligned.
                ' The text wraps inside the frame rectangle.
                sf.Alignment = If(f.Align = HorizontalAlignment.Right, StringAlignment.Far, If(f.Align = HorizontalAlignment.Center, StringAlignment.Center, StringAlignment.Near))
                g.DrawString(CStr(Value), font, Brushes.Black, r, sf)
            End Using
        End Using
    End Sub
End Class
