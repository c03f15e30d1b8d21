Imports System.ComponentModel

''' <summary>
''' Basisklasse for de fleste objekt
''' </summary>
''' <remarks>
''' Denne klassen implementerer de viktigste funksjonene som alle
''' klasser arver: Save, Delete, Init, Clear, Fill, Refresh, ID
''' og evnen til å lese og skrive våre egne objekt-attributter
''' </remarks>
'''
Public MustInherit Class ObjectBase
    Implements INotifyPropertyChanged
    Implements IChangeTracking
    Implements IObjectBase

#Region " Objects events "

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Public Event IsValidChanged As EventHandler(Of IsValidChangedEventArgs) Implements IObjectBase.IsValidChanged
    Public Event Cleared As EventHandler(Of ClearedEventArgs) Implements IObjectBase.Cleared
    Public Event Clearing As EventHandler(Of ClearingEventArgs) Implements IObjectBase.Clearing
    Public Event Saved As EventHandler(Of SavedEventArgs) Implements IObjectBase.Saved
    Public Event Saving As EventHandler(Of SavingEventArgs) Implements IObjectBase.Saving
    Public Event IdChanged As EventHandler(Of IdChangedEventArgs) Implements IObjectBase.IdChanged
    Public Event IsChangedChanged As EventHandler(Of IsChangedChangedEventArgs) Implements IObjectBase.IsChangedChanged

#End Region

    Private mIsChanged As Boolean = Nothing
    Protected mIsValid As Boolean = Nothing

    Private mIsClearing As Boolean = Nothing

    Protected mRowVersion As Object

    Protected mID As Integer

    Protected mSqlId As String

    'Kan sette denne til false for å spare litt jobb
    'Anbefalt å lage egen property i objektet f.eks SetSatser(Value as List of Double)
    Private mRaiseOnPropertyChanged As Boolean = True
    Private mDenyCreate As Boolean
    Private mProtected As Boolean

    Protected mObjectState As IObjectBase.ObjectStateEnum
    Private mSqlConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(Database.CurrentDatabase)

    Private mClassName As String ' Sant navn på denne klassen eg Produkt

    Shared Sub New()
        ' Mono sin databinding følger bare <Egenskap>Changed-hendelser, ikke PropertyChanged
        If Type.GetType("Mono.Runtime") IsNot Nothing Then TypeDescriptor.AddProvider(New ObjectBaseChangedEvents, GetType(ObjectBase))
    End Sub

#Region " Abstract methods "

    ''' <summary>
    ''' Legg her init-kode. Denne kalles i init
    ''' </summary>
    ''' <remarks></remarks>
    Protected MustOverride Sub InitMe()

    ''' <summary>
    ''' Legg her clear-kode. Denne kalles i Clear
    ''' </summary>
    ''' <remarks></remarks>
    Protected MustOverride Sub ClearMe()

    ''' <summary>
    ''' Legg her Delete-kode, dvs slette alle sub-rader under objector etc. Denne kalles i Delete
    ''' </summary>
    ''' <remarks></remarks>
    Protected MustOverride Sub DeleteMe()

    ''' <summary>
    ''' Legg her Save-Logikk, dvs lagring av egne egenskaper og feltverdier til feltene som ligger i Database-instansen
    ''' </summary>
    ''' <remarks>DBStatus settes til Unchanged etter kall til denne property</remarks>
    Protected MustOverride Sub SaveMe()

    ''' <summary>
    ''' Implementer her en funksjon for å hente en rad via reader og filter,
    ''' 
    ''' Kun de verdi felt som er med i on filteret vil bli med hentet.
    '''
    ''' 'tabellnavn.feltnavn = verdi AND tabellnavn.feltnavn = verdi' etc. 
    ''' </summary>
    ''' <param name="SqlReader">
    ''' Komplett SQL lest fra databasen 
    ''' 'Select * from Headers inner join posts on headers.headerid = posts.headerid where tabellnavn.feltnavn = verdi AND tabellnavn.feltnavn = verdi'
    ''' </param>
    ''' <param name="filter">
    ''' Filtrene som begrenser hvilke data som hentes
    ''' </param>
    ''' <remarks></remarks>
    ''' 
    Protected MustOverride Function FetchMe(ByRef SqlReader As SqlClient.SqlDataReader, ByVal filter As String, ByVal closeReader As Boolean) As Boolean
#End Region

#Region " Reflection utils "
    Private Shared mItemTypePropertiesCache As New Dictionary(Of Type, ComponentModel.PropertyDescriptorCollection)
    Private Shared mPropertiesLock As New Object
#End Region

    ''' <summary>
    ''' SqlID
    ''' </summary>
    ''' <remarks></remarks>
    <PCKAttribute(PropertyType.Identity, "", 51, "(ID)")>
    Public Overridable Property ID() As Integer Implements IObjectBase.ID
        Get
            Return mID
        End Get
        Set(ByVal value As Integer)
            If (value <> mID) Then
                If mSqlId Is Nothing Then InitMe()
                If Not Fetch(mSqlId & "=" & value) Then
                    Clear()
                End If
            End If
        End Set
    End Property

    <PCKAttribute(PropertyType.Native, "", 100, "(Nekt ny)")>
    Public ReadOnly Property DenyCreate As Boolean Implements IObjectBase.DenyCreate
        Get
            Return mDenyCreate
        End Get
    End Property

    Public Sub SetDenyCreate(ByVal Value As Boolean) Implements IObjectBase.SetDenyCreate
        mDenyCreate = Value
    End Sub

    <PCKAttribute(PropertyType.Native, "", 100, "(Låst)")>
    Public ReadOnly Property [Protected]() As Boolean Implements IObjectBase.Protected
        Get
            Return mProtected
        End Get
    End Property

    Public Sub SetProtected(ByVal value As Boolean) Implements IObjectBase.SetProtected
        mProtected = value
    End Sub

    Public ReadOnly Property IsChanged() As Boolean Implements IChangeTracking.IsChanged
        Get
            Return mIsChanged
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "(Feilfri)")> Public ReadOnly Property IsValid As Boolean Implements IObjectBase.IsValid
        Get
            Return mIsValid
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "(DBStatus)")> Public ReadOnly Property ObjectState() As IObjectBase.ObjectStateEnum Implements IObjectBase.ObjectState
        Get
            Return mObjectState
        End Get
    End Property

    Public Overridable Sub ResetSqlConnection()
        If mSqlConnection IsNot Nothing Then mSqlConnection.Dispose()
        mSqlConnection = New SqlClient.SqlConnection(Database.CurrentDatabase)
    End Sub

    ''' <summary>
    ''' Aksepterer de endringene som er gjort på objektet
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AcceptChanges() Implements IChangeTracking.AcceptChanges
        If (mObjectState = IObjectBase.ObjectStateEnum.Deleted) Then
            ' Slett objektet
            Delete()
        ElseIf (mObjectState = IObjectBase.ObjectStateEnum.Modified) OrElse (mObjectState = IObjectBase.ObjectStateEnum.Added) Then
            ' Registeret er lagt til eller endret, og må lagre til database
            Save()
        End If
    End Sub

    ''' <summary>
    ''' Sletter databaserecorded som hoveder eier og etter det
    ''' kjøres Clear-funksjonen
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Delete() Implements IObjectBase.Delete
        If [Protected] Then
            Throw New WarningException("Kan ikke slette beskyttet " & GetClassName())
        End If
        If mID > 0 Then
            DeleteMe()
        End If
        Clear()
    End Sub

    ''' <summary>
    ''' Sletter objektraden fra databasen uten å kjøre Clear etterpå
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeleteFromDb() Implements IObjectBase.DeleteFromDb
        If [Protected] Then
            Throw New WarningException("Kan ikke slette beskyttet " & GetClassName())
        End If
        If mID > 0 Then
            DeleteMe()
        End If
    End Sub

    ''' <summary>
    ''' Lagrer data i objektinstansen sine felter (instansen er database-instonsen til objektet)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Save() Implements IObjectBase.Save
        RaiseEvent Saving(Me, New SavingEventArgs)
        SaveMe()
        SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
        SetIsChanged(False)
        RaiseEvent Saved(Me, New SavedEventArgs)
    End Sub

    Public Function IsClearing() As Boolean
        Return mIsClearing
    End Function

    ''' <summary>
    ''' Tømmer objektet og kaller hver klasses ClearMe-metode
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear() Implements IObjectBase.Clear
        Dim oldID = mID
        Dim oldIsChanged = mIsChanged
        Dim oldIsValid = mIsValid
        mIsClearing = True
        Try
            RaiseEvent Clearing(Me, New ClearingEventArgs)
            mID = 0
            ClearMe()
            mObjectState = IObjectBase.ObjectStateEnum.Added
            mIsChanged = False
        Catch ex As Exception
            Throw
        Finally
            mIsClearing = False
        End Try

        If oldID <> mID Then OnIdChanged()
        If oldIsChanged <> mIsChanged Then OnIsChangedChanged()
        If oldIsValid <> mIsValid Then OnIsValidChanged()

        OnPropertyChange(String.Empty)

        RaiseEvent Cleared(Me, New ClearedEventArgs)
    End Sub

    ''' <summary>
    ''' Henter en registerrad på det ID-nummeret den internet ID varibelen legges inne eller,
    ''' filter må være et gyldig SQL-filter, for eksempel sqlid='5'
    ''' </summary>
    ''' <param name="filter"></param>
    ''' <remarks></remarks>
    Public Function Fetch(ByVal filter As String) As Boolean Implements IObjectBase.Fetch
        If Me.mProtected Then
            Throw New WarningException("Kan ikke bytte ut beskyttet " & GetClassName())
        End If
        Return FetchMe(Nothing, filter, True)
    End Function

    ''' <summary>
    ''' Fill er en funksjon som brukes til å fylle et objekt med forhåndshentet data.
    ''' 
    ''' Filter og Reader må være representativt.
    ''' </summary>
    ''' <param name="reader">Datareader for en rad</param>
    ''' <param name="filter">Settet representerer</param>
    ''' <returns>True dersom objektet er oppdatert</returns>
    ''' <remarks></remarks>
    Public Overridable Function Fill(ByRef reader As SqlClient.SqlDataReader, ByVal filter As String) As Boolean Implements IObjectBase.Fill
        If Me.mProtected Then
            Throw New WarningException("Kan ikke bytte ut beskyttet " & GetClassName())
        End If
        Return FetchMe(reader, filter, False)
    End Function

    ''' <summary>
    ''' Laster inn/fornyer objektet på nytt via id.
    ''' OnIDChanged vil kaste properyevent oppdateringer til objektet
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Refresh(Optional ByVal FireOnIdChanged As Boolean = True) Implements IObjectBase.Refresh
        If mSqlId = String.Empty Then Throw New WarningException("SqlID ikke satt")
        If mID > 0 Then
            Fetch(mSqlId & "=" & mID)
            If FireOnIdChanged Then OnIdChanged()
        End If
    End Sub

    Public Overridable Sub MakeCopy()
        Dim oldID As Integer = mID
        ' Sett IDen til 0
        mID = 0

        SetObjectState(IObjectBase.ObjectStateEnum.Added)
        SetIsChanged(True)
        If oldID <> mID Then
            OnIdChanged()
            OnPropertyChange("ID")
        End If

    End Sub

    Public Function GetClassName() As String
        If mClassName Is Nothing Then
            Dim attr As PCKClassAttribute = TypeDescriptor.GetAttributes(Me.GetType)(GetType(PCKClassAttribute))
            ' Hvis klassen har en LocalizedClassName, bruk den
            If attr Is Nothing OrElse attr.LocalizedClassName Is Nothing Then
                mClassName = Me.GetType.Name
            Else
                mClassName = attr.LocalizedClassName
            End If
        End If
        Return mClassName
    End Function

    ''' <summary>
    ''' Initierer objektet, selve init metoden er spesifik 
    ''' for den klassen som arver basisklassen, og må overrides av hver klasse
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub Init()
        mObjectState = IObjectBase.ObjectStateEnum.Added ' statusen settes i Init for å indikere database-innsetting ved Save
        mIsValid = True
        InitMe()
    End Sub

    Protected ReadOnly Property SqlCon As SqlClient.SqlConnection
        Get
            Return mSqlConnection
        End Get
    End Property

    Protected Sub SetIsValid(ByVal state As Boolean)
        If state = mIsValid Then Return
        mIsValid = state
        OnPropertyChange(NameOf(Me.IsValid))
        OnIsValidChanged()
    End Sub

    Protected Function SetIsChanged(ByVal state As Boolean) As Boolean
        If state = mIsChanged Then Return False
        mIsChanged = state
        OnPropertyChange(NameOf(Me.IsChanged))
        OnIsChangedChanged()
        Return True
    End Function

    ''' <summary>
    ''' Setter-hjelper: setter feltet om verdien er ny, og merker objektet som endret.
    ''' Returnerer True når verdien ble endret (kalleren sender da PropertyChanged).
    ''' </summary>
    Protected Function ChangeProperty(Of T)(ByRef field As T, ByVal value As T) As Boolean
        If EqualityComparer(Of T).Default.Equals(field, value) Then Return False
        field = value
        SetObjectState(IObjectBase.ObjectStateEnum.Modified)
        SetIsChanged(True)
        Return True
    End Function

    Protected Function SetObjectState(ByVal state As IObjectBase.ObjectStateEnum) As Boolean
        If state = mObjectState Then Return False
        If state = IObjectBase.ObjectStateEnum.Modified Then
            If mObjectState = IObjectBase.ObjectStateEnum.Added Then Return False
            mObjectState = IObjectBase.ObjectStateEnum.Modified
        Else
            mObjectState = state
        End If

        OnPropertyChange(NameOf(Me.ObjectState))
        Return True
    End Function

    Protected Sub SetRaisePropertyChanged(ByVal Value As Boolean)
        ' SetRaisePropertyChanged kan settes til False som default
        ' for å spare litt ressurser om man har mange evneter.
        mRaiseOnPropertyChanged = Value
    End Sub

    ''' <summary>
    ''' Slipper en forandringshendelse, avhengig av egnskapenavnet
    ''' </summary>
    ''' <param name="prop"></param>
    ''' <remarks></remarks>
    Protected Sub OnPropertyChange(ByVal prop As String)
        If Not mIsClearing AndAlso mRaiseOnPropertyChanged Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(prop))
        End If
    End Sub


