''' <summary>
''' Builds purchase order proposal lines in a grid and turns them into saved purchase orders, one
''' per supplier. Load binds an empty proposal list and loads the filter list. Button5 replaces the
''' list with lines calculated up to the picked date, and Button2 appends lines taken from handheld
''' stock orders. Button7 takes the selected rows, or every row when none is selected, resolves a
''' supplier for each line, groups the lines into orders, saves and optionally prints them, and
''' removes the used lines. Rows are mapped to list items by index, so the grid must stay bound to
''' mPurchaseOrderProposals in its own order.
''' </summary>
Public Class PurchaseOrderProposalsForm

    ''' <summary>
    ''' Declared WithEvents so that NewAdded is handled; assigning a new list in Button5 moves that
    ''' handler to the new list automatically.
    ''' </summary>
    Private WithEvents mPurchaseOrderProposals As PELLANOR.SmartList(Of PurchaseOrderProposal)
    ''' <summary>
    ''' Loaded once on Load and edited in place by StatisticsFiltersForm, so Button5 always
    ''' calculates with the filters last set in that dialog.
    ''' </summary>
    Private mFilters As ArrayList

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' The confirmation is asked only when lines exist, because recalculating throws the whole
        ' current list away, including lines added from handheld orders.
        If mPurchaseOrderProposals.Count > 0 Then
            If MessageBox.Show("Det finnes linjer i forslaget. Disse vil forsvinne" & vbCrLf & vbCrLf & "Er du sikker?", "Er du sikker?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        Dim s As New GARSATOR.Status("Beregner hehov...")
        ' A new list object replaces the old one and is rebound, so the grid shows only the
        ' freshly calculated lines.
        mPurchaseOrderProposals = PurchaseOrderProposal.GetProposalLines(Me.DateTimePicker1.Value, mFilters)
        Me.DataGridViewRemap1.DataSource = mPurchaseOrderProposals
        s.Unload()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' The chosen employee is set on every order created in this run; cancelling the employee
        ' dialog creates nothing.
        Using selectEmployeeForm As New SelectEmployee
            selectEmployeeForm.CancelText = "Avbryt"
            If selectEmployeeForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Keyed by supplier ID so each supplier gets one order; for example, three lines
                ' with suppliers 4, 4 and 9 give two orders, with two lines on supplier 4's order.
                Dim Orders As New Dictionary(Of Integer, PCKBO.PurchaseOrder)
                If Me.DataGridViewRemap1.SelectedRows IsNot Nothing AndAlso Me.DataGridViewRemap1.SelectedRows.Count > 0 Then
                    Dim PurchaseProposals As New List(Of PurchaseOrderProposal)
                    For Each r As DataGridViewRow In Me.DataGridViewRemap1.SelectedRows
                        ' r.Index reaches the list item behind the grid row. Lines with a zero
                        ' suggested count or no article ID above 0 are skipped and stay in the
                        ' list.
                        If r.IsNewRow = False AndAlso Me.mPurchaseOrderProposals(r.Index).SuggestedCount <> 0 AndAlso Me.mPurchaseOrderProposals(r.Index).Article.ID > 0 Then
                            If Me.mPurchaseOrderProposals(r.Index).Supplier.ID = 0 Then
                                ' Supplier ID 0 means the line has no supplier, so the article is
                                ' reloaded first to pick up its current default supplier before
                                ' the user is asked.
                                Me.mPurchaseOrderProposals(r.Index).Article.Refresh(False)
                                If Me.mPurchaseOrderProposals(r.Index).Article.Supplier.ID = 0 Then
                                    Using SmartSearch As New GARSATOR.SmartSearch(Of PCKBO.Supplier)
                                        SmartSearch.Text = "Angi leverandør for " & Me.mPurchaseOrderProposals(r.Index).Article.ArticleNo & " " & Me.mPurchaseOrderProposals(r.Index).Article.Name
                                        If SmartSearch.ShowDialog = Windows.Forms.DialogResult.OK Then
                                            Me.mPurchaseOrderProposals(r.Index).Supplier.ID = SmartSearch.SelectedItem.ID
                                            ' Yes also stores the chosen supplier as the article's
                                            ' default; if that save throws, only a message is
                                            ' shown and the line still goes on the chosen
                                            ' supplier's order.
                                            If MessageBox.Show("Sette leverandør som standard for denne varen?", "Lagre leverandør?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                                                Me.mPurchaseOrderProposals(r.Index).Article.Supplier.ID = SmartSearch.SelectedItem.ID
                                                Try
                                                    Me.mPurchaseOrderProposals(r.Index).Article.AcceptChanges()
                                                Catch ex As Exception
                                                    MessageBox.Show("Klarte ikke å lagre standard leverandør på varen." & vbCrLf & vbCrLf & ex.Message, "Kunne ikke oppdatere varen", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                                                End Try
                                            End If
                                        Else
                                            ' Cancelling the supplier search ends the whole method
                                            ' before any order is saved.
                                            Exit Sub
                                        End If
                                    End Using
                                Else
                                    Me.mPurchaseOrderProposals(r.Index).Supplier.ID = Me.mPurchaseOrderProposals(r.Index).Article.Supplier.ID

                                End If
                            End If
                            ' The first line for a supplier creates its order and sets supplier,
                            ' employee, the sent flag from CheckBox2 and the size/colour handler.
                            If Orders.ContainsKey(Me.mPurchaseOrderProposals(r.Index).Supplier.ID) = False Then
                                Orders.Add(Me.mPurchaseOrderProposals(r.Index).Supplier.ID, New PCKBO.PurchaseOrder)
                                Orders(Me.mPurchaseOrderProposals(r.Index).Supplier.ID).Supplier.ID = mPurchaseOrderProposals(r.Index).Supplier.ID
                                Orders(Me.mPurchaseOrderProposals(r.Index).Supplier.ID).Employee.ID = selectEmployeeForm.Employee.ID
                                If Me.CheckBox2.Checked Then
                                    Orders(mPurchaseOrderProposals(r.Index).Supplier.ID).SentToSupplier = True
                                End If
                                ' Attached before the first AddOrderLine call on this order, so
                                ' the handler is in place for every line added to it.
                                AddHandler Orders(mPurchaseOrderProposals(r.Index).Supplier.ID).ChooseSizeColor, AddressOf PurchaseOrder_ChooseSizeColor
                            End If

                            Orders(mPurchaseOrderProposals(r.Index).Supplier.ID).AddOrderLine(mPurchaseOrderProposals(r.Index).Article.ID, mPurchaseOrderProposals(r.Index).SizeColor.ID, 0, mPurchaseOrderProposals(r.Index).SuggestedCount)
                            ' Used lines are collected and removed only after the loop, because
                            ' removing them while walking SelectedRows would shift the indexes of
                            ' the rows still to be read.
                            PurchaseProposals.Add(mPurchaseOrderProposals(r.Index))
                        End If
                    Next
                    For Each o In PurchaseProposals
                        mPurchaseOrderProposals.Remove(o)
                    Next
                Else
                    ' The loop runs backwards so that RemoveAt(i) never shifts an index still to
                    ' be visited; with five lines, removing index 4 leaves indexes 0 to 3
                    ' unchanged.
                    For i = mPurchaseOrderProposals.Count - 1 To 0 Step -1
                        If mPurchaseOrderProposals(i).SuggestedCount <> 0 AndAlso mPurchaseOrderProposals(i).Article.ID > 0 Then
                            If mPurchaseOrderProposals(i).Supplier.ID = 0 Then
                                mPurchaseOrderProposals(i).Article.Refresh(False)
                                If mPurchaseOrderProposals(i).Article.Supplier.ID = 0 Then
                                    Using SmartSearch As New GARSATOR.SmartSearch(Of PCKBO.Supplier)
                                        SmartSearch.Text = "Angi leverandør for " & Me.mPurchaseOrderProposals(i).Article.ArticleNo & " " & Me.mPurchaseOrderProposals(i).Article.Name
                                        If SmartSearch.ShowDialog = Windows.Forms.DialogResult.OK Then
                                            Me.mPurchaseOrderProposals(i).Supplier.ID = SmartSearch.SelectedItem.ID
                                            If MessageBox.Show("Sette leverandør som standard for denne varen?", "Lagre leverandør?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                                                Me.mPurchaseOrderProposals(i).Article.Supplier.ID = SmartSearch.SelectedItem.ID
                                                Try
                                                    Me.mPurchaseOrderProposals(i).Article.AcceptChanges()
                                                Catch ex As Exception
                                                    MessageBox.Show("Klarte ikke å lagre standard leverandør på varen." & vbCrLf & vbCrLf & ex.Message, "Kunne ikke oppdatere varen", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                                                End Try
                                            End If
                                        Else
                                            Exit Sub
                                        End If

                                    End Using
                                Else
                                    mPurchaseOrderProposals(i).Supplier.ID = mPurchaseOrderProposals(i).Article.Supplier.ID
                                End If
                            End If
                            If Orders.ContainsKey(mPurchaseOrderProposals(i).Supplier.ID) = False Then
                                'Ny bestilling
                                Orders.Add(mPurchaseOrderProposals(i).Supplier.ID, New PCKBO.PurchaseOrder)
                                Orders(mPurchaseOrderProposals(i).Supplier.ID).Supplier.ID = mPurchaseOrderProposals(i).Supplier.ID
                                Orders(mPurchaseOrderProposals(i).Supplier.ID).Employee.ID = selectEmployeeForm.Employee.ID
                                If Me.CheckBox2.Checked Then
                                    Orders(mPurchaseOrderProposals(i).Supplier.ID).SentToSupplier = True
                                End If
                                AddHandler Orders(mPurchaseOrderProposals(i).Supplier.ID).ChooseSizeColor, AddressOf PurchaseOrder_ChooseSizeColor
                            End If
                            Orders(mPurchaseOrderProposals(i).Supplier.ID).AddOrderLine(mPurchaseOrderProposals(i).Article.ID, mPurchaseOrderProposals(i).SizeColor.ID, 0, mPurchaseOrderProposals(i).SuggestedCount)
                            mPurchaseOrderProposals.RemoveAt(i)
                        End If
                    Next
                End If
                ' Each order is saved before its ID is read, so the summary shows the IDs as they
                ' are after Save.
                Dim savedOrders As New List(Of String)
                For Each o In Orders
                    o.Value.Save()
                    savedOrders.Add(o.Value.ID & " - " & o.Value.Supplier.Name)
                    ' When CheckBox1 is checked, each saved order is printed on the shared printer
                    ' from setup.
                    If CheckBox1.Checked Then
                        With New PCKBO.PrintPurchaseOrder
                            .PurchaseOrder = o.Value
                            .PrintPurchaseOrder(PCKBO.Setup.SharedPrinter, False)
                        End With
                    End If
                Next
                ' If no line qualified, no order exists and the message lists nothing.
                MessageBox.Show("Disse innkjøpene er lagret:" & vbCrLf & Join(savedOrders.ToArray, vbCrLf), "Ferdig...", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Handles ChooseSizeColor for both new orders and new proposal lines. An article with exactly
    ''' one size/colour gets it without asking; otherwise the dialog decides, and cancelling leaves
    ''' the event arguments unchanged.
    ''' </summary>
    Private Sub PurchaseOrder_ChooseSizeColor(sender As Object, e As PCKBO.ChooseSizeColorEventArgs)
        If e.Article.SizeColors.Count = 1 Then
            e.SizeColorID = e.Article.SizeColors(0).ID
        Else
            Using SelectSizeColor As New SelectSizeColorForm(e.Article.SizeColors, True)
                SelectSizeColor.ShowListButton = True
                SelectSizeColor.Label1.Text = e.Article.Name
                If SelectSizeColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    e.SizeColorID = SelectSizeColor.SizeColor.ID
                    ' Count and the additional size/colour counts are set only on this dialog
                    ' path, not when the single size/colour is taken automatically.
                    e.Count = SelectSizeColor.Count
                    e.AdditionalSizeColors = SelectSizeColor.SizeColorCounts
                End If
            End Using
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    Private Sub PurchaseOrderProposalsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Automatic columns are turned off before binding, so the grid shows only the columns
        ' named in the GenerateColumns list.
        Me.DataGridViewRemap1.AutoGenerateColumns = False
        Me.mPurchaseOrderProposals = New PELLANOR.SmartList(Of PurchaseOrderProposal)
        Me.DataGridViewRemap1.DataSource = mPurchaseOrderProposals
        GARSATOR.DataGridViewMaker.GenerateColumns("Supplier,Article.ArticleNo,Description,CurrentStock,PurchaseOrderCount,SalesOrderCount,AvailableStock,Prognosis,ProposalReason,SuggestedCount", Me.DataGridViewRemap1)
        ' The filter list is created here; Button1 edits it and Button5 passes it to
        ' GetProposalLines.
        Me.mFilters = PurchaseOrderProposal.GetPossibleFilters
        Dim x As New PCKBO.Setup
        ' The handheld import button is shown only when the setup's PCKService flag is on.
        If x.PCKService Then
            Button2.Visible = True
        Else
            Button2.Visible = False
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Shows the calculation rules to the user as text only; this form does no calculation of
        ' its own.
        MessageBox.Show("* Aktive varer med lagerstyring er med i beregningen" & vbCrLf &
                        "* Disponibelt pr i dag blir beregnet og dersom den er minus, vil man benytte 0 som disp. pr i dag" & vbCrLf &
                        "* Deretter legges det til ordre og bestillinger" & vbCrLf &
                        "* Dersom det er huket av ""Bruk prognose"" inne på varen, vil statistikk sjekkes og en prognose fram til angitt dato lages" & vbCrLf &
                        "  Prognosen forsøker å finne salg i samme periode i fjor, hvis ikke benyttes salg for forrige periode, altså samme antall dager bakover i tid" & vbCrLf &
                        "* Disse faktorene vil lage grunnlaget for behovet, slik at lageret skal dekke minimumslager." & vbCrLf &
                        "* Dersom varen skal bestilles, vil det foreslåes følgende antall:" & vbCrLf &
                        "* Kun minimum angitt på vare: Bestill opp slik at vi har over minimum, i hele bestillingsantall" & vbCrLf &
                        "* Maksimum angittt på vare: Bestill opp til maks, men ikke over, utifra dagens saldo, i hele bestillingsantall", "Bestillingsforslag",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Using ff As New StatisticsFiltersForm
            ' The dialog receives the same ArrayList, so its changes go straight into mFilters
            ' without any copying back.
            ff.Filters = Me.mFilters
            ff.Top = Me.PointToScreen(Me.Button1.Location).Y
            ff.Left = Me.PointToScreen(Me.Button1.Location).X
            ff.ShowDialog()
            ' The colour is reset to Button5's colour and turned red if any filter has a non-empty
            ' SqlWhereString; the items are late-bound because ArrayList holds Object.
            Me.Button1.ForeColor = Me.Button5.ForeColor
            For x = 0 To mFilters.Count - 1
                If mFilters(x).SqlWhereString <> String.Empty Then
                    Me.Button1.ForeColor = Color.Red
                End If
            Next
        End Using
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Using ss As New GARSATOR.SmartSearch(Of PCKBO.HandheldOrder)
            ' By default only delivered stock orders are listed; the remove-filter option widens
            ' the list to every order type.
            ss.Filter = "Ordertype=" & PCKBO.HandheldOrderTypeEnum.StockOrder & " and status=" & PCKBO.HandHeldStockOrderStatusEnum.Delivered
            ss.FilterString = "Se bestillinger"
            ss.RemoveFilter = "status=" & PCKBO.HandHeldStockOrderStatusEnum.Delivered
            ss.RemoveFilterString = "Se alle ordretyper"
            ss.SelectionMode = GARSATOR.SmartSearchRowSelectEnum.MultiSelect

            If ss.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim s = New GARSATOR.Status("Venter på status...")
                ' List change events are paused during the bulk add and resumed before
                ' ResetBindings, so the grid refreshes once instead of once per line.
                Me.mPurchaseOrderProposals.RaiseListChangedEvents = False
                For Each handheldOrder In ss.SelectedItems
                    For Each handheldOrderLine In handheldOrder.OrderLines
                        s.DisplayText("Legger til " & handheldOrderLine.Description)
                        ' Each handheld line becomes a proposal with the article's default
                        ' supplier, which may be 0 and is then resolved in Button7.
                        Dim p As New PurchaseOrderProposal(handheldOrderLine.Article.ID, handheldOrderLine.SizeColor.ID, handheldOrderLine.Article.Supplier.ID)
                        p.SuggestedCount = handheldOrderLine.Count
                        ' Adding raises NewAdded, which attaches the size/colour handler to the
                        ' new proposal.
                        Me.mPurchaseOrderProposals.Add(p)
                    Next
                    Try
                        ' Status is set to Collected after the lines are added; if that fails, the
                        ' lines stay in the list and the user is warned not to fetch the order
                        ' again.
                        handheldOrder.SetStatus(PCKBO.HandHeldStockOrderStatusEnum.Collected)
                    Catch ex As Exception
                        MessageBox.Show(String.Format("NB! Kunne ikke sett status til hentet på håndterminalordre {0}! Husk å ikke hent den på nytt", handheldOrder.ID), "Advarsel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                Next
                s.Unload()
                Me.mPurchaseOrderProposals.RaiseListChangedEvents = True
                Me.mPurchaseOrderProposals.ResetBindings()
                MessageBox.Show("Data fra håndterminal er hentet inn...", "OK", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Using
    End Sub

    Private Sub mPurchaseOrderProposals_NewAdded(sender As Object, e As Object) Handles mPurchaseOrderProposals.NewAdded
        ' The event argument is the added item, cast to PurchaseOrderProposal so its
        ' ChooseSizeColor event can be wired to the shared handler.
        AddHandler DirectCast(e, PurchaseOrderProposal).ChooseSizeColor, AddressOf PurchaseOrder_ChooseSizeColor
    End Sub
End Class
