Imports PELLANOR

''' <summary>
''' Én rad i et saldooppslag i en annen butikk: butikken, varen, lagersted, størrelse, farge og
''' disponibelt antall, og om varen ble funnet på strekkode eller varenummer.
''' </summary>
Public Class ArticleStockLookupDetail

    ''' <summary>
    ''' Tells whether a row was matched on a barcode or on an article number.
    ''' </summary>
    Public Enum HitTypeEnum
        Ean = 0
        ArticleNo = 1
    End Enum

    ''' <summary>
    ''' Every value is set once here and never changes afterwards. Count and HitType accept Nothing,
    ''' and no argument is checked or defaulted.
    ''' </summary>
    Public Sub New(ByVal ShopName As String, ByVal ShopPhone As String, ByVal Name As String, ByVal Location As String, ByVal Size As String, ByVal Color As String, ByVal Count As Decimal?, ByVal HitType As HitTypeEnum?)
        Me.ShopName = ShopName
        Me.ShopPhone = ShopPhone
        Me.Name = Name
        Me.Location = Location
        Me.Size = Size
        Me.Color = Color
        Me.Count = Count
        Me.HitType = HitType
    End Sub

    <PCKAttribute(PropertyType.Native, "", 70, "Treff på", True)>
    Public ReadOnly Property HitType As HitTypeEnum?
    <PCKAttribute(PropertyType.Text, "", 120, "Butikk", True)>
    Public ReadOnly Property ShopName As String
    <PCKAttribute(PropertyType.Text, "", 90, "Telefon", True)>
    Public ReadOnly Property ShopPhone As String
    <PCKAttribute(PropertyType.Text, "", 150, "Varenavn", True)>
    Public ReadOnly Property Name As String
    <PCKAttribute(PropertyType.Text, "", 90, "Lager", True)>
    Public ReadOnly Property Location As String
    <PCKAttribute(PropertyType.Text, "", 70, "Størrelse", True)>
    Public ReadOnly Property Size As String
    <PCKAttribute(PropertyType.Text, "", 70, "Farge", True)>
    Public ReadOnly Property Color As String
    ''' <summary>
    ''' As a .NET numeric format, "0.###" shows up to three decimals without trailing zeros: 2.5
    ''' shows as 2.5 and 3 as 3.
    ''' </summary>
    <PCKAttribute(PropertyType.Native, "0.###", 70, "Disponibelt", True)>
    Public ReadOnly Property Count As Decimal?
End Class