#Region " Objects events helpers "

    Protected Sub OnIdChanged()
        If Not mIsClearing Then
            RaiseEvent IdChanged(Me, New IdChangedEventArgs)
        End If
    End Sub

    Protected Sub OnIsValidChanged()
        If Not mIsClearing Then
            RaiseEvent IsValidChanged(Me, New IsValidChangedEventArgs(IsValid))
        End If
    End Sub

    Protected Sub OnIsChangedChanged()
        If Not mIsClearing Then
            RaiseEvent IsChangedChanged(Me, New IsChangedChangedEventArgs(IsChanged))
        End If
    End Sub

#End Region


#Region " Hjelpefunksjoner "

    ''' <summary>
    ''' If feltet er dbNull så returneres verdie value
    ''' </summary>
    ''' <param name="field">Et justert felt-verdi som skal returneres</param>
    ''' <param name="value">Verdien som returneres dersom field vil bli DbNull</param>
    ''' <returns>Returnerer verdi for Field, dersom denne ikke er DbNull</returns>
    ''' <remarks></remarks>
    Public Shared Function IsNull(ByRef field As Object, ByRef value As Object) As Object
        If IsDBNull(field) Then
            Return value
        Else
            Return field
        End If
    End Function

    ''' <summary>
    ''' Om feltet er tomt eller = 0 så returneres verdien value
    ''' </summary>
    ''' <param name="field">Et justert felt-verdi som skal returneres</param>
    ''' <param name="value">Verdien som returneres dersom field vil bli DbNull eller =0</param>
    ''' <returns>Returnerer verdi for Field, dersom denne ikke er DbNull eller 0</returns>
    ''' <remarks></remarks>
    Public Shared Function IsNullOr0(ByVal field As Object, ByVal value As Object) As Object
        If IsDBNull(field) OrElse field = 0 Then
            Return value
        Else
            Return field
        End If
    End Function

    ''' <summary>
    ''' Om feltet er Null så returneres verdien value
    ''' </summary>
    ''' <param name="field">Objektet som sjekkes</param>
    ''' <param name="value">Verdien som returneres dersom field er Null</param>
    ''' <returns>Returnerer ID for Field, dersom denne ikke er Null</returns>
    ''' <remarks></remarks>
    Public Shared Function ISNullID(ByVal field As ObjectBase, ByVal value As Integer) As Integer
        If (field Is Nothing) Then Return value
        Return field.ID
    End Function

    Public Shared Function IsNullIDDB(ByVal field As ObjectBase, ByVal value As Integer) As Object
        If (field Is Nothing) Then
            If value = 0 Then Return DBNull.Value
            Return value
        End If
        If field.ID = 0 Then Return DBNull.Value
        Return field.ID
    End Function

    Public Shared Function NothingToDBNull(ByVal value As Object) As Object
        If value Is Nothing Then
            Return DBNull.Value
        End If
        Return value
    End Function

    ''' <summary>
    ''' Om teksten er tom eller Null/"Nothing" så returneres value
    ''' </summary>
    ''' <param name="value">Teksten som sjekkes om er tom eller Null/"Nothing"</param>
    ''' <param name="fallBack">Verdien som returneres dersom teksten er tom eller Null/"Nothing"</param>
    ''' <remarks></remarks>
    Public Shared Function IsNullOrEmpty(ByVal value As String, ByVal fallBack As String) As String
        If String.IsNullOrWhiteSpace(value) Then
            Return fallBack
        Else
            Return value
        End If
    End Function

#End Region

#Region " PropertyDescriptors "

    Public Shared Function GetItemProperties(ByVal item As Type) As ComponentModel.PropertyDescriptorCollection
        SyncLock mPropertiesLock
            Dim retValue As ComponentModel.PropertyDescriptorCollection = Nothing
            ' Memebers cacher kun for hver medlemstype (ikke instanser)
            If mItemTypePropertiesCache.TryGetValue(item, retValue) Then
                Return retValue
            End If
            retValue = New ComponentModel.PropertyDescriptorCollection(Nothing)
            For Each prop As PropertyDescriptor In TypeDescriptor.GetProperties(item)
                Dim objAttr As PCKAttribute = prop.Attributes(GetType(PCKAttribute))
                ' Dersom det er et ObjektProperty, oppdater disse også.
                If objAttr IsNot Nothing AndAlso objAttr.PropertyType = PropertyType.PCKObject Then
                    retValue.Add(prop)
                    Dim attr As PCKAttribute
                    For Each childProp As PropertyDescriptor In prop.GetChildProperties
                        attr = CType(childProp.Attributes(GetType(PCKAttribute)), PCKAttribute)
                        If attr IsNot Nothing Then
                            If attr.PropertyType = PropertyType.Identity AndAlso Not objAttr.Readonly Then
                                retValue.Add(New MyPropertyDescriptor(childProp, prop, False))
                            Else
                                If objAttr.Editable Then
                                    ' Dersom selve objektet er editebelt (kan settes), så kan også ID settes
                                    retValue.Add(New MyPropertyDescriptor(childProp, prop, False))
                                Else
                                    ' objektID får ikke være editebel, selv om subegenskaper f.eks navn kan være det
                                    retValue.Add(New MyPropertyDescriptor(childProp, prop, True))
                                End If
                            End If
                            If attr.PropertyType = PropertyType.PCKObject AndAlso Not childProp.PropertyType Is item Then
                                ' Selv om PCKObjektet selv ikke kan endres, så kan vi legge til
                                ' dets underliggende forelder som sin forelder...
                                AddItemProperties(retValue, New MyPropertyDescriptor(childProp, prop, True))
                            End If
                        Else
                            retValue.Add(New MyPropertyDescriptor(childProp, prop, True))
                        End If
                    Next
                Else
                    ' Null subforeldre definert...
                    retValue.Add(prop)
                End If
            Next
            mItemTypePropertiesCache.Add(item, retValue)
            Return retValue
        End SyncLock
    End Function

    Private Shared Sub AddItemProperties(ByVal propertyCollection As ComponentModel.PropertyDescriptorCollection, ByVal component As MyPropertyDescriptor)
        Dim attr As PCKAttribute
        For Each childProp As PropertyDescriptor In component.GetChildProperties
            attr = CType(childProp.Attributes(GetType(PCKAttribute)), PCKAttribute)
            If attr IsNot Nothing AndAlso attr.PropertyType = PropertyType.PCKObject AndAlso component.GetLevelsOf(childProp) < 1 Then
                AddItemProperties(propertyCollection, propertyCollection(propertyCollection.Add(New MyPropertyDescriptor(childProp, component, True))))
            Else
                propertyCollection.Add(New MyPropertyDescriptor(childProp, component, True))
            End If

        Next
    End Sub

    Public Shared Sub SaveStandardValues(ByVal item As ObjectBase, ByVal saveTo As Collections.Specialized.StringCollection)
        If saveTo IsNot Nothing Then
            Dim componentClone As Object = Activator.CreateInstance(item.GetType)
            Dim values As New Dictionary(Of String, Object)
            For Each prop As PropertyDescriptor In TypeDescriptor.GetProperties(item)
                Dim attr As PCKAttribute = CType(prop.Attributes(GetType(PCKAttribute)), PCKAttribute)
                If attr IsNot Nothing AndAlso Not attr.Readonly AndAlso attr.Saveable Then
                    If attr.PropertyType = PropertyType.PCKObject Then
                        Dim idProp = New MyPropertyDescriptor(prop.GetChildProperties.Find("ID", False), prop, False)
                        If idProp.GetValue(item) > 0 Then values.Add(idProp.Name, idProp.GetValue(item))
                    ElseIf Not (prop.IsReadOnly OrElse attr.PropertyType <> PropertyType.Native) Then
                        If GetType(IComparable).IsAssignableFrom(prop.PropertyType) Then
                            If prop.GetValue(componentClone) <> prop.GetValue(item) Then
                                values.Add(prop.Name, prop.GetValue(item))
                            End If
                        Else
                            If prop.GetValue(item) IsNot Nothing Then
                                values.Add(prop.Name, prop.GetValue(item))
                            End If
                        End If
                    End If
                End If
            Next
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            Dim ms As New IO.MemoryStream
            bf.Serialize(ms, values)
            For i = 0 To saveTo.Count - 1
                If saveTo(i).Split(ControlChars.Tab)(0) = item.GetType.Name Then
                    saveTo(i) = item.GetType.Name & ControlChars.Tab & Convert.ToBase64String(ms.ToArray)
                    ms.Close()
                    Return
                End If
            Next
            saveTo.Add(item.GetType.Name & ControlChars.Tab & Convert.ToBase64String(ms.ToArray))
            ms.Close()
        End If
    End Sub

    Public Shared Sub DeleteStandardValues(ByVal item As ObjectBase, ByVal saveTo As Specialized.StringCollection)
        If saveTo IsNot Nothing Then
            For i = 0 To saveTo.Count - 1
                If saveTo(i).Split(ControlChars.Tab)(0) = item.GetType.Name Then
                    saveTo.RemoveAt(i)
                    Exit For
                End If
            Next
        End If
    End Sub

    Public Shared Sub FetchStandardValues(ByVal item As ObjectBase, ByVal saveTo As Collections.Specialized.StringCollection)
        Dim tmp As Boolean = item.IsChanged
        If saveTo IsNot Nothing Then
            For i = 0 To saveTo.Count - 1
                Dim de() As String = saveTo(i).Split(ControlChars.Tab)
                If de(0) = item.GetType.Name Then

                    Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                    Dim ms As New IO.MemoryStream(Convert.FromBase64String(de(1)))
                    Dim data As Dictionary(Of String, Object) = bf.Deserialize(ms)
                    ms.Close()

                    Dim pd = GetItemProperties(item.GetType)
                    For Each pair In data
                        Dim prop As PropertyDescriptor = pd.Find(pair.Key, False)
                        If prop IsNot Nothing Then
                            prop.SetValue(item, pair.Value)
                        End If
                    Next
                End If
            Next
            item.SetIsChanged(tmp)
        End If
    End Sub

#End Region

End Class
