' Lists stock-controlled articles in a grid and turns the selected rows into either a stock count
' or a parked customer order; it also offers a filter for articles with a per-size/colour
' availability problem. The list mArticles is bound to the grid and refilled by Button1_Click,
' which runs on load and whenever CheckBox1 changes, so grid row indexes are used directly as list
' indexes. Both transfer handlers go through the same steps: pick an employee (and, for orders, a
' customer), optionally a location, then ask whether current stock should become the quantity, add
' lines, and save only when the document validates. Size/colour choices reach the document through
' its ChooseSizeColor event, which SetSizeColor answers from the shared field mSizeColorID.
Imports GARSATOR
Imports PELLANOR
Imports PCKBO
Imports ExternalData
Public Class StockForm
    ''' <summary>
    ''' Data source of DataGridView1; the handlers read mArticles(r.Index), so this list and the
    ''' grid rows must stay in the same order.
    ''' </summary>
    Private mArticles As SmartList(Of Article)
    ''' <summary>
    ''' Size/colour ID handed to a document through SetSizeColor; each loop sets it just before the
    ''' AddOrderLine call that may raise ChooseSizeColor.
    ''' </summary>
    Private mSizeColorID As Integer

    Private Sub StockForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Grunnlinjer
        mArticles = New SmartList(Of Article)
        ' Automatic columns are turned off so that only the property columns named in the
        ' GenerateColumns call below are shown.
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.DataSource = mArticles

        'Generer kolonner
        DataGridViewMaker.GenerateColumns("ArticleNo,Name,SalesPrice,PurchasePrice,AveragePurchasePrice,MainGroup,Stock,StockValue", DataGridView1)

        'Overfør firmanavn
        DataGridViewCommands1.Firmname = Setup.SharedName

        ' Calls the Fetch handler directly so the grid is filled as soon as the form opens, using
        ' the current CheckBox1 state.
        Button1_Click(Button1, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Closes the form; nothing built here is kept, since each document is created and saved inside
    ''' its own handler.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Refills mArticles from a filter string, and the grid follows through its binding. Both
    ''' branches keep Stockcontrol=1, so only stock-controlled articles are ever listed.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If CheckBox1.Checked Then
            mArticles.Fill("Stockcontrol=1 and status=status") 'Hent aktive og inaktive!
        Else
            mArticles.Fill("Stockcontrol=1")
        End If
    End Sub

    ''' <summary>
    ''' Handler for the ChooseSizeColor event of StockOrder and Order; it answers with whatever
    ''' mSizeColorID holds at the moment the event is raised.
    ''' </summary>
    Private Sub SetSizeColor(sender As Object, e As ChooseSizeColorEventArgs)
        e.SizeColorID = mSizeColorID
    End Sub

    ''' <summary>
    ''' Builds a stock count from the selected rows. Size/colour articles get one line per
    ''' size/colour, and all other articles get one line each. Quantities are either the current
    ''' stock at the chosen location or left out of the call.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' With no rows selected, nothing is built and only an explanation is shown.
        If DataGridView1.SelectedRows.Count > 0 Then
            Using sel As New SelectEmployee
                sel.Text = "Velg medarbeider for telling..."
                sel.CancelText = "Avbryt"
                If sel.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                    'Lag telling
                    Dim so As New StockOrder
                    ' Set before any line is added, so it is in effect for every AddOrderLine call
                    ' below.
                    so.NoErrorOnSerialNumbers = True

                    'Velg lager
                    Dim locs As New SmartList(Of Location)(True)
                    ' The location prompt only appears when locations exist; otherwise, or if the
                    ' prompt is cancelled, LocationID keeps whatever the new StockOrder started
                    ' with.
                    If locs.Count > 0 Then
                        Using loc As New ButtonSelectForm(Of Location)(locs, 128, 64, My.Resources.LocalizedStrings.Combobox_Default)
                            loc.Text = "Velg lager"
                            If loc.ShowDialog() = DialogResult.OK Then
                                ' OK with no selected item explicitly means location 0.
                                If loc.SelectedItem Is Nothing Then
                                    so.LocationID = 0
                                Else
                                    so.LocationID = loc.SelectedItem.ID
                                End If
                            End If
                        End Using
                    End If

                    ' Yes uses current stock as the quantity, No calls AddOrderLine without a
                    ' quantity, and Cancel aborts.
                    Dim dr As DialogResult = MessageBox.Show("Ønsker du å benytte varens gjeldende saldo som forslag til antall?" & vbNewLine & vbNewLine & _
                         "Nei vil foreslå 0", "Saldo som antall?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    ' Cancelling here leaves the StockOrder unsaved and discarded, and no lines
                    ' have been added yet; the ChooseSizeColor handler is only attached after this
                    ' point.
                    If dr = Windows.Forms.DialogResult.Cancel Then Exit Sub

                    'Sett opp så vi får valgt sizecolors
                    AddHandler so.ChooseSizeColor, AddressOf SetSizeColor
                    'Henter verdi opp via Sub SetSizeColor

                    For Each r As DataGridViewRow In DataGridView1.SelectedRows()
                        ' Relies on the grid row index matching the position in mArticles. For
                        ' example, an article with three size/colours yields three lines, each
                        ' with GetStock for its own size/colour at so.LocationID.
                        If mArticles(r.Index).UseSizeColor Then
                            'Varen med sizecolors
                            'Add for hver sizecolor
                            For Each sc As SizeColor In mArticles(r.Index).SizeColors
                                ' Must be set before AddOrderLine, because that call takes no
                                ' size/colour argument and gets it back through SetSizeColor.
                                mSizeColorID = sc.ID
                                If dr = DialogResult.Yes Then
                                    'Medtar eksisterende saldo
                                    so.AddOrderLine(mArticles(r.Index).ArticleNo, mArticles(r.Index).GetStock(so.LocationID, sc.ID))
                                Else
                                    'Ikke med eksisterende saldo
                                    so.AddOrderLine(mArticles(r.Index).ArticleNo)
                                End If
                            Next
                        Else
                            'Varen uten sizecolors
                            If dr = DialogResult.Yes Then
                                'Medtar eksisterende saldo
                                so.AddOrderLine(mArticles(r.Index).ArticleNo, mArticles(r.Index).GetStock(so.LocationID, 0))
                            Else
                                'Ikke med eksisterende saldo
                                so.AddOrderLine(mArticles(r.Index).ArticleNo)
                            End If

                        End If
                    Next
                    ' The employee from the first dialog is only assigned after all lines have
                    ' been added.
                    so.Employee.ID = sel.Employee.ID

                    ' Save is only attempted on a valid count, so an invalid one is never written
                    ' here.
                    If so.IsValid Then
                        so.Save()
                        'Vi viser meldingen etter save, da vi først da har telline nr
                        Dim s As String = "Tellingen er laget. Den har fått nr " & so.ID
                        MessageBox.Show(s, "Telling lagret", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        ' The invalid count is not discarded: after this message it opens in
                        ' StockOrderForm, still unsaved, so the user can correct it there.
                        MessageBox.Show("Kunne ikke lagre telling!" & vbNewLine & _
                        so.Error & vbNewLine & vbNewLine & "Den vil automatisk åpnes i eget vindu når du klikker OK", "Telling ikke lagret!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Using frm As New StockOrderForm(so)
                            frm.ShowDialog()
                        End Using
                    End If
                End If
            End Using
        Else
            ' Shown when the button is clicked with no selected rows.
            MessageBox.Show("Denne funksjonen overfører markerte rader til telling", "Til telling", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Applies two filters in turn on mArticles: first AvailableStock greater than zero, then an ID
    ''' filter whose value is a "§"-prefixed SQL query.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If MessageBox.Show("Denne funksjonen lager et filter i varelista, som er på skjermen nå, der den kun viser varer som har positiv disponibelt og som har et negativt disponibelt antall på en farge/størrelse", _
                           "Kontroll av negative disponibel", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) <> DialogResult.Cancel Then
            ' The first filter keeps only articles with a positive available quantity in total.
            mArticles.SetFilter(New FilterExpression(FilterOperation.Greater, mArticles.GetItemProperties(Nothing).Find("AvailableStock", True), ">0"))
            Try
                ' The query adds purchase order lines of linetype 2 and subtracts order lines of
                ' linetype 0 or 3. Locations flagged ExemptAvailability are ignored, and for
                ' OrderType 2 only invoiced orders or templates that affect availability are
                ' counted. It keeps the article/size-colour groups whose sum is negative, for
                ' example +5 purchased minus 7 ordered gives −2, which is kept.
                mArticles.SetFilter(New FilterExpression(FilterOperation.Greater, mArticles.GetItemProperties(Nothing).Find("ID", True), "§" & _
                                          "select ArticleID, SizeColorID, sum([Count]) from (" & _
            "Select ArticleID, SizeColorID, [count] from purchaseorderlines left join locations on purchaseorderlines.locationid=locations.locationid where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and linetype=2 union all " & _
            "select ArticleID, SizeColorID, -[Count] from orderlines inner join orders on orderlines.orderid=orders.orderid left join OrderTemplates on Orders.OrderTemplateID=OrderTemplates.OrderTemplateID left join locations on orderlines.locationid=locations.locationid where (locations.ExemptAvailability is null or locations.ExemptAvailability=0) and (OrderType=0 or OrderType=1 or OrderType=3 or (OrderType=2 and isnull(invoiceno,0)>0) or (OrderType=2 and isnull(InvoiceNo,0)=0 and (AffectsAvailability=1 or AffectsAvailability is null))) and (LineType=0 or LineType=3)) as p " & _
            "group by ArticleID, SizeColorID having sizecolorid is not null and sum([Count])<0 order by ArticleID, SizeColorID"))
            Catch ex As Exception
                ' Any exception from the second filter is treated as "no articles found", and
                ' every filter is removed so the full list shows again.
                MessageBox.Show("Ingen varer med saldoproblem", "Alt ok", MessageBoxButtons.OK, MessageBoxIcon.Information)
                mArticles.RemoveFilter()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds a parked customer order from the selected rows. Articles whose count comes from a
    ''' scale are skipped. With the stock option, lines with zero stock are also skipped, and both
    ''' kinds of skip are counted for the final message.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            Using sel As New SelectEmployee
                sel.Text = "Velg medarbeider for ordren..."
                sel.CancelText = "Avbryt"
                If sel.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                    'Velg kunde
                    Using cusSearch As New SmartSearch(Of Customer)
                        ' Cancelling the customer search ends the handler without creating an
                        ' order.
                        If cusSearch.ShowDialog() = Windows.Forms.DialogResult.OK Then

                            'Lag ordre
                            Dim currentSetup As New Setup
                            ' currentSetup is only used below as a fallback source for the
                            ' department.
                            Dim ord As New Order

                            'Velg lager
                            Dim locs As New SmartList(Of Location)(True)
                            ' Same location prompt as for stock counts; cancelling or having no
                            ' locations leaves ord.Location.ID unchanged, and OK with no selection
                            ' sets 0.
                            If locs.Count > 0 Then
                                Using loc As New ButtonSelectForm(Of Location)(locs, 128, 64, My.Resources.LocalizedStrings.Combobox_Default)
                                    loc.Text = "Velg lager"
                                    If loc.ShowDialog() = DialogResult.OK Then
                                        If loc.SelectedItem Is Nothing Then
                                            ord.Location.ID = 0
                                        Else
                                            ord.Location.ID = loc.SelectedItem.ID
                                        End If
                                    End If
                                End Using
                            End If

                            Dim dr As DialogResult = MessageBox.Show("Ønsker du å benytte varens gjeldende saldo som forslag til antall?" & vbNewLine & vbNewLine & _
                                "Nei vil foreslå 1", "Saldo som antall?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                            ' Cancel aborts before any line is added, so the new Order is never
                            ' saved.
                            If dr = Windows.Forms.DialogResult.Cancel Then Exit Sub
                            ord.Employee.ID = sel.Employee.ID
                            ' The department then falls back in order: the customer's, the
                            ' employee's, Setup.Department, then Setup.StandardDepartment. The
                            ' first ID above zero wins; if none is above zero, the order's own
                            ' department is left as it was.
                            ord.Customer.ID = cusSearch.SelectedItem.ID

                            'Avdeling
                            If ord.Customer.Department.ID > 0 Then
                                ord.Department.ID = ord.Customer.Department.ID
                            ElseIf ord.Employee.Department.ID > 0 Then
                                ord.Department.ID = ord.Employee.Department.ID
                            ElseIf currentSetup.Department.ID > 0 Then
                                ord.Department.ID = currentSetup.Department.ID
                            ElseIf currentSetup.StandardDepartment.ID > 0 Then
                                ord.Department.ID = currentSetup.StandardDepartment.ID
                            End If

                            'Prosjekt
                            If ord.Customer.Project.ID > 0 Then
                                ' Project and cost object are copied from the customer only when
                                ' the customer has one (ID above zero).
                                ord.Project.ID = ord.Customer.Project.ID
                            End If

                            'Kostbærer
                            If ord.Customer.AcObject.ID > 0 Then
                                ord.AcObject.ID = ord.Customer.AcObject.ID
                            End If

                            'Sett opp så vi får valgt sizecolors
                            AddHandler ord.ChooseSizeColor, AddressOf SetSizeColor

                            'Hent verdi opp via Sub SetSizeColor
                            AddHandler ord.SerialNumbersWanted, AddressOf order_SerialNumbersWanted

                            'Teller for de som ikke får med 0-vare på lager
                            Dim zeroCounts As Integer = 0
                            ' zeroCounts counts articles, not lines; skippedWeightCounts counts
                            ' rows skipped because CountFromScale is set.
                            Dim skippedWeightCounts As Integer = 0

                            For Each r As DataGridViewRow In DataGridView1.SelectedRows()
                                ' Articles counted from a scale never get a line here.
                                If Not mArticles(r.Index).CountFromScale Then
                                    If mArticles(r.Index).UseSizeColor Then
                                        'Varen med sizecolors
                                        'Add for hver sizecolor
                                        Dim addedAnyArticle As Boolean = False
                                        ' addedAnyArticle becomes true once any size/colour gets a
                                        ' line. For example, stocks 0, 3 and −2 give two lines, 3
                                        ' and −2, and no zero count, while all zeros add 1 to
                                        ' zeroCounts.
                                        For Each sc As SizeColor In mArticles(r.Index).SizeColors
                                            mSizeColorID = sc.ID
                                            If dr = DialogResult.Yes Then
                                                'Medtar eksisterende saldo
                                                Dim s As Decimal = mArticles(r.Index).GetStock(ord.Location.ID, sc.ID)
                                                ' Only exactly zero is skipped, so negative stock
                                                ' becomes a negative quantity.
                                                If s <> 0 Then
                                                    'Negative ok
                                                    ord.AddOrderLine(mArticles(r.Index).ArticleNo, s, sel.Employee.ID, Nothing, sc.ID, 0)
                                                    addedAnyArticle = True
                                                End If
                                            Else
                                                'Ikke med eksisterende saldo
                                                ord.AddOrderLine(mArticles(r.Index).ArticleNo, 1D, sel.Employee.ID, Nothing, sc.ID, 0)
                                                ' With No, every size/colour of the article gets
                                                ' quantity 1.
                                                addedAnyArticle = True
                                            End If
                                        Next
                                        If Not addedAnyArticle Then
                                            zeroCounts += 1
                                        End If
                                    Else
                                        'Varen uten sizecolors
                                        If dr = DialogResult.Yes Then
                                            'Medtar eksisterende saldo
                                            Dim s As Decimal = mArticles(r.Index).GetStock(ord.Location.ID, 0)
                                            If s <> 0 Then
                                                'Negative ok
                                                ord.AddOrderLine(mArticles(r.Index).ArticleNo, s, sel.Employee.ID, Nothing, 0, 0)
                                            Else
                                                ' An article without size/colour and with zero stock
                                                ' is skipped and counted once.
                                                zeroCounts += 1
                                            End If
                                        Else
                                            'Ikke med eksisterende saldo
                                            ord.AddOrderLine(mArticles(r.Index).ArticleNo, 1D)
                                        End If
                                    End If
                                Else
                                    skippedWeightCounts += 1
                                End If
                            Next
                            ' An invalid order is only reported and is not opened for editing,
                            ' unlike the stock count path.
                            If ord.IsValid Then
                                ord.Save()
                                'Vi viser meldingen etter save, da vi først da har ordrenr
                                Dim s As String = "Ordren er parkert. Den har fått nr " & ord.ID
                                ' Adds a blank line before the skip notes. For example, 2 scale
                                ' articles and 1 zero article give the order number, an empty
                                ' line, then one note line for each.
                                If skippedWeightCounts <> 0 OrElse zeroCounts > 0 Then s &= vbNewLine
                                If skippedWeightCounts > 0 Then
                                    s &= vbNewLine & skippedWeightCounts & " varer med antall fra vekt er hoppet over"
                                End If
                                If zeroCounts > 0 Then
                                    s &= vbNewLine & zeroCounts & " varer med 0 i saldo er hoppet over"
                                End If
                                MessageBox.Show(s, "Ordre lagret", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                ' The order's Error text explains why validation failed.
                                MessageBox.Show("Kunne ikke lagre ordre!" & vbNewLine & _
                                ord.Error, "Ordre ikke lagret!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    End Using
                End If
            End Using
        Else
            MessageBox.Show("Denne funksjonen overfører markerte rader til ordre", "Til ordre", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Handler for the order's SerialNumbersWanted event. The sender is cast to OrderLine, so it
    ''' fails for any other sender type.
    ''' </summary>
    Private Sub order_SerialNumbersWanted(ByVal sender As Object)
        Dim ol As OrderLine = CType(sender, OrderLine)
        Using frm As New RegisterSerialNumbers
            frm.Label2.Text = ol.ArticleNo & " " & ol.Description
            ' The dialog gets the line's SerialNumbers collection and shows article number and
            ' description as a caption.
            frm.SerialNumbers = ol.SerialNumbers
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' Refetches at once, so toggling inactive articles updates the grid without a separate
        ' click on Button1.
        Button1.PerformClick()
    End Sub
End Class
