' Drives a Windows Forms screen for building, saving and completing a stock transfer order, all
' held in one StockTransferOrder instance that every handler reads and changes. Load binds the two
' location combo boxes, the reference text box and the line grid to that order, so edits in the
' controls flow into it and its changes flow back. Lines come from typed article numbers, grid
' searches or pending handheld orders. The order raises events back to this form when it needs the
' user to pick an article, a size and color, or serial numbers. Saving and completing both ask for
' an employee first and then require IsValid before AcceptChanges; completing also marks all lines
' received, offers printing and clears the order.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Public Class StockTransferForm
#Region " Declarations "
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below can answer the order's ChooseArticle,
    ''' ChooseSizeColor and SerialNumbersWanted requests; this one instance lives as long as the
    ''' form and is reused after Clear or after a different ID is assigned.
    ''' </summary>
    Private WithEvents mStockTransferOrder As New StockTransferOrder

    ''' <summary>
    ''' Set when the cancel button has already asked about unsaved lines, so closing does not ask
    ''' again.
    ''' </summary>
    Private mCloseConfirmed As Boolean
#End Region

#Region " Form Stuff "
    Private Sub StockTransferForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Each combo box gets its own list with a placeholder entry at index 0, so changing one
        ' does not move the other's position. SelectedValue is bound to the location ID on the
        ' order, so picking an entry writes FromLocation.ID directly.
        Dim columnslocationsFrom As New SmartList(Of Location)(True)
        columnslocationsFrom.Insert(0, New Location(My.Resources.LocalizedStrings.Combobox_Default))
        ComboBox1.DataSource = columnslocationsFrom
        ComboBox1.ValueMember = "ID"
        ComboBox1.DisplayMember = "Name"
        ComboBox1.DataBindings.Add("SelectedValue", mStockTransferOrder, "FromLocation.ID")

        Dim columnslocationsTo As New SmartList(Of Location)(True)
        columnslocationsTo.Insert(0, New Location(My.Resources.LocalizedStrings.Combobox_Default))
        ComboBox2.DataSource = columnslocationsTo
        ComboBox2.ValueMember = "ID"
        ComboBox2.DisplayMember = "Name"
        ComboBox2.DataBindings.Add("SelectedValue", mStockTransferOrder, "ToLocation.ID")

        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mStockTransferOrder.OrderLines
        DataGridViewMaker.GenerateColumns("", DataGridViewRemap1)
        TextBox1.DataBindings.Add("Text", mStockTransferOrder, "Reference")

        ' Button14, which imports handheld orders, is shown only when Setup reports PCKService.
        If New Setup().PCKService Then
            Button14.Visible = True
        Else
            Button14.Visible = False
        End If

        ' Subscribed after the grid is bound, so lines added or changed from code move the current
        ' row; see FocusChangedOrderLine.
        AddHandler mStockTransferOrder.OrderLines.ListChanged, AddressOf FocusChangedOrderLine
    End Sub

    ''' <summary>
    ''' Moves the binding position to a line that was just added or changed, but only while the grid
    ''' does not have focus, so typing in the grid is not interrupted. Example: adding a line from
    ''' TextBox9 at index 3 while the position is 0 sets the position to 3, selecting the new row. A
    ''' NewIndex below zero and other change types, such as deletions and resets, are ignored.
    ''' </summary>
    Private Sub FocusChangedOrderLine(sender As Object, e As System.ComponentModel.ListChangedEventArgs)
        If ActiveControl IsNot DataGridViewRemap1 AndAlso (e.ListChangedType = System.ComponentModel.ListChangedType.ItemAdded Or e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged) AndAlso e.NewIndex >= 0 AndAlso DataBindings.BindableComponent.BindingContext(mStockTransferOrder.OrderLines).Position <> e.NewIndex Then
            DataBindings.BindableComponent.BindingContext(mStockTransferOrder.OrderLines).Position = e.NewIndex
        End If
    End Sub

    ''' <summary>
    ''' Cancel button: asks only when at least one line exists and the lines report changes;
    ''' answering No keeps the form open. Setting mCloseConfirmed before Close stops FormClosing
    ''' from asking a second time.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mStockTransferOrder.OrderLines.Count > 0 AndAlso mStockTransferOrder.OrderLines.IsChanged Then
            If MessageBox.Show("Lageroverføringen inneholder linjer." & vbNewLine & "Er du sikker på du vil avbryte uten å lagre?", "Avbryte endringer?", MessageBoxButtons.YesNo) = DialogResult.No Then
                Exit Sub
            End If
        End If

        mCloseConfirmed = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' The employee search runs on every save so Employee.ID can be set before validation; if the
    ''' search is dismissed, the previous employee stays. An invalid order is not saved, and its
    ''' Error text is shown.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        SearchEmployee()

        If mStockTransferOrder.IsValid Then
            mStockTransferOrder.AcceptChanges()
        Else
            MessageBox.Show(mStockTransferOrder.Error, "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Takes one of two paths. An order whose lines are all received is not changed again, and the
    ''' user may only reprint it. Otherwise, once an employee is chosen and the order validates,
    ''' every line is marked received, the order is saved, printing is offered and the order is
    ''' cleared for the next transfer.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If mStockTransferOrder.AllReceived Then
            If MessageBox.Show("Denne er allerede overført." & vbNewLine & vbNewLine & "Ønsker du å skrive den ut?", "Skrive ut?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' The print document is built from the shared printer settings and the current
                ' order; PrintDialog lets the user confirm or change the printer, and cancelling
                ' it prints nothing.
                Dim printRemoveLine As New StockTransferPrint(Setup.SharedPrinter, mStockTransferOrder)
                Using pd As New PrintDialog
                    pd.UseEXDialog = True
                    pd.Document = printRemoveLine
                    If pd.ShowDialog = DialogResult.OK Then
                        printRemoveLine.Print()
                    End If
                End Using
            End If
        Else
            SearchEmployee()

            If mStockTransferOrder.IsValid Then
                ' SetAllReceived comes before AcceptChanges so the received state is part of what
                ' is saved.
                mStockTransferOrder.SetAllReceived(True)
                mStockTransferOrder.AcceptChanges()
                If MessageBox.Show("Skrive ut?", "Utskrift?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Dim printRemoveLine As New StockTransferPrint(Setup.SharedPrinter, mStockTransferOrder)
                    Using pd As New PrintDialog
                        pd.UseEXDialog = True
                        pd.Document = printRemoveLine
                        If pd.ShowDialog = DialogResult.OK Then
                            printRemoveLine.Print()
                        End If
                    End Using
                End If
                ' Clear runs whether or not printing was chosen, and only after Print, since the
                ' print document reads from this same order.
                mStockTransferOrder.Clear()
            Else
                MessageBox.Show(mStockTransferOrder.Error, "Kan ikke overføre", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Offers only employees whose EmploymentStatus is null or 0. Only an OK result changes the
    ''' order's Employee.ID, so cancelling keeps the current employee.
    ''' </summary>
    Private Sub SearchEmployee()
        Using ss As New SmartSearch(Of Employee)()
            ss.Filter = "isnull(EmploymentStatus,0)=0"
            ss.Controls("DataGridView1").Tag = Me.Name

            ss.ShowDialog()
            If ss.DialogResult = DialogResult.OK Then
                mStockTransferOrder.Employee.ID = ss.SelectedItem.ID
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Raised by the order when a lookup matches more than one article: the matches are listed, and
    ''' setting e.Article hands the choice back. If the dialog is cancelled, e.Article is left as
    ''' the order set it.
    ''' </summary>
    Private Sub mStockTransferOrder_ChooseArticle(sender As Object, e As ChooseArticleEventArgs) Handles mStockTransferOrder.ChooseArticle
        Using ss As New SmartSearch(Of Article)
            ss.Text = "Flere varer inneholder søketeksten"
            ss.ItemList = e.Articles
            ss.Controls("DataGridView1").Tag = Me.Name
            If ss.ShowDialog = DialogResult.OK Then
                e.Article = ss.SelectedItem
            End If
        End Using
    End Sub

    ''' <summary>
    ''' With exactly one size and color variant, no dialog is shown and that variant's ID is used;
    ''' with zero or several, the dialog is shown. It can also return a count and counts for extra
    ''' variants, passed back through e. Cancelling leaves e unchanged.
    ''' </summary>
    Private Sub mStockTransferOrder_ChooseSizeColor(sender As Object, e As ChooseSizeColorEventArgs) Handles mStockTransferOrder.ChooseSizeColor
        If e.Article.SizeColors.Count = 1 Then
            e.SizeColorID = e.Article.SizeColors(0).ID
        Else
            Using colorform As New SelectSizeColorForm(e.Article.SizeColors, True)
                colorform.ShowListButton = True
                colorform.Label1.Text = e.Article.Name
                If colorform.ShowDialog() = DialogResult.OK Then
                    e.SizeColorID = colorform.SizeColor.ID
                    e.Count = colorform.Count
                    e.AdditionalSizeColors = colorform.SizeColorCounts
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' The sender here is the order line, not the order, and the dialog is given that line's
    ''' SerialNumbers; its dialog result is not checked.
    ''' </summary>
    Private Sub mStockTransferOrder_SerialNumbersWanted(sender As Object) Handles mStockTransferOrder.SerialNumbersWanted
        Dim orderline As StockTransferOrderLine = CType(sender, StockTransferOrderLine)
        Using rmf As New RegisterSerialNumbers
            rmf.Label2.Text = orderline.ArticleNo & " " & orderline.Description
            rmf.SerialNumbers = orderline.SerialNumbers
            rmf.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The search starts filtered to pending stock-transfer handheld orders, and its remove filter
    ''' widens this to pending orders of every type. Several orders can be selected at once.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        Using ss As New SmartSearch(Of HandheldOrder)
            ss.Filter = "Ordertype=" & HandheldOrderTypeEnum.Lageroverføring & " and status=" & HandHeldOrderStatusEnum.Pending
            ss.FilterString = "Se bestillinger"
            ss.RemoveFilter = "status=" & HandHeldOrderStatusEnum.Pending
            ss.RemoveFilterString = "Se alle ordretyper"
            ss.SelectionMode = SmartSearchRowSelectEnum.Multi
            If ss.ShowDialog = DialogResult.OK Then
                Dim Statusform As New Status("Venter på status...")
                ' List change events are off while lines are added in bulk, so the grid and
                ' FocusChangedOrderLine do not react to each line. The Finally turns them back on
                ' and calls ResetBindings so the grid redraws once, even if an add throws.
                mStockTransferOrder.OrderLines.RaiseListChangedEvents = False
                Try
                    For Each h As HandheldOrder In ss.SelectedItems
                        For Each hl As HandheldOrderLine In h.OrderLines
                            Statusform.DisplayText("Legger til " & hl.Description)
                            ' Each handheld line becomes an order line for its article and
                            ' size/color at the order's ToLocation, with the handheld count.
                            mStockTransferOrder.AddOrderLine(hl.Article.ID, hl.SizeColor.ID, mStockTransferOrder.ToLocation.ID, hl.Count)
                        Next
                        ' Status is set to collected only after all of that order's lines were
                        ' added. A failure here only warns, naming the handheld order ID, and the
                        ' lines already added stay on the transfer.
                        Try
                            h.SetStatus(HandHeldStockOrderStatusEnum.Hentet)
                        Catch ex As Exception
                            MessageBox.Show(String.Format("NB! Kunne ikke sett status til hentet på håndterminalordre {0}! Husk å ikke hent den på nytt", h.ID), "Advarsel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End Try
                    Next
                Finally
                    Statusform.Unload()
                    mStockTransferOrder.OrderLines.RaiseListChangedEvents = True
                    mStockTransferOrder.OrderLines.ResetBindings()
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Uses the same unsaved-lines check as the cancel button before another order can be opened.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If mStockTransferOrder.OrderLines.Count > 0 AndAlso mStockTransferOrder.OrderLines.IsChanged Then
            If MessageBox.Show("Lageroverføringen inneholder linjer." & vbNewLine & "Er du sikker på du vil avbryte denne og hente opp en ny?", "Avbryte endringer?", MessageBoxButtons.YesNo) = DialogResult.No Then
                Exit Sub
            End If
        End If

        ' Lists stock transfer orders of OrderType 2, newest ID first, starting with those not all
        ' received; the remove filter switches to completed ones.
        Using ss As New SmartSearch(Of StockTransferOrder)()
            ss.Controls("DataGridView1").Tag = Me.Name
            ss.Filter = "OrderType=2 and AllRecieved=0"
            ss.FilterString = "Vis åpne lageroverføringer"
            ss.RemoveFilterString = "Vis utførte lageroverføringer"
            ss.RemoveFilter = "OrderType=2 and AllRecieved=1"
            ss.SortProperty = "ID"
            ss.SortDirection = ListSortDirection.Descending
            ss.ShowDialog()
            If ss.DialogResult = DialogResult.OK Then
                ' The selected ID is assigned to the existing bound instance rather than replacing
                ' it, so the bindings and event handlers set up in Load stay attached.
                mStockTransferOrder.ID = ss.SelectedItem.ID
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Enter or Tab is swallowed so focus does not move on its own. With CheckBox2 checked, each
    ''' entry adds one unit at once and clears both fields; otherwise focus goes to the count field
    ''' TextBox8. F12 opens an article search and treats the chosen article number the same way.
    ''' </summary>
    Private Sub TextBox9_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox9.KeyDown
        If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Tab Then
            e.SuppressKeyPress = True
            e.Handled = True
            If CheckBox2.Checked Then
                mStockTransferOrder.AddOrderLine(TextBox9.Text, 1)
                TextBox8.Clear()
                TextBox9.Clear()
            Else
                TextBox8.Select()
            End If
        ElseIf e.KeyCode = Keys.F12 Then
            Using ss As New SmartSearch(Of Article)
                ss.Text = "Finn vare"
                ss.Controls("DataGridView1").Tag = Me.Name
                ss.StandardColumns = "ArticleNo,Name,SalesPrice,Stock,OfferPrice,AlternativePrice,MainGroup,ArticleGroup2,SupplierArticleNo"
                ss.ShowDialog()
                If ss.DialogResult = DialogResult.OK Then
                    If CheckBox2.Checked Then
                        TextBox8.Clear()
                        TextBox9.Clear()
                        mStockTransferOrder.AddOrderLine(ss.SelectedItem.ArticleNo, 1)
                    Else
                        TextBox9.Text = ss.SelectedItem.ArticleNo
                        TextBox8.Select()
                    End If
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Decimal.TryParse accepts fractions, and CInt rounds halves to even: 2.5 gives 2 and 3.5
    ''' gives 4. A count beyond Integer range throws inside the Try and is reported like any
    ''' AddOrderLine error. After a parsed count, both fields are cleared and focus returns to the
    ''' article field; an unparsable count keeps the fields so it can be corrected.
    ''' </summary>
    Private Sub TextBox8_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox8.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            e.Handled = True
            Dim _count As Decimal
            If Decimal.TryParse(TextBox8.Text, _count) Then
                Try
                    mStockTransferOrder.AddOrderLine(TextBox9.Text, CInt(_count))
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                TextBox8.Clear()
                TextBox9.Clear()
                TextBox9.Select()
            Else
                MessageBox.Show("Du har ikke tastet et gyldig tall i antallsfeltet", "Ikke et gyldig tall", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TextBox8.Select()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first selected article goes to the current row, or to a new line if no row is current;
    ''' when the current row is the grid's new row, EndNew commits it. Each further selection
    ''' becomes a new line. Example: three articles chosen with row 2 current sets row 2 and adds
    ''' two lines.
    ''' </summary>
    Private Sub SearchArticle()
        Using ss As New SmartSearch(Of Article)
            ss.Text = "Finn vare"
            ss.Controls("DataGridView1").Tag = Me.Name
            ss.StandardColumns = "ArticleNo,Name,SalesPrice,Stock,OfferPrice,AlternativePrice,MainGroup.Name,ArticleGroup2.Name,SupplierArticleNo"
            ss.ShowDialog()
            If ss.DialogResult = DialogResult.OK Then
                If DataGridViewRemap1.CurrentRow Is Nothing Then
                    mStockTransferOrder.OrderLines.AddNew.ArticleNo = ss.SelectedItems(0).ArticleNo
                Else
                    mStockTransferOrder.OrderLines(DataGridViewRemap1.CurrentRow.Index).ArticleNo = ss.SelectedItems(0).ArticleNo
                    If DataGridViewRemap1.CurrentRow.IsNewRow Then
                        mStockTransferOrder.OrderLines.EndNew(DataGridViewRemap1.CurrentRow.Index)
                    End If
                End If
                If ss.SelectedItems.Count > 1 Then
                    For i = 1 To ss.SelectedItems.Count - 1
                        mStockTransferOrder.OrderLines.AddNew.ArticleNo = ss.SelectedItems(i).ArticleNo
                    Next
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' F12 in the grid, or in a cell editor through the handler added below, opens the article
    ''' search.
    ''' </summary>
    Private Sub DataGridViewRemap1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridViewRemap1.KeyDown
        If e.KeyCode = Keys.F12 Then
            e.Handled = True
            e.SuppressKeyPress = True
            SearchArticle()
        End If
    End Sub

    ''' <summary>
    ''' The editing control is reused between cells, so the handler is removed before being added to
    ''' keep exactly one subscription; otherwise F12 would open the search once for every earlier
    ''' edit.
    ''' </summary>
    Private Sub DataGridViewRemap1_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridViewRemap1.EditingControlShowing
        RemoveHandler e.Control.KeyDown, AddressOf DataGridViewRemap1_KeyDown
        AddHandler e.Control.KeyDown, AddressOf DataGridViewRemap1_KeyDown
    End Sub

    Private Sub StockTransferForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is only questioned when the order and its lines have unsaved changes and at
        ' least one line exists, unless the cancel button has already asked.
        If Not mCloseConfirmed AndAlso mStockTransferOrder.IsChanged AndAlso mStockTransferOrder.OrderLines.Count > 0 AndAlso mStockTransferOrder.OrderLines.IsChanged Then
            If MessageBox.Show("Overføringen inneholder linjer." & vbNewLine & "Er du sikker på du vil lukke vinduet uten å lagre?", "Avbryte?", MessageBoxButtons.YesNo) = DialogResult.No Then
                ' Cancelling the close keeps the form open with the order and its lines unchanged.
                e.Cancel = True
            End If
        End If
    End Sub


#End Region

End Class
