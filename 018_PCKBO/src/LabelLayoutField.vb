Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Et felt på et etikettoppsett (tabellen LabelLayoutFields): hva som skrives og hvor (mm fra
''' øvre venstre hjørne). Field er navnet på en egenskap på etiketten eller varen (f.eks. Name,
''' SalesPrice, EanNo, MainGroup.Name), "#setup.Egenskap" fra oppsettet eller
''' "#externaldata.Egenskap" fra ordren/linjen etiketten skrives for; annen tekst skrives som den
''' står. Barcode skriver verdien som EAN-13-strekkode.
''' </summary>
<PCKClass("Field,X,Y,FontName,FontSize,Bold,Barcode", "", "Etikettfelt", "Etikettfelter")>
Public Class LabelLayoutField
    Inherits ObjectBase
    Implements IChild

    ''' <summary>
    ''' The owning layout's ID. It stays 0 for a field of an unsaved layout until LabelLayout.SaveMe
    ''' calls SetLabelLayoutID.
    ''' </summary>
    Private mLabelLayoutID As Integer
    Private mField As String = String.Empty
    Private mX As Decimal
    Private mY As Decimal
    ''' <summary>
    ''' Arial and 8 are repeated in ClearMe. A NULL FontName column reads back as empty, not Arial.
    ''' </summary>
    Private mFontName As String = "Arial"
    Private mFontSize As Decimal = 8
    Private mBold As Boolean
    Private mBarcode As Boolean

    ''' <summary>
    ''' Unlike a layout, a field is valid from the start: no property is required.
    ''' </summary>
    Public Sub New()
        Init()
        SetIsValid(True)
    End Sub

    Public Sub New(ByVal LabelLayout As LabelLayout)
        Me.New()
        ' Copies the layout's ID at construction time, so for an unsaved layout this is 0.
        mLabelLayoutID = LabelLayout.ID
    End Sub

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 180, "Felt")>
    Public Property Field As String
        Get
            Return mField
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string. Any other text is kept as typed, since the
            ' label code decides what it refers to.
            If ChangeProperty(mField, If(value, String.Empty)) Then OnPropertyChange("Field")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.#", 50, "X (mm)")>
    Public Property X As Decimal
        Get
            Return mX
        End Get
        Set(value As Decimal)
            ' X, Y and FontSize take any Decimal here; no range is checked, so negative values are
            ' stored as given.
            If ChangeProperty(mX, value) Then OnPropertyChange("X")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.#", 50, "Y (mm)")>
    Public Property Y As Decimal
        Get
            Return mY
        End Get
        Set(value As Decimal)
            If ChangeProperty(mY, value) Then OnPropertyChange("Y")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 120, "Skrift")>
    Public Property FontName As String
        Get
            Return mFontName
        End Get
        Set(value As String)
            If ChangeProperty(mFontName, If(value, String.Empty)) Then OnPropertyChange("FontName")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "0.#", 50, "Størrelse")>
    Public Property FontSize As Decimal
        Get
            Return mFontSize
        End Get
        Set(value As Decimal)
            If ChangeProperty(mFontSize, value) Then OnPropertyChange("FontSize")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 40, "Fet")>
    Public Property Bold As Boolean
        Get
            Return mBold
        End Get
        Set(value As Boolean)
            ' Bold and Barcode are saved as bit columns and written to XML as "true" or "false" by
            ' XmlConvert.
            If ChangeProperty(mBold, value) Then OnPropertyChange("Bold")
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Strekkode")>
    Public Property Barcode As Boolean
        Get
            Return mBarcode
        End Get
        Set(value As Boolean)
            If ChangeProperty(mBarcode, value) Then OnPropertyChange("Barcode")
        End Set
    End Property

    Friend Sub SetLabelLayoutID(ByVal LabelLayoutID As Integer)
        ' Goes through ChangeProperty but raises no property change. Being Friend, only code in
        ' this assembly, such as LabelLayout.SaveMe, can reassign the parent.
        ChangeProperty(mLabelLayoutID, LabelLayoutID)
    End Sub
#End Region

#Region "Database"
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            ' Defaults here match the field initialisers. The LabelLayoutID column names
            ' LabelLayouts and its LabelLayoutID, the link LabelLayout.DeleteMe relies on when it
            ' removes field rows first.
            Return New ColumnDef() {
                New ColumnDef("LabelLayoutFieldID", "int", True, False, String.Empty),
                New ColumnDef("LabelLayoutID", "int", False, "LabelLayouts", "LabelLayoutID"),
                New ColumnDef("Field", "nvarchar(200)", False, False, "''"),
                New ColumnDef("X", "decimal(18,2)", False, False, "0"),
                New ColumnDef("Y", "decimal(18,2)", False, False, "0"),
                New ColumnDef("FontName", "nvarchar(100)", False, False, "''"),
                New ColumnDef("FontSize", "decimal(18,2)", False, False, "8"),
                New ColumnDef("Bold", "bit", False, False, "0"),
                New ColumnDef("Barcode", "bit", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        ' Names the identity column that ObjectBase uses for this table.
        mSqlId = "LabelLayoutFieldID"
    End Sub

    Protected Overrides Sub ClearMe()
        ' Also clears the parent ID, so a cleared field belongs to no layout until it is set
        ' again.
        mLabelLayoutID = 0
        mField = String.Empty
        mX = 0
        mY = 0
        mFontName = "Arial"
        mFontSize = 8
        mBold = False
        mBarcode = False
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' Removes only this field's row; the layout row is untouched.
        Using cmd As New SqlCommand("delete from LabelLayoutFields where LabelLayoutFieldID=@ID", SqlCon)
            cmd.Parameters.AddWithValue("ID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub

    Private Function FillChild(ByRef SqlReader As SqlDataReader, ByVal Parent As IObjectBase) As Boolean Implements IChild.fill
        ' Filters on the parent's integer ID, e.g. "LabelLayoutID=7". Passing False keeps the
        ' reader open after each row, so repeated calls with the same reader walk all fields of
        ' the layout; FetchMe closes it once no row is left.
        Return FetchMe(SqlReader, "LabelLayoutID=" & Parent.ID, False)
    End Function

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            ResetSqlConnection()
            SqlCon.Open()
            ' Ordered by LabelLayoutFieldID, so fields come back in the order their rows were
            ' inserted.
            Dim cmd As New SqlCommand("select LabelLayoutFieldID, LabelLayoutID, Field, X, Y, FontName, FontSize, Bold, Barcode from LabelLayoutFields" & If(String.IsNullOrWhiteSpace(filter), "", " where " & filter) & " order by LabelLayoutFieldID", SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            ' NULLs fall back to 0, empty text, 8 and False. FontName falls back to an empty
            ' string, unlike the Arial initialiser.
            mLabelLayoutID = IsNull(SqlReader(1), 0)
            mField = IsNull(SqlReader(2), String.Empty)
            mX = IsNull(SqlReader(3), 0D)
            mY = IsNull(SqlReader(4), 0D)
            mFontName = IsNull(SqlReader(5), String.Empty)
            mFontSize = IsNull(SqlReader(6), 8D)
            mBold = IsNull(SqlReader(7), False)
            mBarcode = IsNull(SqlReader(8), False)
            ' Validity is not touched, since a field is always valid. The object is marked
            ' unchanged, and OnIdChanged fires only when a different row was read.
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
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
                ' mLabelLayoutID must already hold the parent's ID before this runs;
                ' LabelLayout.SaveMe sets it through SetLabelLayoutID.
                cmd.CommandText = "insert into LabelLayoutFields (LabelLayoutID, Field, X, Y, FontName, FontSize, Bold, Barcode) values (@LabelLayoutID, @Field, @X, @Y, @FontName, @FontSize, @Bold, @Barcode); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update LabelLayoutFields set LabelLayoutID=@LabelLayoutID, Field=@Field, X=@X, Y=@Y, FontName=@FontName, FontSize=@FontSize, Bold=@Bold, Barcode=@Barcode where LabelLayoutFieldID=@ID; select @ID"
            End If
            ' @ID is bound even for the insert, which does not use it. Either branch returns the
            ' row's ID through ExecuteScalar.
            cmd.Parameters.AddWithValue("ID", mID)
            cmd.Parameters.AddWithValue("LabelLayoutID", mLabelLayoutID)
            cmd.Parameters.AddWithValue("Field", mField)
            cmd.Parameters.AddWithValue("X", mX)
            cmd.Parameters.AddWithValue("Y", mY)
            cmd.Parameters.AddWithValue("FontName", mFontName)
            cmd.Parameters.AddWithValue("FontSize", mFontSize)
            cmd.Parameters.AddWithValue("Bold", mBold)
            cmd.Parameters.AddWithValue("Barcode", mBarcode)
            SqlCon.Open()
            Try
                Dim oldID = mID
                mID = CInt(cmd.ExecuteScalar)
                ' Only an insert changes mID, from 0 to the new identity, so OnIdChanged fires
                ' once per new field.
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
    End Sub
#End Region
End Class
