Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' En levering av en ordre (tabellen OrderHistoryOrder, skrevet av OrderDeliveryForm): ordren
''' som ble levert, leveringsadressen, linjene som ble levert, og linjene som ennå står igjen på
''' den opprinnelige ordren (restordren).
''' </summary>
<PCKClass("OrderID,DeliveryDate,Name,Address,Address2,City,Phone", "", "Levering", "Leveringer")>
Public Class DeliveryInfo

    <PCKAttribute(PropertyType.Native, "", 60, "Ordre")>
    Public Property OrderID As Integer
    <PCKAttribute(PropertyType.Native, "g", 100, "Levert")>
    Public Property DeliveryDate As Date?
    <PCKAttribute(PropertyType.Text, "", 150, "Navn")>
    Public Property Name As String
    <PCKAttribute(PropertyType.Text, "", 150, "Adresse")>
    Public Property Address As String
    <PCKAttribute(PropertyType.Text, "", 100, "Adresse 2")>
    Public Property Address2 As String
    <PCKAttribute(PropertyType.Text, "", 120, "Sted")>
    Public Property City As String
    <PCKAttribute(PropertyType.Text, "", 80, "Telefon")>
    Public Property Phone As String

    ''' <summary>
    ''' OrderHistory: linjene slik de var bestilt før første levering (OhId = den opprinnelige
    ''' ordrens ID).
    ''' </summary>
    Friend Shared ReadOnly Property HistoryColumns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("OhlId", "int", True, False, String.Empty),
                New ColumnDef("OhId", "int", False),
                New ColumnDef("SortOrder", "int", False),
                New ColumnDef("ArticleId", "int", False),
                New ColumnDef("SizeColorId", "int", False),
                New ColumnDef("Description", "nvarchar(250)", False),
                New ColumnDef("Count", "decimal(18,3)", False),
                New ColumnDef("Price", "decimal(18,4)", False),
                New ColumnDef("Discount", "decimal(18,4)", False)}
        End Get
    End Property

    ''' <summary>
    ''' OrderHistoryOrder: den opprinnelige ordren (OrderId = OhId) og hver ordre som er levert av den.
    ''' </summary>
    Friend Shared ReadOnly Property HistoryOrderColumns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("OhId", "int", False),
                New ColumnDef("OrderId", "int", False),
                New ColumnDef("Delivered", "bit", False, False, "0")}
        End Get
    End Property

    ''' <summary>
    ''' OrderHistoryOrderLine: hvilke ordrelinjer en historikklinje er blitt til.
    ''' </summary>
    Friend Shared ReadOnly Property HistoryOrderLineColumns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("OhlId", "int", False),
                New ColumnDef("OrderLineId", "int", False)}
        End Get
    End Property

    Public ReadOnly Property DeliveredOrderLines As New SmartList(Of OrderLine)
    Public ReadOnly Property RemainderOrderLines As New SmartList(Of OrderLine)

    ''' <summary>
    ''' Leveringene av ordren (eller av ordren den er delt fra), eldste først. Restlinjene er
    ''' linjene på den opprinnelige ordren så lenge den ikke er levert.
    ''' </summary>
    Public Shared Function GetDeliveryInfo(ByVal OrderID As Integer) As List(Of DeliveryInfo)
        Dim result As New List(Of DeliveryInfo)
        Dim ohId = OrderID
        Dim delivered As New List(Of Integer)
        Dim originalOpen As Boolean
        Using dbc As New SqlConnection(Database.CurrentDatabase), cmd As New SqlCommand("select isnull((select top 1 OhId from OrderHistoryOrder where OrderId=@OrderId), @OrderId)", dbc)
            cmd.Parameters.AddWithValue("OrderId", OrderID)
            dbc.Open()
            ohId = CInt(cmd.ExecuteScalar)
            cmd.CommandText = "select OrderId, Delivered from OrderHistoryOrder where OhId=@OhId order by OrderId"
            cmd.Parameters.AddWithValue("OhId", ohId)
            Using r = cmd.ExecuteReader
                While r.Read
                    If CBool(r(1)) Then
                        delivered.Add(r.GetInt32(0))
                    ElseIf r.GetInt32(0) = ohId Then
                        originalOpen = True
                    End If
                End While
            End Using
        End Using
        For Each id In delivered
            Dim o As New Order(id)
            If o.ID = 0 Then Continue For
            Dim d As New DeliveryInfo With {.OrderID = o.ID, .DeliveryDate = o.DeliveryDate, .Phone = o.DeliveryPhone}
            If o.DeliveryName <> String.Empty Then
                d.Name = o.DeliveryName
                d.Address = o.DeliveryAddress1
                d.Address2 = o.DeliveryAddress2
                d.City = (o.DeliveryZip & " " & o.DeliveryCity).Trim
            Else
                Dim c = o.Customer
                d.Name = c.Name
                d.Address = c.MailingAddress
                d.Address2 = c.MailingAddress2
                d.City = (c.MailingZip & " " & c.MailingCity).Trim
                If String.IsNullOrEmpty(d.Phone) Then d.Phone = c.Phone
            End If
            For Each ol As OrderLine In o.OrderLines
                d.DeliveredOrderLines.Add(ol)
            Next
            If originalOpen AndAlso id <> ohId Then
                Dim rest As New Order(ohId)
                For Each ol As OrderLine In rest.OrderLines
                    d.RemainderOrderLines.Add(ol)
                Next
            End If
            result.Add(d)
        Next
        Return result
    End Function
End Class
