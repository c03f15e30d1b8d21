' Shows open webshop orders with their order lines, and separately lists shipments that still lack
' a package number although their transporter requires one. Two SmartLists are loaded from fixed
' filter strings, and RefreshOrders reloads both with the same filters. RefreshOrders first checks
' the licence and pulls new orders from the web. The two upper grids share mOrders, so the line
' grid follows the order selected in the first grid. The buttons open related dialogs, print
' picking lists, summaries or proforma documents, or open an order's web page, and some of them
' reload the lists afterwards.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Public Class WebshopOrdersForm

    ''' <summary>
    ''' Matches shipments whose PackageNo is an empty string and whose transporter has
    ''' PackageNoRequired=1; the same constant is used to construct and to refill the list, so both
    ''' results match.
    ''' </summary>
    Const SQLString As String = "PackageNo='' and transporterid in (select transporterid from transporters where PackageNoRequired=1)"
    ''' <summary>
    ''' Open orders are Ordertype 3 that are not fully delivered; isnull makes a NULL AllDelivered
    ''' count as 0, so those orders are included.
    ''' </summary>
    Const SQLOpenOrders As String = "Ordertype=3 and isnull(AllDelivered,0)=0"
    ''' <summary>
    ''' Data source for both DataGridViewRemap1 and DataGridViewRemap2, which keeps the order grid
    ''' and line grid in step.
    ''' </summary>
    Dim mOrders As New SmartList(Of Order)(SQLOpenOrders)
    Dim mOrderShipmentsWithoutPackageNo As New SmartList(Of OrderShipment)(SQLString)

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'oppdaterer ordrene
        RefreshOrders()

    End Sub

    ''' <summary>
    ''' The licence check's errors are swallowed, so being offline does not stop the refresh. Both
    ''' lists are refilled even if fetching from the web failed, so the locally stored orders are
    ''' still shown.
    ''' </summary>
    Private Sub RefreshOrders()
        Try
            'Sjekker om licencen er OK
            Dim lResult = New PCKBO.no.galderel.WebShop().CheckLicence(PCKBO.Setup.SharedLicenceNo, PCKBO.WebShop.mWsUrl)
            ' A licence warning is only shown as information; the refresh continues afterwards.
            If lResult.Warning Then MessageBox.Show(lResult.Message, "Advarsel fra webshop", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            'Do nothing, har ikke internett
        End Try
        Dim lMessage = PCKBO.WebShop.GetOrdersNow
        ' GetOrdersNow returns an empty string on success; any other text is the error to show.
        If lMessage <> String.Empty Then
            MessageBox.Show("Kunne ikke hente ordre fra webben" & vbCrLf & vbCrLf & lMessage, "Feil", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        mOrders.Fill(SQLOpenOrders)
        mOrderShipmentsWithoutPackageNo.Fill(SQLString)
    End Sub

    Private Sub WebshopOrdersForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Fyller ordreGrid
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mOrders
        DataGridViewMaker.GenerateColumns("ExternalRef,ID,Orderdate,DeliveryName,DeliveryCity,NetAmount,Amount,PLInfo,ShippingMethod.Name", DataGridViewRemap1)

        'Fyller ordrelinjeGrid
        DataGridViewRemap2.AutoGenerateColumns = False
        ' Binding to the same list with DataMember "OrderLines" makes this grid show the lines of
        ' whichever order is current in the first grid.
        DataGridViewRemap2.DataSource = mOrders
        DataGridViewRemap2.DataMember = "OrderLines"
        DataGridViewMaker.GenerateColumns("ArticleNo,Description,Count,NetPrice,Discount,NetAmount,Amount,Delivered", DataGridViewRemap2)

        'Fylles enn som standard
        DataGridViewRemap3.AutoGenerateColumns = False
        DataGridViewRemap3.DataSource = mOrderShipmentsWithoutPackageNo
        DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap3)

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Using lForm As New WebshopDeliveryForm
            ' The grid row index is used directly as the position in mOrders, which only holds
            ' while the grid shows the list in its bound order. Without a current row the dialog
            ' opens with no initial order.
            If DataGridViewRemap1.CurrentRow IsNot Nothing Then lForm.InitialOrderId = mOrders(DataGridViewRemap1.CurrentRow.Index).ID
            lForm.ShowDialog()
        End Using
        ' Reloads after the dialog closes so both lists reflect whatever was delivered there.
        RefreshOrders()

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Using lForm As New TransportersForm
            lForm.ShowDialog()
        End Using
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If DataGridViewRemap3.CurrentRow IsNot Nothing Then
            Using lForm As New WebshopUpdateShipmentInfoForm
                lForm.mOrderShipment = mOrderShipmentsWithoutPackageNo(DataGridViewRemap3.CurrentRow.Index)
                lForm.ShowDialog()
            End Using
        End If
        ' Refills even when no row was current or nothing was changed in the dialog.
        mOrderShipmentsWithoutPackageNo.Fill(SQLString)
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' With no rows selected, every order in the list is printed; confirmation is asked only
        ' when there is more than one order, and Cancel is the default. Example: with 3 orders the
        ' status shows "Skriver ut ordre 1 av 3" through "3 av 3", followed by the summary
        ' question.
        If DataGridViewRemap1.SelectedRows.Count = 0 Then
            'Skriv ut alle ordrene
            If mOrders.Count > 1 Then
                If MessageBox.Show("Du er i ferd med å skrive ut plukkliste for alle ordre i bildet.", "Bekreft utskrift", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then
                    Return
                End If
            End If

            Dim lSetup = New Setup
            Dim lStat = New Status("Skriver ut ordrene")
            Try
                For I = 0 To mOrders.Count - 1
                    lStat.DisplayText(String.Format("Skriver ut ordre {0} av {1}", I + 1, mOrders.Count))
                    WebPickingList.Print(mOrders(I), WebShop.GetPickingListPrinter)
                    ' When the setup flag is on, a PrintPickingList is also constructed for the
                    ' same order with True.
                    If lSetup.PickingListWhenParked Then
                        Dim lPrintPL = New PrintPickingList(mOrders(I), True)
                    End If
                Next
                'Utskrift av oppsummering
                If mOrders.Count > 1 Then
                    ' The status window is hidden while the summary question is open and shown
                    ' again only if the user answers Yes.
                    lStat.Hide()
                    If MessageBox.Show("Ønsker du en summeringsutskrift for alle ordrene.", "Skrive ut oppsummering?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                        lStat.DisplayText("Skriver ut summeringsutskrift")
                        lStat.Show()
                        ' PrintSummary takes a List(Of Order), so the SmartList is copied into
                        ' one.
                        Dim lOrders As New List(Of Order)
                        For Each lOrder In mOrders
                            lOrders.Add(lOrder)
                        Next
                        WebPickingList.PrintSummary(lOrders, WebShop.GetPickingListPrinter)
                    End If
                End If
            Catch ex As Exception
                Throw
            Finally
                ' Unload runs in Finally, so the status window is closed even when printing
                ' throws; the exception is passed on to the caller.
                lStat.Unload()
            End Try
        Else
            Dim lSetup = New Setup
            Dim lStat = New Status("Skriver ut ordrene")
            Try
                ' SelectedRows follows the order in which rows were selected, not necessarily
                ' their order in the grid, so orders may print in that sequence.
                For I = 0 To DataGridViewRemap1.SelectedRows.Count - 1
                    lStat.DisplayText(String.Format("Skriver ut ordre {0} av {1}", I + 1, DataGridViewRemap1.SelectedRows.Count))
                    WebPickingList.Print(mOrders(DataGridViewRemap1.SelectedRows(I).Index), WebShop.GetPickingListPrinter)
                    If lSetup.PickingListWhenParked Then
                        Dim lPrintPL = New PrintPickingList(mOrders(DataGridViewRemap1.SelectedRows(I).Index), True)
                    End If
                Next
                'Utskrift av oppsummering
                If DataGridViewRemap1.SelectedRows.Count > 1 Then
                    lStat.Hide()
                    If MessageBox.Show("Ønsker du en summeringsutskrift for alle ordrene.", "Skrive ut oppsummering", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                        lStat.DisplayText("Skriver ut summeringsutskrift")
                        lStat.Show()
                        Dim lOrders As New List(Of Order)
                        For Each lRow As DataGridViewRow In DataGridViewRemap1.SelectedRows
                            lOrders.Add(mOrders(lRow.Index))
                        Next
                        WebPickingList.PrintSummary(lOrders, WebShop.GetPickingListPrinter)
                    End If
                End If
            Catch ex As Exception
                Throw
            Finally
                lStat.Unload()
            End Try
        End If
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Using lForm As New WebShopCreditApplicantsForm
            lForm.ShowDialog()
        End Using
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        If DataGridViewRemap1.CurrentRow IsNot Nothing Then
            If WebShop.IsActivated Then
                Dim lID As Integer
                Dim lOrderId As String = mOrders(DataGridViewRemap1.CurrentRow.Index).ExternalRef
                ' ExternalRef must parse as an integer; an empty or non-numeric value leads to the
                ' missing-order-number message.
                If Integer.TryParse(lOrderId, lID) Then
                    Dim lUrl = WebShop.GetOrderInfoUrl(lID)
                    If String.IsNullOrWhiteSpace(lUrl) Then
                        MessageBox.Show("Webshop returnerte ingen URL for visning av ordreinfo.", "Kunne ikke vise", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        ' Opens the returned URL through the shell, normally in the default
                        ' browser.
                        Process.Start(lUrl)
                    End If
                Else
                    MessageBox.Show("Ordren hadde ikke noe webshop ordrenummer lagret (ExternalRef).", "Kunne ikke vise", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else
                MessageBox.Show("Webshop integrasjon er ikke aktivert", "Kunne ikke vise", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Else
            MessageBox.Show("Du må velge en ordre du ønsker å vise på nettet", "Ingen rad valgt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        If DataGridViewRemap1.CurrentRow IsNot Nothing Then
            ' Loads every shipment of the current order, using a filter built from its numeric ID.
            Dim lShipments = New SmartList(Of OrderShipment)("OrderId=" & mOrders(DataGridViewRemap1.CurrentRow.Index).ID)
            Using lForm As New GenericDataGridForm
                lForm.Items = lShipments
                lForm.CommandButtonText = "Skriv proforma"
                ' The generic form raises this event with the chosen item when its command button
                ' is pressed, and ProFormaPrint handles it.
                AddHandler lForm.CommandButtonPressed, AddressOf Me.ProFormaPrint
                lForm.ShowDialog()
            End Using
        Else
            MessageBox.Show("Du må velge en ordre du ønsker å vise leveringer for", "Ingen rad valgt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub ProFormaPrint(Item As Object)
        ' Items that are not an OrderShipment are ignored, so nothing is printed for them.
        Dim lOrdersh = TryCast(Item, OrderShipment)
        If lOrdersh IsNot Nothing Then
            WebProforma.Print(lOrdersh, Setup.SharedPrinter)
        End If
    End Sub

    Private Sub DataGridViewRemap2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewRemap2.CellDoubleClick
        ' Negative indexes come from header cells, so double-clicks on headers are ignored, as are
        ' rows past the end of the grid.
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 And e.RowIndex < DataGridViewRemap2.RowCount Then
            Dim row = TryCast(DataGridViewRemap2.Rows(e.RowIndex).DataBoundItem, OrderLine)
            If row IsNot Nothing Then
                Using lForm As New ArticleForm2()
                    ' Opens the article editor for the double-clicked line's article.
                    lForm.EditArticle.ID = row.Article.ID
                    lForm.ShowDialog()
                End Using
            End If
        End If
    End Sub
End Class
