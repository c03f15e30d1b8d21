Imports PELLANOR

''' <summary>
''' Disponibelt antall av en vare for én farge/størrelse på ett lagersted (Article.StockDetail).
''' </summary>
Public Class StockDetail
    ''' <summary>
    ''' All three fields are set only in the constructor and have no setters, so a StockDetail keeps
    ''' the quantity it was given when it was built.
    ''' </summary>
    Private ReadOnly mSizeColor As SizeColor
    Private ReadOnly mLocation As Location
    Private ReadOnly mAvailableStock As Decimal

    Public Sub New(ByVal SizeColorID As Integer, ByVal LocationID As Integer, ByVal AvailableStock As Decimal)
        ' The SizeColor and Location objects are built here from the IDs, once per StockDetail.
        mSizeColor = New SizeColor(SizeColorID)
        mLocation = New Location(LocationID)
        mAvailableStock = AvailableStock
    End Sub

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Farge/størrelse", True)>
    Public ReadOnly Property SizeColor As SizeColor
        Get
            Return mSizeColor
        End Get
    End Property

    <PCKAttribute(PropertyType.PCKObject, "", 100, "Lager", True)>
    Public ReadOnly Property Location As Location
        Get
            Return mLocation
        End Get
    End Property

    ''' <summary>
    ''' Format "0.###" shows up to three decimals and drops trailing zeros, so 2.500 is shown as 2.5
    ''' and 3 as 3.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "0.###", 70, "Disponibelt", True)>
    Public ReadOnly Property AvailableStock As Decimal
        Get
            Return mAvailableStock
        End Get
    End Property
End Class
