''' <summary>
''' Dialog that records the delivery of one order. Load rejects an order that OrderHistoryOrder
''' already flags as delivered, or that is invalid as a delivered order. It then shows one
''' OrderDeliveryInfo row per order line, where the user enters how much to deliver now and what
''' remains. The confirm handler snapshots the lines into the history tables once, then uses the
''' counts to delete the order, turn it into a delivered order, trim it to its rests, or split it
''' into a rest order and a new delivered order. Each saved order goes through PrintOrderTemplate
''' for picking lists and invoices, and Button3 pre-fills delivery counts from available stock.
''' </summary>
Public Class OrderDeliveryForm

    ''' <summary>
    ''' One grid row per order line. SetOrderLine must run before either count is set, because both
    ''' setters test mOrderedCount. DeliverCount and ToDeliverCount are stored separately, so once
    ''' the user edits the rest directly their sum need not equal the ordered count.
    ''' </summary>
    <PELLANOR.PCKClass("OrderLine.ArticleNo,OrderLine.Description,OrderedCount,DeliverCount,ToDeliverCount", "", "Levering", "Leveringer")> _
    Private Class OrderDeliveryInfo : Implements ComponentModel.INotifyPropertyChanged
        Private mDeliverCount As Decimal
        Private mToDeliverCount As Decimal
        Private mOrderedCount As Decimal
        Private mOrderLine As PCKBO.OrderLine
        ''' <summary>
        ''' Set only when the confirm handler splits this line. It holds the clone placed in the new
        ''' delivered order, so the original line's history links can be copied to it.
        ''' </summary>
        Private mNewOrderLine As PCKBO.OrderLine
        <PELLANOR.PCK(PELLANOR.PropertyType.tString, "", 100, "Ordrelinje", True)> ReadOnly Property OrderLine() As PCKBO.OrderLine
            Get
                Return mOrderLine
            End Get
        End Property
        <PELLANOR.PCK(PELLANOR.PropertyType.tDecimal, "0.###", 70, "Bestilt")> ReadOnly Property OrderedCount() As Decimal
            Get
                Return mOrderedCount
            End Get
        End Property
        <PELLANOR.PCK(PELLANOR.PropertyType.tDecimal, "0.###", 70, "Levere nå")> Property DeliverCount() As Decimal
            Get
                Return mDeliverCount
            End Get
            Set(ByVal value As Decimal)
                ' A negative ordered count is delivered all or nothing: any nonzero entry becomes
                ' the full ordered count, so ordered -3 with entry 1 gives -3 delivered and rest
                ' 0. Lines with zero or positive counts reject negative entries.
                If mOrderedCount < 0 Then
                    If value <> 0 Then value = mOrderedCount
                Else
                    If value < 0 Then Throw New ArgumentOutOfRangeException("DeliverCount", "Kan ikke levere negativt antall")
                End If
                mDeliverCount = value
                ' The rest follows every change of DeliverCount. Over-delivery on a positive line
                ' clamps it to 0: ordered 5, deliver 7 gives -2, stored as 0. On a negative line
                ' the rest may stay negative: ordered -3, deliver 0 keeps -3.
                mToDeliverCount = mOrderedCount - mDeliverCount
                If mToDeliverCount < 0 Then
                    If mOrderedCount > 0 Then mToDeliverCount = 0
                End If
                ' Both names are raised because the grid also shows the recomputed rest.
                RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("DeliverCount"))
                RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("ToDeliverCount"))
            End Set
        End Property
        <PELLANOR.PCK(PELLANOR.PropertyType.tDecimal, "0.###", 70, "Rest")> Property ToDeliverCount() As Decimal
            Get
                Return mToDeliverCount
            End Get
            Set(ByVal value As Decimal)
                ' Setting the rest leaves DeliverCount untouched, so ordered 5, deliver 2, rest 0
                ' drops the other 3 instead of keeping them. On a negative line any nonzero entry
                ' becomes ordered minus delivered.
                If mOrderedCount < 0 Then
                    If value <> 0 Then value = mOrderedCount - mDeliverCount
                Else
                    If value < 0 Then Throw New ArgumentOutOfRangeException("ToDeliverCount", "Kan ikke sette negativ rest")
                End If
                mToDeliverCount = value
                RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("ToDeliverCount"))
            End Set
        End Property
        ''' <summary>
        ''' Each row starts with nothing delivered and the full ordered count as rest.
        ''' </summary>
        Sub SetOrderLine(ByVal value As PCKBO.OrderLine)
            mOrderLine = value
            mOrderedCount = mOrderLine.Count
            mToDeliverCount = mOrderedCount
        End Sub
        Sub SetNewOrderLine(ByVal value As PCKBO.OrderLine)
            mNewOrderLine = value
        End Sub
        Function GetNewOrderLine() As PCKBO.OrderLine
            Return mNewOrderLine
        End Function

        Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    End Class
    Private mOrder As PCKBO.Order
    ''' <summary>
    ''' Grid data source with one entry per order line in the order's line order. MakeLines builds
    ''' it, and the confirm and fill handlers read it.
    ''' </summary>
    Private mLines As New PELLANOR.SmartList(Of OrderDeliveryInfo)
    Sub New(ByVal o As PCKBO.Order)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mOrder = o
    End Sub
    Private Sub OrderDeliveryForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Using cn As New SqlClient.SqlConnection(PELLANOR.Database.CurrentDatabase)
            cn.Open()
            Dim cm As New SqlClient.SqlCommand("Select Delivered from OrderHistoryOrder where OrderId=@OrderId", cn)
            cm.Parameters.AddWithValue("OrderId", mOrder.ID)
            ' With no OrderHistoryOrder row ExecuteScalar returns Nothing, which CBool turns into
            ' False, so orders that were never snapshotted pass.
            If CBool(cm.ExecuteScalar) Then
                MessageBox.Show("Denne ordren er allerede flagget som levert", "Kan ikke levere to ganger", MessageBoxButtons.OK, MessageBoxIcon.Error)
                cn.Close()
                Me.Close()
                Exit Sub
            Else
                cn.Close()
            End If
        End Using
        ' The type is switched so that IsValid checks the order as a delivered order. It is
        ' restored only when that check fails, so a valid order keeps the delivered type from here
        ' on.
        Dim ot As PCKBO.OrderType = mOrder.OrderType
        mOrder.SetOrderType(PCKBO.OrderType.DeliveredOrder)
        If Not mOrder.IsValid Then
            Dim s As String = mOrder.Error
            mOrder.SetOrderType(ot)
            MessageBox.Show(s, "Kan ikke levere", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        End If

        SetOrderInfo()

        MakeLines()

        ' Columns come from GenerateColumns instead of auto-generation and are built after the
        ' data source is set.
        Me.DataGridViewRemap1.AutoGenerateColumns = False
        Me.DataGridViewRemap1.DataSource = mLines
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, Me.DataGridViewRemap1)
    End Sub
    Private Sub MakeLines()
        For Each ol As PCKBO.OrderLine In mOrder.OrderLines
            Dim odi As New OrderDeliveryInfo
            odi.SetOrderLine(ol)
            mLines.Add(odi)
        Next
    End Sub

    Private Sub SetOrderInfo()
        Me.GroupBox1.Text = "Ordrenummer " & mOrder.ID
        Me.Label2.Text = mOrder.Customer.Name
        Me.Label3.Text = mOrder.Customer.MailingAddress
        Me.Label4.Text = mOrder.Customer.MailingAddress2
        Me.Label5.Text = mOrder.Customer.MailingZip & " " & mOrder.Customer.MailingCity
        Me.Label7.Text = mOrder.DeliveryName
        Me.Label8.Text = mOrder.DeliveryAddress1
        Me.Label9.Text = mOrder.DeliveryAddress2
        Me.Label10.Text = mOrder.DeliveryZip & " " & mOrder.DeliveryCity
        Me.Label12.Text = mOrder.Info
        Me.Label13.Text = mOrder.PLInfo
        Me.Label14.Text = mOrder.ShippingMethod.Name
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The order is saved first; its ID and line IDs are then read for the history tables
        ' below.
        mOrder.AcceptChanges()
        Using cn As New SqlClient.SqlConnection(PELLANOR.Database.CurrentDatabase)
            cn.Open()
            Dim cm As New SqlClient.SqlCommand("Select Delivered from OrderHistoryOrder where OrderId=@OhId", cn)
            cm.Parameters.AddWithValue("OhId", mOrder.ID)
            Dim rslt As Object = cm.ExecuteScalar
            ' With no history row yet, every line is snapshotted under OhId equal to the order ID,
            ' with its originally ordered count, net price and discount. Each snapshot is linked
            ' to its order line through scope_identity, then an OrderHistoryOrder row with
            ' Delivered 0 is added. An existing but undelivered row means an earlier attempt took
            ' the snapshot, so it is not repeated.
            If rslt Is Nothing Then
                cm.CommandText = "Insert into OrderHistory (OhId,SortOrder,ArticleId,SizeColorId,Description,Count,Price,Discount) " & _
                "values (@OhId,@SortOrder,@ArticleId,@SizeColorId,@Description,@Count,@Price,@Discount);insert into OrderHistoryOrderLine " & _
                "(OhlId, OrderLineId) values (scope_identity(), @OrderLineId)"
                cm.Parameters.Add("SortOrder", SqlDbType.Int)
                cm.Parameters.Add("ArticleId", SqlDbType.Int)
                cm.Parameters.Add("SizeColorId", SqlDbType.Int)
                cm.Parameters.Add("Description", SqlDbType.VarChar)
                cm.Parameters.Add("Count", SqlDbType.Decimal)
                cm.Parameters.Add("Price", SqlDbType.Decimal)
                cm.Parameters.Add("Discount", SqlDbType.Decimal)
                cm.Parameters.Add("OrderLineId", SqlDbType.Int)
                For Each odi As OrderDeliveryInfo In mLines
                    ' The value starts as Nothing, which late-bound addition treats as 0, so lines
                    ' are numbered 1, 2, 3 in grid order.
                    cm.Parameters("SortOrder").Value += 1
                    cm.Parameters("ArticleId").Value = odi.OrderLine.Article.ID
                    cm.Parameters("SizeColorId").Value = PELLANOR.ObjectBase.IsNullIDDB(odi.OrderLine.SizeColor, If(odi.OrderLine.SizeColor Is Nothing, 0, odi.OrderLine.SizeColor.ID))
                    cm.Parameters("Description").Value = odi.OrderLine.Description
                    cm.Parameters("Count").Value = odi.OrderedCount
                    cm.Parameters("Price").Value = odi.OrderLine.NetPrice
                    cm.Parameters("Discount").Value = odi.OrderLine.Discount
                    cm.Parameters("OrderLineId").Value = odi.OrderLine.ID
                    cm.ExecuteNonQuery()
                Next
                cm.CommandText = "Insert into OrderHistoryOrder (OhId, OrderId, Delivered) values (@OhId, @OhId, 0)"
                cm.ExecuteNonQuery()
            Else
                If CBool(rslt) Then
                    MessageBox.Show("Denne ordren flagget som levert", "Kan ikke levere to ganger", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    cn.Close()
                    Exit Sub
                End If
            End If
            cn.Close()
        End Using

        'Sjekk om vi leverer alt eller mangler
        Dim leveringsOkAlt As Boolean = True
        ' leveringNeiAlt stays True when no line has a nonzero rest. leveringsOkAlt stays True
        ' when no line delivers a nonzero count. Negative lines raise the flags like any other.
        Dim leveringNeiAlt As Boolean = True
        ' Four outcomes follow from the two flags. Nothing delivered and nothing left deletes the
        ' order. All rests zero turns it into a delivered order. No delivery but some rest trims
        ' it to its rests. Anything else splits it.
        For Each odi As OrderDeliveryInfo In mLines
            If odi.ToDeliverCount <> 0 Then leveringNeiAlt = False
            If odi.DeliverCount <> 0 Then leveringsOkAlt = False
        Next
        If leveringNeiAlt Then
            If leveringsOkAlt Then
                'Vi gir opp denne ordren
                mOrder.Delete()
            Else
                'Vi sletter det vi ikke har levert. Må også fakturere hvis det finnes noe
                For Each odi As OrderDeliveryInfo In mLines
                    ' Undelivered lines are dropped and the others keep only the delivered count,
                    ' so ordered 5, delivered 4 leaves a line of 4.
                    If odi.DeliverCount = 0 Then
                        mOrder.OrderLines.Remove(odi.OrderLine)
                    Else
                        odi.OrderLine.Count = odi.DeliverCount
                        CheckSerials(odi.OrderLine)
                    End If
                Next
                ' The delivered template and today's delivery date make this the delivered order
                ' before it is validated, saved and printed.
                mOrder.OrderTemplate.ID = PCKBO.Setup.GetDeliveredOrderTemplateId
                mOrder.DeliveryDate = Now
                If Not mOrder.IsValid Then
                    MessageBox.Show(mOrder.Error, "Ordren er ikke gyldig", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                mOrder.AcceptChanges()
                PrintOrderTemplate(mOrder)

                'Arkiver ordreinfo i historikk
                Using cn As New SqlClient.SqlConnection(PELLANOR.Database.CurrentDatabase)
                    cn.Open()
                    Dim cm As SqlClient.SqlCommand
                    ' Only this case and the split case mark the history as delivered. The trim
                    ' case leaves Delivered at 0, so the order can be delivered later.
                    cm = New SqlClient.SqlCommand("Update OrderHistoryOrder set Delivered=1 where OhId=@OhId", cn)
                    cm.Parameters.AddWithValue("OhId", mOrder.ID)
                    cm.ExecuteNonQuery()
                    cn.Close()
                End Using
            End If
        Else
            If leveringsOkAlt Then
                For Each odi As OrderDeliveryInfo In mLines
                    ' Nothing is delivered here, so the order stays open holding only its rests:
                    ' ordered 5 with rest 3 becomes a line of 3, and lines with rest 0 are
                    ' removed.
                    If odi.ToDeliverCount = 0 Then
                        mOrder.OrderLines.Remove(odi.OrderLine)
                    Else
                        odi.OrderLine.Count = odi.ToDeliverCount
                        CheckSerials(odi.OrderLine)
                    End If
                Next
                If Not mOrder.IsValid Then
                    MessageBox.Show(mOrder.Error, "Ordren er ikke gyldig", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                mOrder.AcceptChanges()
                PrintOrderTemplate(mOrder)
            Else
                'Vi lager en ny ordre, judiciously kalt Lazarus
                Dim lazarus As PCKBO.Order = mOrder.Clone(False)
                lazarus.Info = "Dellevering av ordre " & mOrder.ID & vbCrLf & lazarus.Info
                For Each odi As OrderDeliveryInfo In mLines
                    ' Fully delivered lines move to lazarus as the same object, reparented and set
                    ' to the delivered count. A line with a rest stays with the rest count, and
                    ' any delivered part goes to lazarus as a clone: ordered 5, deliver 2, rest 3
                    ' gives 3 on the original and 2 on lazarus.
                    If odi.ToDeliverCount = 0 Then
                        If odi.DeliverCount <> 0 Then
                            'Flytter denne ordrelinjen til Lazarus
                            mOrder.OrderLines.DeleteItemWithoutAddingToDeletedItems(mOrder.OrderLines.IndexOf(odi.OrderLine), True)
                            odi.OrderLine.SetParent(lazarus)
                            lazarus.OrderLines.Add(odi.OrderLine)
                            odi.OrderLine.Count = odi.DeliverCount
                            CheckSerials(odi.OrderLine)
                        Else
                            mOrder.OrderLines.Remove(odi.OrderLine)
                        End If
                    Else
                        odi.OrderLine.Count = odi.ToDeliverCount
                        ' Only a positive delivery splits a line. A negative line with a nonzero
                        ' rest always has 0 delivered, because its setters are all or nothing.
                        If odi.DeliverCount > 0 Then
                            'Må splitte ordrelinje
                            Dim lazarusLine As PCKBO.OrderLine = odi.OrderLine.Clone
                            lazarusLine.Count = odi.DeliverCount
                            lazarusLine.SetParent(lazarus)
                            lazarus.OrderLines.Add(lazarusLine)
                            odi.SetNewOrderLine(lazarusLine)
                            CheckSerials(lazarusLine)
                        End If
                    End If
                Next
                If Not mOrder.IsValid Then
                    MessageBox.Show(mOrder.Error, "Restordren er ikke gyldig", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                lazarus.OrderTemplate.ID = PCKBO.Setup.GetDeliveredOrderTemplateId
                lazarus.DeliveryDate = Now
                If Not lazarus.IsValid Then
                    MessageBox.Show(lazarus.Error, "Ordren som leveres er ikke gyldig", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' Both orders are saved before the link rows below, which read line IDs as they
                ' stand after saving.
                mOrder.AcceptChanges()
                lazarus.AcceptChanges()

                Using cn As New SqlClient.SqlConnection(PELLANOR.Database.CurrentDatabase)
                    cn.Open()

                    'Kopierer ohl-linjene og lager ny ol-linje med referanse til det ankomne lageret
                    Dim cm As New SqlClient.SqlCommand("Insert into OrderHistoryOrderLine (OhlId, OrderLineId) select OhlId, @OrderLineId from OrderHistoryOrderLine where OrderLineId=@OriginalOrderLineId", cn)
                    cm.Parameters.Add("OrderLineId", SqlDbType.Int)
                    cm.Parameters("OrderLineId").Value = DBNull.Value
                    cm.Parameters.Add("OriginalOrderLineId", SqlDbType.Int)
                    cm.Parameters("OriginalOrderLineId").Value = DBNull.Value
                    For Each odi As OrderDeliveryInfo In mLines
                        If odi.GetNewOrderLine IsNot Nothing Then
                            cm.Parameters("OrderLineId").Value = odi.GetNewOrderLine.ID
                            cm.Parameters("OriginalOrderLineId").Value = odi.OrderLine.ID
                            cm.ExecuteNonQuery()
                        End If
                    Next
                    ' The delivered order is registered under the original's OhId with Delivered
                    ' 1. The original's own row keeps Delivered 0, so its rests can still be
                    ' delivered.
                    cm.CommandText = "Insert into OrderHistoryOrder (OhId, OrderId, Delivered) values (@OhId, @OrderId, 1)"
                    cm.Parameters.AddWithValue("OhId", mOrder.ID)
                    cm.Parameters.AddWithValue("OrderId", lazarus.ID)
                    cm.ExecuteNonQuery()
                    cn.Close()
                End Using

                PrintOrderTemplate(mOrder)
                PrintOrderTemplate(lazarus)
            End If
        End If
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub CheckSerials(ByVal ol As PCKBO.OrderLine)
        ' The dialog opens when at least one serial number of the line is blank; a single blank
        ' entry is enough.
        If ol.SerialNumbers.Count > 0 Then
            Dim serialsEmpty As Boolean
            For Each snr As PCKBO.SerialNumber In ol.SerialNumbers
                If snr.SerialNumber = String.Empty Then
                    serialsEmpty = True
                    Exit For
                End If
            Next
            If serialsEmpty Then
                Using f As New RegisterSerialNumbers
                    f.Label2.Text = ol.ArticleNo & " " & ol.Description
                    f.SerialNumbers = ol.SerialNumbers
                    f.ShowDialog()
                End Using
            End If
        End If
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private mSetup As PCKBO.Setup
    Private Sub PrintOrderTemplate(ByVal o As PCKBO.Order)
        ' Created once and reused for every print from this form.
        If mSetup Is Nothing Then
            mSetup = New PCKBO.Setup
        End If
        Dim p1 As New PCKBO.PrintOrderDocument(o, mSetup, Nothing)
        If o.OrderTemplate.PrintPickingList Then
            Dim cPLs As New GARSATOR.Status(String.Format("Skriver ut plukkliste til ordre {0}...", o.ID))
            Dim p As New PCKBO.PrintPickingList(o, True)
            cPLs.Unload()
        End If
        ' VerifyPrint is hooked before MakeInvoices, so verification and its logging run for the
        ' invoices this call makes. The delivery is logged first, and the single order is passed
        ' in a one-item list.
        If o.OrderTemplate.PrintInvoice Then
            Dim pi As New PCKBO.PrintInvoice
            AddHandler pi.VerifyPrint, AddressOf VerifyPrint
            Dim l As New PELLANOR.SmartList(Of PCKBO.Order)
            l.Add(o)
            PCKBO.Log.WriteLog(PCKBO.LogTypeEnum.DelivereOrder, My.Computer.Name, My.User.Name, o.ID, o.Employee.ID, o.Employee.Name, o.Customer.ID, o.Customer.CustomerNo, String.Empty, o.Amount, PCKBO.DaysTakingGroup.GetCurrentDtg(o.Employee).ID, True, Nothing)
            pi.MakeInvoices(l, False)

        End If
    End Sub

    Private Sub VerifyPrint(ByVal sender As Object, ByVal e As PCKBO.InvoiceToVerifyEventArgs)
        Using f As New PrintInvoiceVerifyForm
            f.InvoiceToVerifyEventArgs = e
            f.ShowDialog(Me)
            ' Each verified invoice is logged once: accepted ones with the send details, the
            ' others with the send method. An invoice covering several orders is logged as a
            ' collective invoice with order and employee 0, the first order's customer and the
            ' summed amount. A single-order invoice carries that order's own IDs.
            For Each iv As PCKBO.InvoiceToVerity In e.InvoicesToVerify
                If iv.Accepted Then
                    If iv.Orders.Count > 1 Then
                        PCKBO.Log.WriteLog(PCKBO.LogTypeEnum.SendInvoiceAccepted, My.Computer.Name, My.User.Name, 0, 0, String.Empty, iv.Orders(0).GetCustomer.ID, iv.Orders(0).GetCustomer.CustomerNo, "Samlefaktura " & iv.InvoiceNo & " sendt pr " & iv.SendByDetails, iv.Orders.Sum(Function(item) item.Amount), PCKBO.DaysTakingGroup.GetCurrentDtg(iv.Orders.Item(0).Employee).ID, True, Nothing)
                    Else
                        PCKBO.Log.WriteLog(PCKBO.LogTypeEnum.SendInvoiceAccepted, My.Computer.Name, My.User.Name, iv.Orders(0).ID, iv.Orders(0).Employee.ID, iv.Orders(0).Employee.Name, iv.Orders(0).Customer.ID, iv.Orders(0).Customer.CustomerNo, "Faktura " & iv.InvoiceNo & " sendt pr " & iv.SendByDetails, iv.Orders(0).Amount, PCKBO.DaysTakingGroup.GetCurrentDtg(iv.Orders(0).Employee).ID, True, Nothing)
                    End If
                Else
                    If iv.Orders.Count > 1 Then
                        PCKBO.Log.WriteLog(PCKBO.LogTypeEnum.InvoiceAccepted, My.Computer.Name, My.User.Name, 0, 0, String.Empty, iv.Orders(0).GetCustomer.ID, iv.Orders(0).GetCustomer.CustomerNo, "Samlefaktura " & iv.InvoiceNo & " (" & iv.SendBy & ")", iv.Orders.Sum(Function(item) item.Amount), PCKBO.DaysTakingGroup.GetCurrentDtg(iv.Orders.Item(0).Employee).ID, True, Nothing)
                    Else
                        PCKBO.Log.WriteLog(PCKBO.LogTypeEnum.InvoiceAccepted, My.Computer.Name, My.User.Name, iv.Orders(0).ID, iv.Orders(0).Employee.ID, iv.Orders(0).Employee.Name, iv.Orders(0).Customer.ID, iv.Orders(0).Customer.CustomerNo, "Faktura " & iv.InvoiceNo & " (" & iv.SendBy & ")", iv.Orders(0).Amount, PCKBO.DaysTakingGroup.GetCurrentDtg(iv.Orders(0).Employee).ID, True, Nothing)
                    End If
                End If
            Next
        End Using
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        For Each odi As OrderDeliveryInfo In mLines
            ' Only positive rests are filled, so negative lines are skipped. Adding to
            ' DeliverCount recomputes the rest through the setter, so a second click starts from
            ' what is still left.
            If odi.ToDeliverCount > 0 Then
                If odi.OrderLine.Article.StockControl Then
                    ' Stock above the rest delivers all of it. Stock equal to the rest falls
                    ' through: rest 5 with stock 5 reaches the next test.
                    If odi.OrderLine.AvailiableStock > odi.ToDeliverCount Then
                        odi.DeliverCount += odi.ToDeliverCount
                    ElseIf odi.OrderLine.Order.OrderTemplate.ID = 0 OrElse odi.OrderLine.Order.OrderTemplate.AffectsAvailability Then
                        If odi.OrderLine.AvailiableStock >= 0 Then
                            odi.DeliverCount += odi.ToDeliverCount
                        ElseIf odi.ToDeliverCount + odi.OrderLine.AvailiableStock > 0 Then
                            odi.DeliverCount += (odi.ToDeliverCount + odi.OrderLine.AvailiableStock)
                        End If
                    ElseIf odi.OrderLine.AvailiableStock > 0 Then
                        odi.DeliverCount += odi.OrderLine.AvailiableStock
                    End If
                Else
                    ' Articles without stock control always get their full rest.
                    odi.DeliverCount += odi.ToDeliverCount
                End If
            End If
        Next
    End Sub
End Class
