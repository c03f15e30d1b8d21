''' <summary>
''' Shows the deliveries of one order in three grids that share one list. The constructor stores the
''' order id, and on load every record returned by GetDeliveryInfo for that id is copied into the
''' list. The first grid shows the records themselves. The second and third grids bind the same list
''' through the DeliveredOrderLines and RemainderOrderLines members, so they show the lines of the
''' record selected in the first grid. Columns come from GenerateColumns rather than being generated
''' automatically, and the button closes the form.
''' </summary>
Public Class OrderShowDeliveredForm
    Private mDeliveryInfo As New PELLANOR.SmartList(Of PCKBO.DeliveryInfo)
    Private mOrderId As Integer
    Public Sub New(ByVal orderId As Integer)
        InitializeComponent()
        mOrderId = orderId
    End Sub
    Private Sub OrderShowDeliveredForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        For Each it As PCKBO.DeliveryInfo In PCKBO.DeliveryInfo.GetDeliveryInfo(mOrderId)
            mDeliveryInfo.Add(it)
        Next

        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mDeliveryInfo
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, Me.DataGridViewRemap1)

        DataGridViewRemap2.AutoGenerateColumns = False
        DataGridViewRemap2.DataSource = mDeliveryInfo
        DataGridViewRemap2.DataMember = "DeliveredOrderLines"
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, Me.DataGridViewRemap2)

        DataGridViewRemap3.AutoGenerateColumns = False
        DataGridViewRemap3.DataSource = mDeliveryInfo
        DataGridViewRemap3.DataMember = "RemainderOrderLines"
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, Me.DataGridViewRemap3)

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
