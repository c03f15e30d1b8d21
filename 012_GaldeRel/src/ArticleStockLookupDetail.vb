' Holds one stock-lookup result row: its parent lookup, a name, location, size, colour and an
' available count. The constructor fixes all of these values, and read-only properties expose
' them. Each property has a PCKAttribute that gives a property kind, a number and a Norwegian
' caption, as metadata for code that inspects the class.
Imports PELLANOR
Imports PCKBO
Public Class ArticleStockLookupDetail
    Private mArticleStockLookup As ArticleStockLookup
    Private mName As String
    Private mLocation As String
    Private mSize As String
    Private mColor As String
    Private mCount As Decimal
    ''' <summary>
    ''' Stores the arguments exactly as given, with no checks, so null strings and zero or negative
    ''' counts are kept unchanged.
    ''' </summary>
    Public Sub New(ByVal ArticleStockLookup As ArticleStockLookup, ByVal Name As String, ByVal Location As String, ByVal Size As String, ByVal Color As String, ByVal Count As Decimal)
        mArticleStockLookup = ArticleStockLookup
        mName = Name
        mLocation = Location
        mSize = Size
        mColor = Color
        mCount = Count
    End Sub
    ''' <summary>
    ''' This is the only property marked as an object property; it links the row back to the lookup
    ''' that produced it.
    ''' </summary>
    <PCKAttribute(PropertyType.ObjectProperty, "", 100, "Vareoppslag")> _
    Public ReadOnly Property ArticleStockLookup() As ArticleStockLookup
        Get
            Return mArticleStockLookup
        End Get
    End Property
    <PCKAttribute(PropertyType.StringProperty, "", 130, "Varenavn")> _
    Public ReadOnly Property Name() As String
        Get
            Return mName
        End Get
    End Property
    <PCKAttribute(PropertyType.StringProperty, "", 80, "Lager")> _
    Public ReadOnly Property Location() As String
        Get
            Return mLocation
        End Get
    End Property
    <PCKAttribute(PropertyType.StringProperty, "", 80, "Størrelse")> _
    Public ReadOnly Property Size() As String
        Get
            Return mSize
        End Get
    End Property
    <PCKAttribute(PropertyType.StringProperty, "", 80, "Farge")> _
    Public ReadOnly Property Color() As String
        Get
            Return mColor
        End Get
    End Property
    <PCKAttribute(PropertyType.StringProperty, "", 70, "Disponibelt")> _
    Public ReadOnly Property Count() As Decimal
        Get
            Return mCount
        End Get
    End Property

End Class
