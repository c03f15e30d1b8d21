Imports System.Data.SqlClient
Imports System.Xml
Imports PELLANOR

''' <summary>
''' Et etikettoppsett (tabellen LabelLayouts): etikettens størrelse i mm og feltene som skrives på
''' den (LabelLayoutFields). Oppsettet kan lagres til og leses fra XML (LabelLayoutsForm); et
''' innlest oppsett er et nytt oppsett.
''' </summary>
<PCKClass("Name,Description,Width,Height", "Name", "Etikettoppsett", "Etikettoppsett")>
Public Class LabelLayout
    Inherits ObjectBase
    Implements Serialization.IXmlSerializable

    ''' <summary>
    ''' A blank or whitespace-only name marks the layout invalid, both in the Name setter and after
    ''' FetchMe.
    ''' </summary>
    Private mName As String = String.Empty
    Private mDescription As String = String.Empty
    ''' <summary>
    ''' The defaults of 50 by 30 mm match ClearMe, the FetchMe NULL fallbacks and the column
    ''' defaults in Columns.
    ''' </summary>
    Private mWidth As Decimal = 50
    Private mHeight As Decimal = 30
    ''' <summary>
    ''' Created on first access through LabelLayoutFields and never replaced, only cleared or
    ''' refilled.
    ''' </summary>
    Private mLabelLayoutFields As SmartList(Of LabelLayoutField)

    ''' <summary>
    ''' A new layout stays invalid until a non-blank Name is set.
    ''' </summary>
    Public Sub New()
        Init()
        SetIsValid(False)
    End Sub

    Public Sub New(ByVal ID As Integer)
        ' Chains to the parameterless constructor first, so Init and SetIsValid(False) run before
        ' ID is assigned.
        Me.New()
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' Et oppsett som bare har et navn (f.eks. "(Ingen)" i en nedtrekksliste).
    ''' </summary>
    Public Sub New(ByVal Name As String)
        Me.New()
        ' Writes the field directly and bypasses the setter. No change is raised and the layout
        ' stays marked invalid.
        mName = Name
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string. Validity is recomputed only when
            ' ChangeProperty reports an actual change.
            If ChangeProperty(mName, If(value, String.Empty)) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(mName))
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 250, "Beskrivelse")>
    Public Property Description As String
        Get
            Return mDescription
        End Get
        Set(value As String)
            If ChangeProperty(mDescription, If(value, String.Empty)) Then OnPropertyChange("Description")
        End Set
    End Property

    ''' <summary>
    ''' Etikettens bredde i mm.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "0.#", 60, "Bredde (mm)")>
    Public Property Width As Decimal
        Get
            Return mWidth
        End Get
        Set(value As Decimal)
            If ChangeProperty(mWidth, value) Then OnPropertyChange("Width")
        End Set
    End Property

    ''' <summary>
    ''' Etikettens høyde i mm.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "0.#", 60, "Høyde (mm)")>
    Public Property Height As Decimal
        Get
            Return mHeight
        End Get
        Set(value As Decimal)
            If ChangeProperty(mHeight, value) Then OnPropertyChange("Height")
        End Set
    End Property

    <PCKAttribute(PropertyType.List, "", 100, "Felter")>
    Public ReadOnly Property LabelLayoutFields As SmartList(Of LabelLayoutField)
        Get
            If mLabelLayoutFields Is Nothing Then
                ' The second argument is True only for a saved layout (ID above 0).
                mLabelLayoutFields = New SmartList(Of LabelLayoutField)(Me, mID > 0)
                ' Only a change to the changed state marks the layout Modified and changed. When
                ' the list returns to unchanged, the layout's flags are not reset.
                AddHandler mLabelLayoutFields.IsChangedChanged, Sub(s, e) If e.NewState Then SetObjectState(IObjectBase.ObjectStateEnum.Modified) : SetIsChanged(True)
            End If
            Return mLabelLayoutFields
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return mName
    End Function
#End Region

#Region "XML"
    Public Function GetSchema() As Schema.XmlSchema Implements Serialization.IXmlSerializable.GetSchema
        ' No schema is supplied; the XML shape is fixed by WriteXml and ReadXml.
        Return Nothing
    End Function

    Public Sub WriteXml(ByVal writer As XmlWriter) Implements Serialization.IXmlSerializable.WriteXml
        ' Writes no ID or parent ID, so a layout read back from this XML starts unsaved.
        ' XmlConvert keeps numbers culture-invariant, e.g. 12.5 is written as "12.5".
        writer.WriteElementString("Name", mName)
        writer.WriteElementString("Description", mDescription)
        writer.WriteElementString("Width", XmlConvert.ToString(mWidth))
        writer.WriteElementString("Height", XmlConvert.ToString(mHeight))
        ' Each field becomes an empty Field element with all values as attributes, in list order.
        For Each f In LabelLayoutFields
            writer.WriteStartElement("Field")
            writer.WriteAttributeString("Field", f.Field)
            writer.WriteAttributeString("X", XmlConvert.ToString(f.X))
            writer.WriteAttributeString("Y", XmlConvert.ToString(f.Y))
            writer.WriteAttributeString("FontName", f.FontName)
            writer.WriteAttributeString("FontSize", XmlConvert.ToString(f.FontSize))
            writer.WriteAttributeString("Bold", XmlConvert.ToString(f.Bold))
            writer.WriteAttributeString("Barcode", XmlConvert.ToString(f.Barcode))
            writer.WriteEndElement()
        Next
    End Sub

    Public Sub ReadXml(ByVal reader As XmlReader) Implements Serialization.IXmlSerializable.ReadXml
        reader.MoveToContent()
        ' The empty flag must be taken before ReadStartElement: an empty wrapper has no end tag,
        ' and ReadEndElement would then fail.
        Dim empty = reader.IsEmptyElement
        reader.ReadStartElement()
        If empty Then Return
        ' Children may come in any order; unknown elements are skipped. Name goes through its
        ' setter, so validity is updated on read.
        Do While reader.MoveToContent() = XmlNodeType.Element
            Select Case reader.LocalName
                Case "Name" : Name = reader.ReadElementContentAsString()
                Case "Description" : Description = reader.ReadElementContentAsString()
                Case "Width" : Width = reader.ReadElementContentAsDecimal()
                Case "Height" : Height = reader.ReadElementContentAsDecimal()
                Case "Field"
                    ' New fields are appended to whatever the list already holds; nothing is
                    ' cleared first.
                    Dim f = LabelLayoutFields.AddNew()
                    f.Field = reader.GetAttribute("Field")
                    ' A missing numeric or boolean attribute makes GetAttribute return Nothing,
                    ' which XmlConvert rejects with an exception. A missing Field or FontName
                    ' becomes an empty string.
                    f.X = XmlConvert.ToDecimal(reader.GetAttribute("X"))
                    f.Y = XmlConvert.ToDecimal(reader.GetAttribute("Y"))
                    f.FontName = reader.GetAttribute("FontName")
                    f.FontSize = XmlConvert.ToDecimal(reader.GetAttribute("FontSize"))
                    f.Bold = XmlConvert.ToBoolean(reader.GetAttribute("Bold"))
                    f.Barcode = XmlConvert.ToBoolean(reader.GetAttribute("Barcode"))
                    ' The attributes are read before Skip moves past the element.
                    reader.Skip()
                Case Else : reader.Skip()
            End Select
        Loop
        ' Consumes the wrapper's end tag, so the reader ends after this layout.
        reader.ReadEndElement()
    End Sub
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("LabelLayoutID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(100)", False, False, "''"),
                New ColumnDef("Description", "nvarchar(max)", False),
                New ColumnDef("Width", "decimal(18,2)", False, False, "50"),
                New ColumnDef("Height", "decimal(18,2)", False, False, "30")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' Names the identity column that ObjectBase uses for this table.
        mSqlId = "LabelLayoutID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
        mDescription = String.Empty
        mWidth = 50
        mHeight = 30
        ' The field list object is kept but emptied, so handlers attached in LabelLayoutFields
        ' stay in place.
        If mLabelLayoutFields IsNot Nothing Then mLabelLayoutFields.Clear()
        SetIsValid(False)
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Field rows are deleted before the layout row, in one batch, because LabelLayoutFields
        ' rows carry the layout's ID.
        Using cmd As New SqlCommand("delete from LabelLayoutFields where LabelLayoutID=@ID; delete from LabelLayouts where LabelLayoutID=@ID", SqlCon)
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
            ' The filter is appended as a raw where clause. CloseConnection ties the connection to
            ' the reader, so closing the reader closes it.
            Dim cmd As New SqlCommand("select LabelLayoutID, Name, Description, Width, Height from LabelLayouts" & If(String.IsNullOrWhiteSpace(filter), "", " where " & filter), SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mName = IsNull(SqlReader(1), String.Empty)
            mDescription = IsNull(SqlReader(2), String.Empty)
            mWidth = IsNull(SqlReader(3), 50D)
            mHeight = IsNull(SqlReader(4), 30D)
            ' Fields are refilled only when the list already exists; otherwise it is left to the
            ' lazy getter.
            If mLabelLayoutFields IsNot Nothing Then mLabelLayoutFields.Fill(Me)
            SetIsValid(Not String.IsNullOrWhiteSpace(mName))
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' OnIdChanged fires only when a different row was loaded. OnPropertyChange with an
            ' empty name then refreshes every property.
            If oldID <> mID Then OnIdChanged()
            OnPropertyChange(String.Empty)
        End If
        ' When a row is found and closeReader is False, the reader stays open, so the next call
        ' with the same reader reads the next row.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ResetSqlConnection()
        Using cmd As SqlCommand = SqlCon.CreateCommand
            If mID = 0 Then
                ' Both branches return the row's ID from ExecuteScalar: the new identity after an
                ' insert, or @ID unchanged after an update.
                cmd.CommandText = "insert into LabelLayouts (Name, Description, Width, Height) values (@Name, @Description, @Width, @Height); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update LabelLayouts set Name=@Name, Description=@Description, Width=@Width, Height=@Height where LabelLayoutID=@ID; select @ID"
            End If
            cmd.Parameters.AddWithValue("ID", mID)
            cmd.Parameters.AddWithValue("Name", mName)
            cmd.Parameters.AddWithValue("Description", mDescription)
            cmd.Parameters.AddWithValue("Width", mWidth)
            cmd.Parameters.AddWithValue("Height", mHeight)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' Only an insert changes mID (from 0), so OnIdChanged fires only for a new layout.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' A new layout has no ID until the insert above. Each field gets the ID here, before
        ' AcceptChanges is called on the list.
        For Each f In LabelLayoutFields
            f.SetLabelLayoutID(mID)
        Next
        LabelLayoutFields.AcceptChanges()
    End Sub
#End Region
End Class
