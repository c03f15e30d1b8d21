''' <summary>
''' A business object as PCKBO writes them, kept in memory: SaveMe gives a new ID and records the
''' save, DeleteMe records the delete. Used by the SmartList and rule tests.
''' </summary>
<PCKClass("Name,Price", "Name", "Testvare", "Testvarer")>
Public Class MemArticle
    Inherits ObjectBase

    ''' <summary>
    ''' Shared, so the lists collect saves and deletes from every instance and test until a test
    ''' clears them.
    ''' </summary>
    Public Shared ReadOnly Saved As New List(Of String)
    Public Shared ReadOnly Deleted As New List(Of Integer)
    ''' <summary>
    ''' Shared counter. The first new article saved in the process gets 1, the next 2, and no value
    ''' is handed out twice.
    ''' </summary>
    Private Shared NextId As Integer

    Private mName As String
    Private mPrice As Decimal
    Private mCost As Decimal

    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' The setters run after Init, so a constructed article is Modified and changed from the start,
    ''' and a Nothing name leaves it invalid.
    ''' </summary>
    Public Sub New(name As String, price As Decimal, Optional cost As Decimal = 0)
        Me.New()
        Me.Name = name
        Me.Price = price
        Me.Cost = cost
    End Sub

    <PCK(PropertyType.String, , 100, "Navn")>
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            mName = value
            Changed(NameOf(Name))
            ' Validity follows Name only; the Price and Cost setters never change it.
            SetIsValid(Not String.IsNullOrEmpty(value))
        End Set
    End Property

    <PCK(PropertyType.Native, "n", 70, "Pris")>
    Public Property Price As Decimal
        Get
            Return mPrice
        End Get
        Set(value As Decimal)
            mPrice = value
            Changed(NameOf(Price))
        End Set
    End Property

    <PCK(PropertyType.Native, "n", 70, "Kost")>
    Public Property Cost As Decimal
        Get
            Return mCost
        End Get
        Set(value As Decimal)
            mCost = value
            Changed(NameOf(Cost))
        End Set
    End Property

    ''' <summary>
    ''' Shared by the three setters: it marks the object modified and changed before raising the
    ''' notification.
    ''' </summary>
    Private Sub Changed(prop As String)
        SetObjectState(IObjectBase.ObjectStateEnum.Modified)
        SetIsChanged(True)
        OnPropertyChange(prop)
    End Sub

    Protected Overrides Sub InitMe()
        mSqlId = "MemArticleId"
    End Sub

    Protected Overrides Sub ClearMe()
        mName = Nothing
        mPrice = 0
        mCost = 0
    End Sub

    Protected Overrides Sub SaveMe()
        ' Only a new object (ID 0) gets an ID, so saving again keeps it.
        If mID = 0 Then
            NextId += 1
            mID = NextId
        End If
        ' The name is recorded on every save, new or not, so tests read Saved as the names saved,
        ' in order.
        Saved.Add(mName)
    End Sub

    Protected Overrides Sub DeleteMe()
        Deleted.Add(mID)
    End Sub

    ''' <summary>
    ''' Always False: nothing is stored to read back.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As SqlDataReader, filter As String, closeReader As Boolean) As Boolean
        Return False
    End Function

    Public Overrides Function ToString() As String
        Return mName
    End Function
End Class
