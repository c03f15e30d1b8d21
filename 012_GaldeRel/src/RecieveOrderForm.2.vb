' Adds the receiving form's article lookups, packing-list import, handheld-order import and
' per-column stop toggling on the order-line grid. F12 and F11 in the grid, including while a cell
' is being edited, open a local article search or an external-database lookup. Each chosen article
' number is written into the current order line or into a new one. Packing-list and handheld
' imports feed lines into mPurchaseOrder through ReceiveOrderLine. The context menu's Opening
' handler records which grid, column and existing stop were clicked, and the menu item's Click
' handler depends on that recorded state.
Imports System.ComponentModel

Partial Public Class RecieveOrderForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents StoppIDenneKolonnenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox

    Private mExternalDatabases As PELLANOR.SmartList(Of PCKBO.ExternalDatabase)
    Private mCurrencies As PELLANOR.SmartList(Of PCKBO.Currency)
    Private mSupplierEdi As PCKBO.SupplierEdi
    ''' <summary>
    ''' The stop found for the right-clicked column, or Nothing when that column has none; set in
    ''' ContextMenuStrip1_Opening and used by the Click handler to choose between add and remove.
    ''' </summary>
    Private mColumnStop As GARSATOR.DataGridViewRemap.DataGridViewRemapColumnStop
    Private mDataGridView As GARSATOR.DataGridViewRemap
    ''' <summary>
    ''' Column index from the last right-click hit test; it is -1 when the click was not on a
    ''' column.
    ''' </summary>
    Private mRightClickColumnIndex As Integer

    ''' <summary>
    ''' F12 and F11 are marked handled and their key press is suppressed, so the grid does not also
    ''' act on them.
    ''' </summary>
    Private Sub Datagrid_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.F12 Then
            e.Handled = True
            e.SuppressKeyPress = True
            SearchArticle()
            Exit Sub
        End If
        If e.KeyCode = Keys.F11 Then
            e.Handled = True
            e.SuppressKeyPress = True
            SearchExternal()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Only databases with both Server and Database filled are queried. The first database that
    ''' yields an article ends the whole method, so later databases are only tried when earlier ones
    ''' return nothing usable.
    ''' </summary>
    Private Sub SearchExternal()
        Using noteEditor As New Touch.TouchInput("Leverandørs varenr:", "Oppslag i sentral database", Nothing, Nothing)
            If noteEditor.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim hit As Boolean = False
                For Each db As PCKBO.ExternalDatabase In mExternalDatabases
                    If Not String.IsNullOrWhiteSpace(db.Server) AndAlso Not String.IsNullOrWhiteSpace(db.Database) Then
                        ' Records that at least one database was configured, so the final message
                        ' can tell "nothing found" apart from "no lookup defined".
                        hit = True
                        Dim status As New GARSATOR.Status("Leser data fra " & db.Name & "...")
                        Dim searchResult As PELLANOR.SmartList(Of PCKBO.Article)
                        Try
                            searchResult = PCKBO.ExternalDatabase.ListArticles(db, noteEditor.Controls("Answer").Text, PCKBO.ExternalDatabase.ListArticlesValueType.All)
                        Catch ex As Exception
                            status.Unload()
                            MessageBox.Show(ex.Message)
                            ' A failed query stops the search entirely instead of moving on to the
                            ' next database.
                            Exit Sub
                        End Try
                        status.Unload()

                        If searchResult.Count > 0 Then
                            Dim Article As PCKBO.Article = Nothing
                            ' With several matches the user picks one, and cancelling the picker
                            ' aborts the whole lookup. With exactly one match, that article is
                            ' fetched directly.
                            If searchResult.Count > 1 Then
                                Using search As New GARSATOR.SmartSearch(Of PCKBO.Article)
                                    search.ItemList = searchResult
                                    search.Text = "Velg korrekt vare"
                                    search.Controls("DataGridView1").Tag = Name
                                    search.StandardColumns = "ArticleNo,Name,SalesPrice,Supplier.Name,SupplierArticleNo,NobbNo,Manufacturer.Name,ProducerArticleNo"
                                    search.ShowDialog()
                                    If search.DialogResult = DialogResult.OK Then
                                        Article = PCKBO.ExternalDatabase.GetArticle(db, search.SelectedItem.ArticleNo, PCKBO.ExternalDatabase.GetArticleValueType.All)
                                    Else
                                        Exit Sub
                                    End If
                                End Using
                            Else
                                Article = PCKBO.ExternalDatabase.GetArticle(db, searchResult(0).ArticleNo, PCKBO.ExternalDatabase.GetArticleValueType.All)
                            End If
                            ' A Nothing result falls through to the next database. A found article
                            ' ends the search whether or not it was valid.
                            If Article IsNot Nothing Then
                                If Article.IsValid Then
                                    Article.AcceptChanges()
                                    ' With no current row the article becomes a new line.
                                    ' Otherwise the line at the current row's index gets it, and
                                    ' for the grid's new row EndNew is called afterwards so the
                                    ' pending item is committed.
                                    If DataGridView1.CurrentRow Is Nothing Then
                                        mPurchaseOrder.OrderLines.AddNew.ArticleNo = Article.ArticleNo
                                    Else
                                        mPurchaseOrder.OrderLines(DataGridView1.CurrentRow.Index).ArticleNo = Article.ArticleNo
                                        If DataGridView1.CurrentRow.IsNewRow Then
                                            mPurchaseOrder.OrderLines.EndNew(DataGridView1.CurrentRow.Index)
                                        End If
                                    End If
                                Else
                                    MessageBox.Show("Fant varen men kunne ikke lagre den" & vbCrLf & "(" & Article.Error & ")", "Kunne ikke lagre")
                                End If
                                Exit Sub
                            End If
                        End If
                    End If
                Next
                If hit Then
                    MessageBox.Show("Fant ingen varer med leverandørs varenr=" & noteEditor.Controls("Answer").Text, "Ingen varer funnet")
                Else
                    MessageBox.Show("Sentralt database oppslag er ikke definert", "Ingen varer funnet")
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The first selected article fills the current (or a new) order line, and every further
    ''' selected item, from index 1 on, is appended as its own new line.
    ''' </summary>
    Private Sub SearchArticle()
        Using search As New GARSATOR.SmartSearch(Of PCKBO.Article)
            search.Text = "Finn vare"
            search.Controls("DataGridView1").Tag = Name
            search.StandardColumns = "ArticleNo,Name,SalesPrice,Stock,OfferPrice,AlternativePrice,MainGroup,ArticleGroup2,SupplierArticleNo"
            search.ShowDialog()
            If search.DialogResult = DialogResult.OK Then
                If DataGridView1.CurrentRow Is Nothing Then
                    mPurchaseOrder.OrderLines.AddNew.ArticleNo = search.SelectedItem.ArticleNo
                Else
                    mPurchaseOrder.OrderLines(DataGridView1.CurrentRow.Index).ArticleNo = search.SelectedItem.ArticleNo
                    If DataGridView1.CurrentRow.IsNewRow Then
                        mPurchaseOrder.OrderLines.EndNew(DataGridView1.CurrentRow.Index)
                    End If
                End If
                If search.SelectedItems.Count > 1 Then
                    For i As Integer = 1 To search.SelectedItems.Count - 1
                        mPurchaseOrder.OrderLines.AddNew.ArticleNo = search.SelectedItems(i).ArticleNo
                    Next
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The editing control can be reused across cells, so the handler is removed before it is
    ''' added; this keeps one subscription and lets F11/F12 work while a cell is in edit mode.
    ''' </summary>
    Private Sub DataGridView1_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        RemoveHandler e.Control.KeyDown, AddressOf Datagrid_Keydown
        AddHandler e.Control.KeyDown, AddressOf Datagrid_Keydown
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        DataGridView1.Columns.Item("LabelCount").Visible = CheckBox1.Checked
    End Sub


    ''' <summary>
    ''' e.Article is only set when the user confirms, so on cancel it keeps whatever value it
    ''' already had.
    ''' </summary>
    Private Sub mPurchaseOrder_ChooseArticle(ByVal sender As Object, ByVal e As PCKBO.ChooseArticleEventArgs)
        Using search As New GARSATOR.SmartSearch(Of PCKBO.Article)
            search.Text = "Flere varer inneholder søketeksten"
            search.ItemList = e.Articles
            search.Controls("DataGridView1").Tag = Name
            search.StandardColumns = "ArticleNo,Name,SupplierArticleNo,ProducerArticleNo,Stock"
            search.SortProperty = "Name"
            search.SortDirection = ListSortDirection.Ascending
            If search.ShowDialog = Windows.Forms.DialogResult.OK Then
                e.Article = search.SelectedItem
            End If
        End Using
    End Sub

    Private Sub mPurchaseOrder_CreateArticle(ByVal sender As Object, ByVal e As PCKBO.CreateArticleEventArgs)
        Using articleForm2 As New ArticleForm2()
            ' The new article is preset with "+" as its number, and TextBox2 gets focus before the
            ' dialog opens.
            articleForm2.EditArticle.ArticleNo = "+"
            articleForm2.TextBox2.Select()
            If articleForm2.ShowDialog = DialogResult.OK Then
                e.Article = articleForm2.EditArticle
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Walks the external databases and asks first only for those with VerifyReceiveForm set; the
    ''' others are searched without a prompt. The first database returning an article ends the loop,
    ''' even if that article fails validation.
    ''' </summary>
    Private Sub mPurchaseOrder_CreateArticleNotFound(ByVal sender As Object, ByVal e As PCKBO.CreateArticleEventArgs)
        Dim Article As PCKBO.Article = Nothing

        For Each db As PCKBO.ExternalDatabase In New PELLANOR.SmartList(Of PCKBO.ExternalDatabase)(True)
            If Not db.VerifyReceiveForm OrElse Touch.MessageBox.ShowBox("Slå opp i " & db.Name & "?", "Slå opp?", True) = DialogResult.OK Then
                Dim status As New GARSATOR.Status("Søker etter vare i " & db.Name & "...")
                Try
                    Article = PCKBO.ExternalDatabase.GetArticle(db, e.SearchString, PCKBO.ExternalDatabase.GetArticleValueType.IncoherentOnly)
                Catch ex As Exception
                    status.Unload()
                    ' The status window is closed before the exception is rethrown with Throw,
                    ' which keeps the original stack trace.
                    Throw
                End Try
                status.Unload()
                If Article IsNot Nothing Then
                    If Article.IsValid Then
                        Article.AcceptChanges()
                        e.Article = Article
                    Else
                        Touch.MessageBox.ShowBox("Fant vare i " & db.Name & ". Men den kunne ikke lagres" & vbCrLf & vbCrLf & Article.Error, "Kunne ikke lagre", False)
                    End If
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Passed as a callback to ReadPackingList and returns True only when the user answers Yes.
    ''' </summary>
    Private Function VerifyExternalLookup(message As String) As Boolean
        Return MessageBox.Show(message, "Oppslag i sentral database", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = DialogResult.Yes
    End Function

    ''' <summary>
    ''' An empty or whitespace entry, including a cancelled InputBox, does nothing. Otherwise the
    ''' packing list is read with freshly refreshed EDI settings, matched against the loaded order,
    ''' and each line is received with optional commission and currency adjustment.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Dim packingListNoText As String = InputBox("Pakkseddelnr.", "Tast inn eller skann...").Trim
        If packingListNoText <> String.Empty Then
            Try
                mSupplierEdi.Refresh(True)
                Dim packingList As Generic.List(Of PCKBO.PackingListLine) = PCKBO.SupplierEdi.ReadPackingList(mSupplierEdi.Address, mSupplierEdi.UserName, mSupplierEdi.Password, mSupplierEdi.EdiFormat, packingListNoText, AddressOf VerifyExternalLookup)
                If packingList Is Nothing Then
                    MessageBox.Show("Fant ikke pakkseddel nr " & packingListNoText & " på serveren", "Kunne ikke hente pakkseddel")
                    Exit Sub
                End If
                If packingList.Count = 0 Then
                    MessageBox.Show("Pakkseddel nr " & packingListNoText & " inneholdt ingen linjer", "Kunne ikke hente pakkseddel")
                    Exit Sub
                End If
                ' Only the first packing-list line's OurId and OrderNo decide the match for the
                ' whole list. With an order loaded, a nonzero OurId must equal its ID; otherwise a
                ' non-blank OrderNo must be a prefix of the order's Reference.
                If mPurchaseOrder.ID > 0 Then
                    If packingList(0).OurId > 0 Then
                        If packingList(0).OurId <> mPurchaseOrder.ID Then
                            MessageBox.Show("Pakkseddel nr " & packingListNoText & " hører ikke til bestillingen du har hentet opp i varemottaket. (" & packingList(0).OurId & ")", "Kunne ikke hente pakkseddel")
                            Exit Sub
                        End If
                    ElseIf Not String.IsNullOrWhiteSpace(packingList(0).OrderNo) AndAlso Not mPurchaseOrder.Reference.StartsWith(packingList(0).OrderNo) Then
                        MessageBox.Show("Pakkseddel nr " & packingListNoText & " hører ikke til bestillingen du har hentet opp i varemottaket. (" & packingList(0).OrderNo & ")", "Kunne ikke hente pakkseddel")
                        Exit Sub
                    End If
                End If
                ' With no order loaded, the order is taken from OurId or fetched by supplier and
                ' reference prefix. Single quotes in OrderNo are doubled so it stays inside the
                ' quoted literal.
                If mPurchaseOrder.ID = 0 Then
                    If packingList(0).OurId > 0 Then
                        mPurchaseOrder.ID = packingList(0).OurId
                    ElseIf Not String.IsNullOrWhiteSpace(packingList(0).OrderNo) Then
                        mPurchaseOrder.Fetch("SupplierId=" & mPurchaseOrder.Supplier.ID & " and Reference like '" & packingList(0).OrderNo.Replace("'", "''") & "%'")
                    End If
                End If
                Dim errorMessages As New Generic.List(Of String)
                ' Only its Count is used, as a gate: commission is adjusted only when at least one
                ' manufacturer matches this filter.
                Dim manufacturers As New PELLANOR.SmartList(Of PCKBO.Manufacturer)("Commission>0")
                ' Used only as a lookup helper: setting ArticleNo lets the next line read the
                ' article's manufacturer.
                Dim FetchArticle As New PCKBO.PurchaseOrderLine
                Dim Currency As PCKBO.Currency 'Valutaen linjene utstedes i
                Dim Rate As PELLANOR.Tools.CurrencyRate
                If Not String.IsNullOrWhiteSpace(packingList(0).CurrencyCode) Then
                    For Each c As PCKBO.Currency In mCurrencies
                        ' ExchangeUnit must be positive because it is later used as a divisor.
                        If c.ISO = packingList(0).CurrencyCode.Trim AndAlso c.ExchangeUnit > 0 Then
                            Currency = c
                            Exit For
                        End If
                    Next
                    If Currency Is Nothing Then
                        ' The fallback rate is looked up only when no registered currency matches,
                        ' so Currency and Rate are never both set.
                        PELLANOR.Tools.ReadCurrencies.TryGetValue(packingList(0).CurrencyCode.Trim, Rate)
                    End If
                End If

                For Each i As PCKBO.PackingListLine In packingList
                    Try
                        ' Example: price 100, discount 10 and commission 5 give 100 × 0.90 = 90,
                        ' then 90 × 0.95 = 85.5.
                        If manufacturers.Count > 0 AndAlso i.Price > 0 Then
                            FetchArticle.ArticleNo = i.ArticleNo
                            If FetchArticle.Article.Manufacturer.commission > 0 Then
                                'fikse kommisjon
                                'addere rabatt før kommisjon
                                i.Price *= (1 - i.Discount.GetValueOrDefault / 100)
                                'addere kommisjon
                                i.Price *= 1 - FetchArticle.Article.Manufacturer.commission / 100
                            End If
                        End If
                        ' A line with no currency code or no price is received unchanged.
                        ' Otherwise the price is scaled by rate/unit, e.g. 10 × 1050 / 100 = 105,
                        ' using the registered currency first and the looked-up rate second.
                        If (String.IsNullOrEmpty(i.CurrencyCode) OrElse i.Price Is Nothing) Then
                            mPurchaseOrder.ReceiveOrderLine(i.ArticleNo, i.Count, i.Price, i.Discount, mSetup.NoEplToCount)
                            'Vi har mottatt pris i egen valuta
                        ElseIf Currency IsNot Nothing Then
                            'Vi har et valutaoppsett og bruker det
                            mPurchaseOrder.ReceiveOrderLine(i.ArticleNo, i.Count, i.Price * Currency.ExchangeRate / Currency.ExchangeUnit, i.Discount, mSetup.NoEplToCount)
                        ElseIf Rate IsNot Nothing Then
                            'Bruker dagens kurs
                            mPurchaseOrder.ReceiveOrderLine(i.ArticleNo, i.Count, i.Price * Rate.Rate / Rate.Unit, i.Discount, mSetup.NoEplToCount)
                        Else
                            mPurchaseOrder.ReceiveOrderLine(i.ArticleNo, i.Count, i.Price, i.Discount, mSetup.NoEplToCount)
                            'Som fall through...
                        End If
                    Catch ex As Exception
                        ' Each line has its own Try, so one failing line is collected for the
                        ' summary and the rest are still received.
                        errorMessages.Add("Kunne ikke motta " & i.Count & " av " & i.ArticleNo & vbCrLf & " - (" & ex.Message & ")")
                    End Try
                Next

                If errorMessages.Count > 0 Then
                    MessageBox.Show(Join(errorMessages.ToArray, vbCrLf), "Ikke alle linjer kunne hentes")
                End If
                ' Showing the rate tells the user a currency not registered in the setup was
                ' converted.
                If Rate IsNot Nothing Then
                    'Vi har måttet konvertere valuta, og ikke hatt dette registrert. Må vise det
                    MessageBox.Show(String.Format("Pakkseddel var i {0}, som du ikke hadde registrert, så vi brukte dagens kurs på {1}", Rate.ISO, Rate.Rate), "valuta ikke registrert.")
                ElseIf Currency IsNot Nothing Then
                    Try
                        ' The handler is also called directly so its logic runs even if the
                        ' currency was already selected; any error from this is ignored.
                        ComboBox3.SelectedItem = Currency
                        ComboBox3_SelectedIndexChanged(ComboBox3, New EventArgs)
                    Catch ex As Exception
                    End Try
                End If
            Catch ex As WarningException
                ' WarningException messages are shown as they are, while any other exception gets
                ' a generic prefix.
                MessageBox.Show(ex.Message, "Kunne ikke hente pakkseddel")
            Catch ex As Exception
                MessageBox.Show("En uforventet feilmelding ved henting av pakkseddel!" & vbCrLf & "(" & ex.Message & ")", "Kunne ikke hente pakkseddel")
            End Try

            ' Still runs after a caught exception, but not after the early Exit Sub checks. Text
            ' that is not a whole number is stored as 0.
            Dim packingListNo As Integer = 0
            Integer.TryParse(packingListNoText, packingListNo)
            mPurchaseOrder.SetPackingListNo(packingListNo)
        End If
    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' The menu can open on whichever grid it is attached to, so the source grid is recorded
        ' for the Click handler.
        mDataGridView = CType(CType(sender, ContextMenuStrip).SourceControl, GARSATOR.DataGridViewRemap)

        ' Mouse position is converted to grid client coordinates before hit testing.
        mRightClickColumnIndex = mDataGridView.HitTest(mDataGridView.PointToClient(Control.MousePosition).X, mDataGridView.PointToClient(Control.MousePosition).Y).ColumnIndex
        If mRightClickColumnIndex >= 0 Then
            StoppIDenneKolonnenToolStripMenuItem.Enabled = True

            ' A stop matches a column by its DataPropertyName, and the menu caption offers to add
            ' or remove a stop accordingly.
            mColumnStop = mDataGridView.ColumnStops.Find(Function(value As GARSATOR.DataGridViewRemap.DataGridViewRemapColumnStop) value.PropertyName = mDataGridView.Columns.Item(mRightClickColumnIndex).DataPropertyName)
            If mColumnStop Is Nothing Then
                StoppIDenneKolonnenToolStripMenuItem.Text = "Stopp i " & mDataGridView.Columns.Item(mRightClickColumnIndex).HeaderText
            Else
                StoppIDenneKolonnenToolStripMenuItem.Text = "Ikke stopp i " & mDataGridView.Columns.Item(mRightClickColumnIndex).HeaderText
            End If
        Else
            StoppIDenneKolonnenToolStripMenuItem.Text = "Stopp i kolonne"
            StoppIDenneKolonnenToolStripMenuItem.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Toggles using the column and stop captured when the menu opened, so it relies on Opening
    ''' having run first.
    ''' </summary>
    Private Sub StoppIDenneKolonnenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles StoppIDenneKolonnenToolStripMenuItem.Click
        If mColumnStop Is Nothing Then
            mDataGridView.ColumnStops.Add(New GARSATOR.DataGridViewRemap.DataGridViewRemapColumnStop(mDataGridView.Columns.Item(mRightClickColumnIndex).DataPropertyName))
        Else
            mDataGridView.ColumnStops.Remove(mColumnStop)
        End If
    End Sub


    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        ' Handheld orders are imported only when an employee is set on the order.
        If mPurchaseOrder.Employee.ID > 0 Then
            Using search As New GARSATOR.SmartSearch(Of PCKBO.HandheldOrder)
                ' The dialog starts filtered to offline orders in Printed status and allows
                ' several orders to be ticked.
                search.Filter = "Ordertype=" & CType(PCKBO.OrderType.Offline, Integer) & " and status=" & CType(PCKBO.HandHeldStockOrderStatusEnum.Printed, Integer)
                search.FilterString = "Se varemottak"
                search.RemoveFilter = "status=" & CType(PCKBO.HandHeldStockOrderStatusEnum.Printed, Integer)
                search.RemoveFilterString = "Se alle ordretyper"
                search.SelectionMode = GARSATOR.SmartSearchRowSelectEnum.MultiRowTick
                If search.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim status As New GARSATOR.Status("Venter på status...")
                    ' List-change events are switched off during the bulk insert and turned back
                    ' on afterwards, and ResetBindings then refreshes the grid once.
                    mPurchaseOrder.OrderLines.RaiseListChangedEvents = False
                    For Each ho As PCKBO.HandheldOrder In search.SelectedItems
                        For Each hoLine As PCKBO.HandheldOrderLine In ho.OrderLines
                            status.DisplayText("Legger til " & hoLine.Description)
                            mPurchaseOrder.ReceiveOrderLine(hoLine.Article.ID, hoLine.SizeColor.ID, mPurchaseOrder.LocationID, hoLine.Count)
                        Next
                        Try
                            ' Each order is marked Retrived after its lines are added. If that
                            ' fails, its lines are already received, so the user is warned not to
                            ' fetch it again.
                            ho.SetStatus(PCKBO.HandHeldStockOrderStatusEnum.Retrived)
                        Catch ex As Exception
                            MessageBox.Show(String.Format("NB! Kunne ikke sett status til hentet på håndterminalordre {0}! Husk å ikke hent den på nytt", ho.ID), "Advarsel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End Try
                    Next
                    status.Unload()
                    mPurchaseOrder.OrderLines.RaiseListChangedEvents = True
                    mPurchaseOrder.OrderLines.ResetBindings()
                    MessageBox.Show("Data fra håndterminal er hentet inn." & vbCrLf & vbCrLf & "NB! Data kan ikke hentes inn på nytt", "Data hentet", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End Using
        Else
            MessageBox.Show("Du må velge medarbeider", "Medarbeider ikke valgt", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

End Class
