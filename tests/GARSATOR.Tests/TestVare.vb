Imports PELLANOR

''' <summary>
''' A small business object for the tests: an article kept in an in-memory table (Store) that
''' SaveMe/DeleteMe/GetList write and read, as PCKBO's objects do with SQL Server.
''' </summary>
<PCKClass("Varenr,Navn,Pris", "Varenr", "Vare", "Varer")>
Public Class TestVare
    Inherits ObjectBase
    Implements IActivePassive

    ''' <summary>
    ''' Keyed by the id that SaveMe assigns in rising order, so GetList returns articles in the
    ''' order they were first saved.
    ''' </summary>
    Public Shared ReadOnly Store As New SortedDictionary(Of Integer, TestVare)
    ''' <summary>
    ''' The last id handed out; ResetStore sets it back to 0, so the next saved article gets id 1.
    ''' </summary>
    Private Shared mNextId As Integer

    Private mVarenr As String = String.Empty
    Private mNavn As String = String.Empty
    Private mPris As Decimal
    Private mStatus As ActivePassivEnum

    Public Sub New()
        Init()
    End Sub

    Public Sub New(varenr As String, navn As String, pris As Decimal, Optional status As ActivePassivEnum = ActivePassivEnum.Active)
        Init()
        mVarenr = varenr : mNavn = navn : mPris = pris : mStatus = status
    End Sub

    ''' <summary>
    ''' Items are saved in the order given, so they get ids 1, 2, 3 and so on in that order.
    ''' </summary>
    Public Shared Sub ResetStore(ParamArray items() As TestVare)
        Store.Clear()
        mNextId = 0
        For Each i In items
            i.Save()
        Next
    End Sub

    ''' <summary>The stored rows; a filter naming "status=N" gives those with that status.</summary>
    Public Shared Function GetList(filter As String) As List(Of TestVare)
        Dim result As New List(Of TestVare)
        ' Only a status number in the filter is used. Any other filter, or Nothing, gives every
        ' row; "Status = 2" keeps the rows whose status has the value 2.
        Dim m = Text.RegularExpressions.Regex.Match(If(filter, String.Empty), "status\s*=\s*(\d+)", Text.RegularExpressions.RegexOptions.IgnoreCase)
        For Each kv In Store
            If Not m.Success OrElse CInt(m.Groups(1).Value) = CInt(kv.Value.mStatus) Then
                ' Callers get copies marked Unchanged, so their edits reach the store only through
                ' Save.
                Dim copy As New TestVare(kv.Value.mVarenr, kv.Value.mNavn, kv.Value.mPris, kv.Value.mStatus)
                ' The copy carries the store key as its id, so saving it replaces that entry and
                ' adds no new one.
                copy.mID = kv.Key
                copy.SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
                result.Add(copy)
            End If
        Next
        Return result
    End Function

    <PCK(PropertyType.String, , 80, "Varenr")>
    Public Property Varenr As String
        Get
            Return mVarenr
        End Get
        Set(value As String)
            mVarenr = value : Changed(NameOf(Varenr))
        End Set
    End Property

    <PCK(PropertyType.String, , 150, "Navn")>
    Public Property Navn As String
        Get
            Return mNavn
        End Get
        Set(value As String)
            mNavn = value : Changed(NameOf(Navn))
        End Set
    End Property

    <PCK(PropertyType.Native, "N2", 70, "Pris")>
    Public Property Pris As Decimal
        Get
            Return mPris
        End Get
        Set(value As Decimal)
            mPris = value : Changed(NameOf(Pris))
        End Set
    End Property

    <PCK(PropertyType.Native, , 70, "Status")>
    Public Property Status As ActivePassivEnum
        Get
            Return mStatus
        End Get
        Set(value As ActivePassivEnum)
            mStatus = value : Changed(NameOf(Status))
        End Set
    End Property

    ''' <summary>
    ''' Every setter goes through here, marking the object Modified and changed before it raises the
    ''' property notification.
    ''' </summary>
    Private Sub Changed(prop As String)
        SetObjectState(IObjectBase.ObjectStateEnum.Modified)
        SetIsChanged(True)
        OnPropertyChange(prop)
    End Sub

    Public Overrides Function ToString() As String
        Return mNavn
    End Function

    Protected Overrides Sub InitMe()
        mSqlId = "VareID"
    End Sub

    Protected Overrides Sub ClearMe()
        mVarenr = String.Empty : mNavn = String.Empty : mPris = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        Store.Remove(mID)
    End Sub

    Protected Overrides Sub SaveMe()
        ' An id of 0 means the article was never saved, so it gets the next id; saved again, it
        ' keeps its id and replaces its own entry.
        If mID = 0 Then
            mNextId += 1
            mID = mNextId
        End If
        ' A copy is stored, so later changes to this object do not reach the store until it is
        ' saved again.
        Store(mID) = New TestVare(mVarenr, mNavn, mPris, mStatus)
    End Sub

    Protected Overrides Function FetchMe(ByRef SqlReader As SqlClient.SqlDataReader, filter As String, closeReader As Boolean) As Boolean
        ' Always returns False; the tests read articles through GetList.
        Return False
    End Function
End Class

