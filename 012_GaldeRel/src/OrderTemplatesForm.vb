''' <summary>
''' Edits a list of order templates in one grid and the current template's order documents in a
''' second grid, with text boxes and a picture box bound to the same list. The list is created on
''' load. The document grid and text bindings are attached only once a template exists, either at
''' once or on the first current-item change. Buttons validate and accept changes (one also closes
''' the form), open a print dialog, or set or clear the current template's logo. F12 in the document
''' grid or the text boxes opens a field picker, and the chosen name is written into the cell or
''' inserted as a %%placeholder%%.
''' </summary>
Public Class OrderTemplatesForm

  ''' <summary>
  ''' Every control binds to this one list instance, through DataGridView1.DataSource, so they all
  ''' share one binding manager and one current position.
  ''' </summary>
  Private mOrderTemplate As PELLANOR.SmartList(Of PCKBO.OrderTemplate)
  Private Sub OrderDocumentsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    mOrderTemplate = New PELLANOR.SmartList(Of PCKBO.OrderTemplate)(True)

    DataGridView1.AutoGenerateColumns = False
    DataGridView1.DataSource = mOrderTemplate

    GARSATOR.DataGridViewMaker.GenerateColumns("Name,AffectsAvailability,CanBeInvoiced,ExcludeTurnover,ChooseDocuments,PrintPickingList,PrintInvoice,Sortorder", DataGridView1)


    ' Mono's related binding needs a current template; with none yet, the document bindings wait
    ' for the first one.
    If mOrderTemplate.Count > 0 Then BindDocuments() Else AddHandler BindingContext(mOrderTemplate).CurrentChanged, AddressOf FirstTemplate

    ' Never writes the image back from the picture box; the logo changes only through the logo
    ' buttons, which set it on the list item.
    PictureBox1.DataBindings.Add("Image", DataGridView1.DataSource, "Logo", True, DataSourceUpdateMode.Never)

  End Sub

  ''' <summary>
  ''' Runs on each current-item change until the list has an item, then detaches itself so
  ''' BindDocuments runs once and the text bindings are not added twice.
  ''' </summary>
  Private Sub FirstTemplate(sender As Object, e As EventArgs)
    If mOrderTemplate.Count = 0 Then Exit Sub
    RemoveHandler CType(sender, BindingManagerBase).CurrentChanged, AddressOf FirstTemplate
    BindDocuments()
  End Sub

  Private Sub BindDocuments()
    DataGridView2.AutoGenerateColumns = False
    ' Using the same source with the child member "OrderDocuments" makes this grid show the
    ' documents of whichever template is current in the first grid.
    DataGridView2.DataSource = DataGridView1.DataSource
    DataGridView2.DataMember = "OrderDocuments"
    GARSATOR.DataGridViewMaker.GenerateColumns("Name,Printer,Copies,SendAsEmail,SendAsSMS,PrintPrices,PricesWithVat,HideAmount,PrintOrderInfo,PrintLineinfo,Raster", DataGridView2)

    ' The dotted path follows the current document inside the current template.
    TextBox1.DataBindings.Add("Text", DataGridView1.DataSource, "OrderDocuments.DocumentText")
    TextBox2.DataBindings.Add("Text", DataGridView1.DataSource, "OrderDocuments.DocumentText2")
  End Sub
  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    ' When the list is invalid an error message is shown, and changes stay pending so the user can
    ' correct them.
    If mOrderTemplate.IsValid Then
      mOrderTemplate.AcceptChanges()
      Me.Close()
    Else
      MsgBox("Noe er galt med et av ordredokumentene")
    End If
  End Sub

  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
    ' Same as Button1 but keeps the form open after accepting.
    If mOrderTemplate.IsValid Then
      mOrderTemplate.AcceptChanges()
    Else
      MsgBox("Noe er galt med et av ordredokumentene")
    End If
  End Sub

  Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
    Me.Close()
  End Sub

  Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
    Using lFrm As New PrintDocumentForm
      lFrm.ShowDialog()
    End Using
  End Sub

  Private Sub DataGridView2_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView2.EditingControlShowing
    ' A reused editing control raises this event again on each edit; removing first keeps a single
    ' KeyDown handler, so one F12 press opens only one picker.
    RemoveHandler e.Control.KeyDown, AddressOf DataGridView2_KeyDown
    AddHandler e.Control.KeyDown, AddressOf DataGridView2_KeyDown
  End Sub

  Private Sub DataGridView2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView2.KeyDown
    If e.KeyCode = Keys.F12 Then
      e.Handled = True
      e.SuppressKeyPress = True
      F12Press()
    End If
  End Sub

  Private Sub F12Press()
    ' The current column's bound property decides which picker opens; F12 in any other column does
    ' nothing.
    Dim lDataPropertyName As String = DataGridView2.Columns(DataGridView2.CurrentCell.ColumnIndex).DataPropertyName
    Dim lDGVC As DataGridViewCell
    If lDataPropertyName = "ExtraField" _
        OrElse lDataPropertyName = "LineSortField" _
        OrElse lDataPropertyName = "GroupField" Then
      Using lFrm As New GARSATOR.SelectField(GetType(PCKBO.OrderLine), False)
        If lFrm.ShowDialog = Windows.Forms.DialogResult.OK Then
          lDGVC = DataGridView2.CurrentCell
          ' On the new row the binding manager's pending edit is ended before the value is
          ' written.
          If DataGridView2.CurrentRow.IsNewRow Then
            DataGridView2.BindingContext(DataGridView2.DataSource, DataGridView2.DataMember).EndCurrentEdit()
          End If
          lDGVC.Value = lFrm.SelectedField.Name
          ' Ending the edit can move the grid's current cell, so the cell being filled is made
          ' current again.
          If Not lDGVC.Equals(DataGridView2.CurrentCell) Then
            DataGridView2.CurrentCell = lDGVC
          End If
        End If
      End Using
    ElseIf lDataPropertyName = "RuleField1" _
        OrElse lDataPropertyName = "RuleField2" Then
      lDGVC = DataGridView2.CurrentCell
      ' Only the exact typed text "orderlines." switches the picker to OrderLine fields and
      ' prefixes the result, e.g. a field named X becomes "Orderlines.X"; any other text lists
      ' Order fields and stores the bare name.
      If lDGVC.EditedFormattedValue = "orderlines." Then
        Using lFrm As New GARSATOR.SelectField(GetType(PCKBO.OrderLine), False)
          If lFrm.ShowDialog = Windows.Forms.DialogResult.OK Then
            If DataGridView2.CurrentRow.IsNewRow Then
              DataGridView2.BindingContext(DataGridView2.DataSource, DataGridView2.DataMember).EndCurrentEdit()
            End If
            lDGVC.Value = "Orderlines." & lFrm.SelectedField.Name
            If Not lDGVC.Equals(DataGridView2.CurrentCell) Then
              DataGridView2.CurrentCell = lDGVC
            End If
          End If
        End Using
      Else
        Using lFrm As New GARSATOR.SelectField(GetType(PCKBO.Order), False)
          If lFrm.ShowDialog = Windows.Forms.DialogResult.OK Then
            If DataGridView2.CurrentRow.IsNewRow Then
              DataGridView2.BindingContext(DataGridView2.DataSource, DataGridView2.DataMember).EndCurrentEdit()
            End If
            lDGVC.Value = lFrm.SelectedField.Name
            If Not lDGVC.Equals(DataGridView2.CurrentCell) Then
              DataGridView2.CurrentCell = lDGVC
            End If
          End If
        End Using
      End If
    End If
  End Sub

  Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
    If DataGridView1.CurrentRow IsNot Nothing Then
      Using lFD As New OpenFileDialog
        lFD.Filter = "Bildefiler (jpg,jpeg,bmp,gif,png)|*.jpg;*.jpeg;*.bmp;*.gif;*.png|Alle filer (*.*)|*.*"

        If lFD.ShowDialog = Windows.Forms.DialogResult.OK Then
          ' The row index is used as the list index. Decoding from an in-memory copy of the bytes
          ' leaves the image file unlocked once loaded.
          mOrderTemplate(DataGridView1.CurrentRow.Index).Logo = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(lFD.FileName)), True)
        End If
      End Using
    End If

  End Sub

  Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
    If DataGridView1.CurrentRow IsNot Nothing Then
      mOrderTemplate(DataGridView1.CurrentRow.Index).Logo = Nothing
    End If

  End Sub

  ''' <summary>
  ''' Shared by both text boxes; sender picks the target, and SelectedText replaces any selection or
  ''' inserts at the caret, e.g. field X gives "%%X%%".
  ''' </summary>
  Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown, TextBox2.KeyDown
    Dim lTextBox As TextBox = CType(sender, TextBox)
    If e.KeyCode = Keys.F12 Then
      Using lFrm As New GARSATOR.SelectField(GetType(PCKBO.Order), False)
        If lFrm.ShowDialog = Windows.Forms.DialogResult.OK Then
          lTextBox.SelectedText = "%%" & lFrm.SelectedField.Name & "%%"
        End If
      End Using
    End If
  End Sub
End Class
