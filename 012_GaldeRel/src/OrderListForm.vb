' A form that lists orders whose delivery date falls in a chosen day range, with the selected
' order's lines shown in a second grid bound to the same list. The date buttons set the two
' pickers and call RefreshList, which stores the range in mFromDate and mToDate and refills the
' shared list. Both print buttons and the email button read that list and that stored range. The
' printer chosen in the combo box is restored from settings on load and saved back on closing.
Imports GARSATOR
Imports PELLANOR
Imports PCKBO
Imports System.ComponentModel
Imports System.Drawing.Printing
Public Class OrderListForm
  ''' <summary>
  ''' Shared data source for both grids and for every print and email action, so refilling it
  ''' updates all of them.
  ''' </summary>
  Private mOrderList As New SmartList(Of Order)
  Private mFromDate As Date
  Private mToDate As Date
  Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
    RefreshList()
  End Sub

  Private Sub OrderListForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    ' The sort is set before binding, so rows appear ordered by delivery date from the first fill.
    mOrderList.ApplySort(mOrderList.GetItemProperties(Nothing).Find("deliverydate", True), ListSortDirection.Ascending)

    DataGridViewRemap1.AutoGenerateColumns = False
    DataGridViewRemap1.DataSource = mOrderList
    If Setup.ShowPickingListCommentCurrentValue Then
      DataGridViewMaker.GenerateColumns("deliverydate,ordertemplate,ordertype,customer.name,orderdate,amount,Info,PlInfo", DataGridViewRemap1)
    Else
      DataGridViewMaker.GenerateColumns("deliverydate,ordertemplate,ordertype,customer.name,orderdate,amount,Info", DataGridViewRemap1)
    End If

    DataGridViewRemap2.AutoGenerateColumns = False
    DataGridViewRemap2.DataSource = mOrderList
    ' Binding to the same list with DataMember "orderlines" lets the grids share one position, so
    ' this grid follows the order selected in the upper grid.
    DataGridViewRemap2.DataMember = "orderlines"
    If Setup.ShowPickingListCommentCurrentValue Then
      DataGridViewMaker.GenerateColumns("articleno,description,count,Info,PlInfo", DataGridViewRemap2)
    Else
      DataGridViewMaker.GenerateColumns("articleno,description,count,Info", DataGridViewRemap2)
    End If

    Me.Size = New System.Drawing.Size(1024, 730)
    Me.CenterToParent()

    ComboBox1.DataSource = System.Enum.GetValues(GetType(OrderDocumentPrinter))
    ' Converts the stored setting back to the enum so the last used printer is preselected.
    ComboBox1.SelectedItem = System.Enum.ToObject(GetType(OrderDocumentPrinter), My.Settings.OrderListFormPrinter)

  End Sub

  Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
    DateTimePicker1.Value = Now.Date
    DateTimePicker2.Value = Now.Date
    RefreshList()
  End Sub
  Private Sub RefreshList()
    mFromDate = DateTimePicker1.Value.Date
    ' The end is pushed to 23:59 of the last chosen day, so a range from one day to the same day
    ' covers that whole day rather than only its midnight.
    mToDate = DateTimePicker2.Value.Date.AddDays(1).AddMinutes(-1)
    ' The "s" format writes sortable ISO date-times into the filter. Orders pass if they have no
    ' template, or a template that affects availability and whose CanBeInvoiced is null or zero.
    mOrderList.Fill(String.Format("(ordertemplateid is null or ordertemplateid in (select ordertemplateid from ordertemplates where AffectsAvailability=1 and isnull(CanBeInvoiced,0)=0)) and deliverydate between '{0:s}' and '{1:s}'", mFromDate, mToDate))
  End Sub

  Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
    DateTimePicker1.Value = Now.Date.AddDays(1)
    DateTimePicker2.Value = Now.Date.AddDays(1)
    RefreshList()
  End Sub

  Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
    DateTimePicker1.Value = Now.Date
    DateTimePicker2.Value = Now.Date.AddDays(7)
    RefreshList()
  End Sub

  Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
    Me.Close()
  End Sub

  Private Sub DataGridViewRemap2_ColumnAdded(sender As Object, e As DataGridViewColumnEventArgs) Handles DataGridViewRemap2.ColumnAdded
    Select Case e.Column.DataPropertyName
      Case "Info", "PlInfo"
        e.Column.DefaultCellStyle.WrapMode = DataGridViewTriState.True
    End Select
  End Sub

  Private Sub DataGridViewRemap1_ColumnAdded(sender As Object, e As DataGridViewColumnEventArgs) Handles DataGridViewRemap1.ColumnAdded
    Select Case e.Column.DataPropertyName
      Case "DeliveryDate"
      Case "Info", "PlInfo"
        e.Column.DefaultCellStyle.WrapMode = DataGridViewTriState.True
    End Select
  End Sub

  Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
    Dim summary = MessageBox.Show("Ta med summer pr vare på bunnen?", "Oppsummering?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
    ' The range passed here is the one stored by the last RefreshList, not the pickers' current
    ' values. Before any refresh both dates are still at their default.
    Using opd = New OrderListPrintDocument(mOrderList, mFromDate, mToDate, summary = DialogResult.Yes)
      opd.PrinterSettings.PrinterName = Setup.SharedPrinter

      Using pd = New PrintDialog
        pd.UseEXDialog = True
        pd.Document = opd
        If pd.ShowDialog = DialogResult.OK Then
          opd.Print()
        End If
      End Using
    End Using
  End Sub

  Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
    Dim summary = MessageBox.Show("Ta med summer pr vare på bunnen?", "Oppsummering?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
    Using opd = New OrderListPrintDocument(mOrderList, mFromDate, mToDate, summary = DialogResult.Yes)
      opd.PrinterSettings.PrinterName = Setup.SharedPrinter
      ' An unusable shared printer name is cleared, which makes the settings use the default
      ' printer.
      If Not opd.PrinterSettings.IsValid Then opd.PrinterSettings.PrinterName = Nothing
      ' Forces A4. It first looks for an A4 size the printer offers; otherwise it builds one of
      ' 827 by 1169 hundredths of an inch and gives it raw kind 9, the value of PaperKind.A4.
      If opd.DefaultPageSettings.PaperSize.Kind <> PaperKind.A4 Then
        For Each ps As PaperSize In opd.PrinterSettings.PaperSizes
          If ps.Kind = PaperKind.A4 Then
            opd.DefaultPageSettings.PaperSize = ps
            Exit For
          End If
        Next
        If opd.DefaultPageSettings.PaperSize.Kind <> PaperKind.A4 Then
          opd.DefaultPageSettings.PaperSize = New PaperSize("A4", 827, 1169)
          opd.DefaultPageSettings.PaperSize.RawKind = 9
        End If
      End If
      ' Portrait is forced so the emailed page matches the A4 layout set above.
      If opd.DefaultPageSettings.Landscape Then opd.DefaultPageSettings.Landscape = False

      opd.SendPdfInEmail()
    End Using
  End Sub

#Region "Skriv ut salgsordre"
  Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
    Dim opd = New OrderDocument
    opd.Name = "Plukkliste"
    opd.PrintLineinfo = True
    opd.PrintOrderInfo = True
    opd.PrintPlInfo = True
    opd.Raster = True
    opd.Printer = CType(ComboBox1.SelectedItem, OrderDocumentPrinter)

    ' One Setup and one OrderDocument are shared by every PrintOrderDocument built below.
    Dim s = New Setup
    If DataGridViewRemap1.SelectedRows.Count = 0 Then
      ' With no rows selected every listed order is used. A warning appears only above five orders
      ' and defaults to Cancel.
      If mOrderList.Count > 5 Then
        If MessageBox.Show("Du er i ferd med å skrive ut samtlige ordre i bildet.", "Bekreft utskrift", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then Return
      End If
      For Each o As Order In mOrderList
        Dim pod = New PrintOrderDocument(o, s, False, opd)
      Next
    Else
      For Each dg As DataGridViewRow In DataGridViewRemap1.SelectedRows
        ' The row index is used as a list index, which relies on the grid showing the list in its
        ' own order.
        Dim pod = New PrintOrderDocument(mOrderList(dg.Index), s, False, opd)
      Next
    End If
  End Sub
#End Region

  Private Sub OrderListForm_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
    My.Settings.OrderListFormPrinter = CType(ComboBox1.SelectedItem, OrderDocumentPrinter)
  End Sub
End Class
