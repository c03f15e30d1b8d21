Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Bokføringsgruppe (tabellen PostingGroups): navn, kontoene salget føres på og mva-satsene for
''' vanlig (Vat1) og alternativ (Vat2) pris. Avgiftsfritt salg føres på FreeAccount med FreeVatCode.
''' </summary>
<PCKClass("Name,Account,Vat1,Account2,Vat2,FreeAccount,FreeVatCode,VatTax", "Name", "Bokføringsgruppe", "Bokføringsgrupper")>
Public Class PostingGroup
    Inherits ObjectBase

    Private mName As String = String.Empty
    ''' <summary>
    ''' Account numbers start at 0, matching the database defaults listed in Columns.
    ''' </summary>
    Private mAccount As Integer
    Private mAccount2 As Integer
    Private mFreeAccount As Integer
    Private mFreeVatCode As String = String.Empty
    Private mVatTax As Boolean
    ''' <summary>
    ''' Vat1ID and Vat2ID hold the stored rate IDs, and 0 means no rate. The Vat objects are built
    ''' from these IDs on first use and kept in step through their IdChanged handlers.
    ''' </summary>
    Private mVat1ID As Integer
    Private mVat1 As Vat
    Private mVat2ID As Integer
    Private mVat2 As Vat
    ''' <summary>
    ''' Declared WithEvents so that editing a line marks the group changed. The list stays Nothing
    ''' until first read, and it is reset on Clear and after every fetch, so it is always loaded for
    ''' the current group.
    ''' </summary>
    Private WithEvents mPostingGroupLines As SmartList(Of PostingGroupLine)

    Public Sub New()
        Init()
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.New()
        Me.ID = ID
    End Sub

    Public Overrides Function ToString() As String
        Return mName
    End Function

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            ' Unlike in PostalCode, Nothing is stored as it is here, and SaveMe writes it as an
            ' empty string. The group is valid only with a name that is not blank.
            If ChangeProperty(mName, value) Then
                SetIsValid(Not String.IsNullOrWhiteSpace(value))
                OnPropertyChange("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Salgskonto for vanlig pris (Vat1).
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 70, "Konto")>
    Public Property Account As Integer
        Get
            Return mAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mAccount, value) Then OnPropertyChange("Account")
        End Set
    End Property

    ''' <summary>
    ''' Salgskonto for alternativ pris (Vat2); 0 når gruppen ikke har alternativ mva.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 70, "Konto 2")>
    Public Property Account2 As Integer
        Get
            Return mAccount2
        End Get
        Set(value As Integer)
            If ChangeProperty(mAccount2, value) Then OnPropertyChange("Account2")
        End Set
    End Property

    ''' <summary>
    ''' Salgskonto for avgiftsfritt salg.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 70, "Fri konto")>
    Public Property FreeAccount As Integer
        Get
            Return mFreeAccount
        End Get
        Set(value As Integer)
            If ChangeProperty(mFreeAccount, value) Then OnPropertyChange("FreeAccount")
        End Set
    End Property

    <PCKAttribute(PropertyType.Text, "", 70, "Fri mva-kode")>
    Public Property FreeVatCode As String
        Get
            Return mFreeVatCode
        End Get
        Set(value As String)
            If ChangeProperty(mFreeVatCode, value) Then OnPropertyChange("FreeVatCode")
        End Set
    End Property

    ''' <summary>
    ''' Salget i gruppen er mva-pliktig.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "", 60, "Mva-pliktig")>
    Public Property VatTax As Boolean
        Get
            Return mVatTax
        End Get
        Set(value As Boolean)
            If ChangeProperty(mVatTax, value) Then OnPropertyChange("VatTax")
        End Set
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Mva")>
    Public ReadOnly Property Vat1 As Vat
        Get
            ' Built lazily from mVat1ID. The handler copies any later ID change of this Vat back
            ' into mVat1ID, so SaveMe writes the chosen rate.
            If mVat1 Is Nothing Then
                mVat1 = New Vat(mVat1ID)
                mVat1.SetDenyCreate(True)
                AddHandler mVat1.IdChanged, AddressOf Vat1IdChanged
            End If
            Return mVat1
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Alternativ mva")>
    Public ReadOnly Property Vat2 As Vat
        Get
            ' Works like Vat1, for the alternative rate held in mVat2ID.
            If mVat2 Is Nothing Then
                mVat2 = New Vat(mVat2ID)
                mVat2.SetDenyCreate(True)
                AddHandler mVat2.IdChanged, AddressOf Vat2IdChanged
            End If
            Return mVat2
        End Get
    End Property

    ''' <summary>
    ''' Kontoene for hver avdeling; linjene lagres sammen med gruppen.
    ''' </summary>
    <PCKAttribute(PropertyType.List, "", 100, "Linjer", False, True)>
    Public ReadOnly Property PostingGroupLines As SmartList(Of PostingGroupLine)
        Get
            ' Created on first use; the second argument tells the list whether the group is
            ' already stored, that is, whether mID is above 0.
            If mPostingGroupLines Is Nothing Then mPostingGroupLines = New SmartList(Of PostingGroupLine)(Me, mID > 0)
            Return mPostingGroupLines
        End Get
    End Property

    Private Sub mPostingGroupLines_IsChangedChanged(sender As Object, e As IsChangedChangedEventArgs) Handles mPostingGroupLines.IsChangedChanged
        ' Only a change to True is passed on: editing a line marks the group modified, but the
        ' lines turning unchanged again does not clear the group's flag.
        If e.NewState Then
            SetObjectState(IObjectBase.ObjectStateEnum.Modified)
            SetIsChanged(True)
        End If
    End Sub

    ''' <summary>
    ''' Sann når gruppen har en alternativ mva-sats (Vat2).
    ''' </summary>
    Public ReadOnly Property AlternativeVatDefined As Boolean
        Get
            ' Read from the stored ID, so checking it does not create the Vat object.
            Return mVat2ID > 0
        End Get
    End Property

    ''' <summary>
    ''' Mva av Amount (uten mva): med Alternative regnes den med den alternative satsen når gruppen
    ''' har en. Uten mva-plikt (salget eller gruppen) er den 0. Med VatBase Avanse regnes den bare
    ''' av avansen, Amount minus PurchasePrice.
    ''' </summary>
    Public Function GetVatAmount(ByVal Amount As Decimal, ByVal VatTax As Boolean, ByVal Alternative As Boolean, ByVal VatBase As Integer, ByVal PurchasePrice As Decimal) As Decimal
        ' Both the sale and the group must be liable for VAT; if either is not, the result is 0
        ' and no rate is read.
        If Not VatTax OrElse Not mVatTax Then Return 0
        ' The alternative rate is used only when asked for and Vat2 is set; otherwise Vat1 is
        ' used, so a group without Vat2 falls back to its normal rate.
        Dim Percentage = If(Alternative AndAlso AlternativeVatDefined, Vat2, Vat1).Percentage
        ' On margin basis only the margin is taxed, and never below 0. For example, Amount 1000,
        ' PurchasePrice 600 and rate 25 give 400 * 25 / 100 = 100; with Amount 500 the margin is
        ' cut to 0, so the VAT is 0.
        If VatBase = PCKBO.VatBase.Margin Then Amount = Math.Max(Amount - PurchasePrice, 0)
        Return Amount * Percentage / 100
    End Function

    ''' <summary>
    ''' Prisen med mva for NetPrice (uten mva), regnet som GetVatAmount.
    ''' </summary>
    Public Function ToVatPrice(ByVal NetPrice As Decimal, ByVal VatTax As Boolean, ByVal Alternative As Boolean, ByVal VatBase As Integer, ByVal PurchasePrice As Decimal) As Decimal
        ' For example, NetPrice 100 at rate 25 on the ordinary basis gives 100 + 25 = 125, and a
        ' sale without VAT stays at 100.
        Return NetPrice + GetVatAmount(NetPrice, VatTax, Alternative, VatBase, PurchasePrice)
    End Function

    Private Sub Vat1IdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        ' Vat1 has no setter, so this handler is the only path by which a newly chosen rate
        ' reaches mVat1ID and raises the property notice.
        If ChangeProperty(mVat1ID, mVat1.ID) Then OnPropertyChange("Vat1")
    End Sub

    Private Sub Vat2IdChanged(ByVal sender As Object, ByVal e As IdChangedEventArgs)
        If ChangeProperty(mVat2ID, mVat2.ID) Then OnPropertyChange("Vat2")
    End Sub
