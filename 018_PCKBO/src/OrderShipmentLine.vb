Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Antallet av en ordrelinje som ble sendt i en forsendelse (tabellen OrderShipmentLines).
''' </summary>
<PCKClass("ArticleNo,Description,Count", "", "Sendt linje", "Sendte linjer")>
Public Class OrderShipmentLine
    Inherits ObjectBase

    Private mOrderShipmentID As Integer
    Private mOrderLineID As Integer
    Private mArticleNo As String = String.Empty
    Private mDescription As String = String.Empty
    Private mCount As Decimal

    Public Sub New()
        Init()
    End Sub

    <PCKAttribute(PropertyType.Text, "", 100, "Varenr.", True)>
    Public ReadOnly Property ArticleNo As String
        Get
            Return mArticleNo
        End Get
    End Property

    <PCKAttribute(PropertyType.Text, "", 200, "Beskrivelse", True)>
    Public ReadOnly Property Description As String
        Get
            Return mDescription
        End Get
    End Property

    <PCKAttribute(PropertyType.Native, "", 60, "Antall", True)>
    Public ReadOnly Property Count As Decimal
        Get
            Return mCount
        End Get
    End Property

    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("OrderShipmentLineID", "int", True, False, String.Empty),
                New ColumnDef("OrderShipmentID", "int", False, "OrderShipments", "OrderShipmentID"),
                New ColumnDef("OrderLineID", "int", False),
                New ColumnDef("Count", "decimal(18,4)", False, False, "0")}
        End Get
    End Property

    Protected Overrides Sub InitMe()
        mSqlId = "OrderShipmentLineID"
        ' Lines are always valid: validity is set once here, and nothing in this class changes it.
        mIsValid = True
    End Sub

    Protected Overrides Sub ClearMe()
        mOrderShipmentID = 0
        mOrderLineID = 0
        mArticleNo = String.Empty
        mDescription = String.Empty
        mCount = 0
    End Sub

    Protected Overrides Sub DeleteMe()
        ResetSqlConnection()
        Using cmd As New SqlCommand("delete from OrderShipmentLines where OrderShipmentLineID=@ID", SqlCon)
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
            ' The inner select joins each shipment line to its order line and article, so the
            ' filter can name ArticleNo and Description as well as the stored columns. The left
            ' joins keep a line whose order line or article is missing; its article number and
            ' description then read as empty. The sort by line ID is always appended.
            Dim cmd As New SqlCommand("select OrderShipmentLineID, OrderShipmentID, OrderLineID, ArticleNo, Description, Count from (select s.OrderShipmentLineID, s.OrderShipmentID, s.OrderLineID, a.ArticleNo, l.Description, s.Count from OrderShipmentLines s left join OrderLines l on l.OrderLineID=s.OrderLineID left join Articles a on a.ArticleID=l.ArticleID) x" & If(String.IsNullOrEmpty(filter), "", " where " & filter) & " order by OrderShipmentLineID", SqlCon)
            SqlReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        Dim found = SqlReader.Read()
        If found Then
            mID = SqlReader.GetInt32(0)
            mOrderShipmentID = IsNull(SqlReader(1), 0)
            mOrderLineID = IsNull(SqlReader(2), 0)
            mArticleNo = IsNull(SqlReader(3), String.Empty)
            mDescription = IsNull(SqlReader(4), String.Empty)
            ' 0D keeps the fallback a Decimal, matching mCount.
            mCount = IsNull(SqlReader(5), 0D)
            SetObjectState(IObjectBase.ObjectStateEnum.Unchanged)
            SetIsChanged(False)
            OnPropertyChange(String.Empty)
        End If
        ' The reader is closed after the last row, or when only one row was asked for.
        If closeReader OrElse Not found Then SqlReader.Close()
        Return found
    End Function

    Protected Overrides Sub SaveMe()
        ' Linjene skrives av OrderShipment.Deliver.
    End Sub
End Class