#End Region

#Region "Database"
    ''' <summary>
    ''' Vat1ID and Vat2ID point to Vats.VatID, and SaveMe stores a rate ID of 0 as NULL rather than
    ''' as a VatID of 0.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("PostingGroupID", "int", True, False, String.Empty),
                New ColumnDef("Name", "nvarchar(50)", False),
                New ColumnDef("Account", "int", False, False, "0"),
                New ColumnDef("Account2", "int", False, False, "0"),
                New ColumnDef("FreeAccount", "int", False, False, "0"),
                New ColumnDef("FreeVatCode", "nvarchar(20)", False),
                New ColumnDef("VatTax", "bit", False, False, "0"),
                New ColumnDef("Vat1ID", "int", False, "Vats", "VatID"),
                New ColumnDef("Vat2ID", "int", False, "Vats", "VatID")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "PostingGroupID"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = String.Empty
        mAccount = 0
        mAccount2 = 0
        mFreeAccount = 0
        mFreeVatCode = String.Empty
        mVatTax = False
        mVat1ID = 0
        ' Existing Vat objects are cleared rather than dropped, so their IdChanged handlers stay
        ' attached.
        If mVat1 IsNot Nothing Then mVat1.Clear()
        mVat2ID = 0
        If mVat2 IsNot Nothing Then mVat2.Clear()
        ' The lines are dropped and rebuilt the next time they are read.
        mPostingGroupLines = Nothing
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        ' The lines are deleted first, since their PostingGroupID points to PostingGroups; the
        ' same command and parameter are then reused for the group row on the one open connection.
        Using cmd As New SqlCommand("delete from PostingGroupLines where PostingGroupID=@PostingGroupID", SqlCon)
            cmd.Parameters.AddWithValue("PostingGroupID", mID)
            SqlCon.Open()
            Try
                cmd.ExecuteNonQuery()
                cmd.CommandText = "delete from PostingGroups where PostingGroupID=@PostingGroupID"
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
            ' The result is always ordered by PostingGroupID, and the filter goes after where as
            ' given. The reads below depend on these column positions: 1 and 2 are the rate IDs,
            ' and 3 is the name.
            Dim cmd As New SqlCommand("select PostingGroupID, Vat1ID, Vat2ID, Name, Account, Account2, FreeAccount, FreeVatCode, VatTax from PostingGroups" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by PostingGroupID", SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            Dim oldID = mID
            mID = SqlReader.GetInt32(0)
            mVat1ID = IsNull(SqlReader(1), 0)
            mVat2ID = IsNull(SqlReader(2), 0)
            mName = IsNull(SqlReader(3), String.Empty)
            mAccount = IsNull(SqlReader(4), 0)
            mAccount2 = IsNull(SqlReader(5), 0)
            mFreeAccount = IsNull(SqlReader(6), 0)
            mFreeVatCode = IsNull(SqlReader(7), String.Empty)
            mVatTax = IsNull(SqlReader(8), False)
            ' Satsene hentes på nytt neste gang de brukes.
            mVat1 = Nothing
            mVat2 = Nothing
            ' The lines are dropped too, so the next read of PostingGroupLines loads the lines of
            ' the row just fetched.
            mPostingGroupLines = Nothing
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            ' Every loaded row is marked valid, whatever its name.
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
                cmd.CommandText = "insert into PostingGroups (Vat1ID, Vat2ID, Name, Account, Account2, FreeAccount, FreeVatCode, VatTax) values (@Vat1ID, @Vat2ID, @Name, @Account, @Account2, @FreeAccount, @FreeVatCode, @VatTax); select cast(scope_identity() as int)"
            Else
                cmd.CommandText = "update PostingGroups set Vat1ID=@Vat1ID, Vat2ID=@Vat2ID, Name=@Name, Account=@Account, Account2=@Account2, FreeAccount=@FreeAccount, FreeVatCode=@FreeVatCode, VatTax=@VatTax where PostingGroupID=@PostingGroupID; select @PostingGroupID"
            End If
            cmd.Parameters.AddWithValue("PostingGroupID", mID)
            ' A rate ID of 0 means no rate and is stored as NULL.
            cmd.Parameters.AddWithValue("Vat1ID", If(mVat1ID = 0, CObj(DBNull.Value), mVat1ID))
            cmd.Parameters.AddWithValue("Vat2ID", If(mVat2ID = 0, CObj(DBNull.Value), mVat2ID))
            ' Name and FreeVatCode can be Nothing in memory, and in that case they are sent as
            ' empty strings.
            cmd.Parameters.AddWithValue("Name", If(mName, String.Empty))
            cmd.Parameters.AddWithValue("Account", mAccount)
            cmd.Parameters.AddWithValue("Account2", mAccount2)
            cmd.Parameters.AddWithValue("FreeAccount", mFreeAccount)
            cmd.Parameters.AddWithValue("FreeVatCode", If(mFreeVatCode, String.Empty))
            cmd.Parameters.AddWithValue("VatTax", mVatTax)
            SqlCon.Open()
            Try
                Dim oldID = mID
                ' An insert returns the new identity and an update returns the same ID, so
                ' IdChanged fires only for a new group.
                mID = CInt(cmd.ExecuteScalar)
                If oldID <> mID Then OnIdChanged()
            Finally
                SqlCon.Close()
            End Try
        End Using
        ' This runs after the group row is saved, so a new group already has its ID when its lines
        ' read mPostingGroup.ID. It is skipped when the lines were never loaded.
        If mPostingGroupLines IsNot Nothing Then mPostingGroupLines.AcceptChanges()
    End Sub
#End Region
End Class
