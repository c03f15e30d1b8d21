Imports PELLANOR
Imports PCKBO
Imports Touch.MessageBox

''' <summary>
''' Kassens knapper og ordrens hendelser. Knappene (tekstene står i orderform.resx):
''' Button7 Betal, Button1 Antall, Button27 Pris, Button11 Rabatt, Button5 Slett linje,
''' Button9 Parker/Hent parkert, Button12 Lagre ordre/Åpne ordre, Button6 Siste salg,
''' Button4 Slett ordre/Angre endringer, Button3 Velg selger, Button8 Finn kunde,
''' Button21 Alternativer; i menyen (Panel1): Button32 Krediter siste salg, Button15 Referanse,
''' Button25 Ordremal, Button24 Beregn priser, Button19 Kopi av kvittering, Button10 Kundekort,
''' Button14 Vareinfo, Button16 Åpne skuff, Button17 Slå sammen ordre, Button30 Ny ordre,
''' Button33 Lukk kassen.
''' </summary>
Partial Public Class orderform
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

    ''' <summary>
    ''' Bankterminalen som Navigation har startet (Nothing når ingen er i bruk).
    ''' </summary>
    Private Shared ReadOnly Property SharedItuForm As ITUForm
        Get
            ' Reads Navigation's shared terminal on every access instead of caching it, so a
            ' terminal started or stopped later is seen at once.
            Return Navigation.SharedItuForm
        End Get
    End Property

#Region "Selger"
    ''' <summary>
    ''' Velger selger for ordren. Uten CanCancel (ved start og etter inaktivitet) lukkes kassen
    ''' når ingen velges.
    ''' </summary>
    Private Sub SelectEmployee(ByVal CanCancel As Boolean)
        Using sve As New Global.GaldeRel.SelectEmployee
            sve.CancelText = If(CanCancel, "Avbryt", "Avslutt")
            ' Offers active employees whose EmploymentStatus is 0, with null counted as 0; if that
            ' gives nobody, the next line falls back to every employee with status 0 whatever
            ' their Active flag.
            sve.Employees = New SmartList(Of Employee)("Active=1 and isnull(EmploymentStatus,0)=0")
            If sve.Employees.Count = 0 Then sve.Employees = New SmartList(Of Employee)("isnull(EmploymentStatus,0)=0")
            ' A single candidate without a password is taken without showing the dialog; with a
            ' password, or with several candidates, the cashier must pick.
            If sve.Employees.Count = 1 AndAlso String.IsNullOrEmpty(sve.Employees(0).Password) Then
                SetEmployee(sve.Employees(0).ID)
            ElseIf sve.ShowDialog(Me) = DialogResult.OK AndAlso sve.Employee IsNot Nothing Then
                SetEmployee(sve.Employee.ID)
            ElseIf Not CanCancel Then
                Me.Close()
                Return
            End If
        End Using
        ' The timer is restarted after a choice or an allowed cancel, so inactivity counts from
        ' now; the null check lets the form run with no inactivity timer.
        If InactivityTimer IsNot Nothing Then InactivityTimer.Start()
        ' Focus goes back to the article field so the next scan or typed number lands there; most
        ' handlers below end the same way.
        TextBox2.Select()
    End Sub

    Private Sub SetEmployee(ByVal EmployeeID As Integer)
        ' The ID is also kept in mLastEmployeeID, which mOrder_Cleared uses to put the same seller
        ' on the next order after a clear.
        mOrder.Employee.ID = EmployeeID
        mLastEmployeeID = EmployeeID
        ' Only on login-time machines is the employee's days-taking group tied to the chosen
        ' employee ID.
        If DaysTakingGroup.MachineDtg.MachineType = PCKBO.MachineType.Login_time_ordersystem Then
            mEmployeeDtg.SetMachineId(EmployeeID)
        End If
    End Sub

    Private Sub ChangePasswordEmployee()
        ' With no seller on the order (ID 0) there is no password to change.
        If mOrder.Employee.ID = 0 Then Return
        Using ti As New Touch.TouchInput(My.Resources.OrdersLocalizedStrings.NewPassword & " for " & mOrder.Employee.Name, My.Resources.OrdersLocalizedStrings.NewPassword, Nothing, Nothing)
            ' Masks the typed text; the input box is found by its control name, Answer.
            CType(ti.Controls("Answer"), TextBox).UseSystemPasswordChar = True
            If ti.ShowDialog = DialogResult.OK Then
                ' A separate Employee is loaded by the order's employee ID, and only its password
                ' is set before saving.
                Dim emp As New Employee(mOrder.Employee.ID)
                emp.Password = ti.Controls("Answer").Text
                emp.Save()
                ShowBox("Passordet er endret", My.Resources.OrdersLocalizedStrings.NewPassword, False)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Setter selgeren aktiv eller inaktiv (Active) og velger selger på nytt når den aktive går.
    ''' </summary>
    Private Sub LogOffEmployee()
        ' With no seller on the order there is nobody to log off.
        If mOrder.Employee.ID = 0 Then Return
        Dim emp As New Employee(mOrder.Employee.ID)
        ' With Active cleared the employee drops out of the first list SelectEmployee offers, and
        ' SelectEmployee(False) then forces a new choice or closes the form.
        emp.Active = False
        emp.Save()
        SelectEmployee(False)
    End Sub

    Private Sub LogOnEmployee()
        Using sve As New Global.GaldeRel.SelectEmployee
            sve.CancelText = "Avbryt"
            ' Lists only employees that are not active (null counted as inactive) with status 0,
            ' the opposite set to SelectEmployee's first list.
            sve.Employees = New SmartList(Of Employee)("isnull(Active,0)=0 and isnull(EmploymentStatus,0)=0")
            If sve.ShowDialog(Me) = DialogResult.OK AndAlso sve.Employee IsNot Nothing Then
                Dim emp As New Employee(sve.Employee.ID)
                emp.Active = True
                emp.Save()
                ' The employee who logs on also becomes the order's seller.
                SetEmployee(emp.ID)
            End If
        End Using
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' From the button the choice can be cancelled, which keeps the current seller.
        SelectEmployee(True)
    End Sub

    Private Sub mOrder_EmployeeIsChanged(ByVal sender As Object) Handles mOrder.EmployeeIsChanged
        ' A change to ID 0 is ignored, so mLastEmployeeID keeps the last real seller.
        If mOrder.Employee.ID > 0 Then mLastEmployeeID = mOrder.Employee.ID
    End Sub
#End Region

#Region "Varer og linjer"
    ''' <summary>
    ''' Enter i varefeltet: en kommando (se ExecuteCommand) eller et varenr, en strekkode eller en
    ''' del av et varenavn. "antall*varenr" gir antallet.
    ''' </summary>
    Private Sub TextBox2_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox2.KeyDown
        ' Only Enter submits; other keys edit the text as usual.
        If e.KeyCode <> Keys.Enter Then Return
        ' Suppressing the key press stops the Enter from being processed further by the text box.
        e.SuppressKeyPress = True
        Dim text = TextBox2.Text.Trim
        If text = String.Empty Then Return
        ' The box is emptied before the command runs, so any dialog it opens, or the next scan,
        ' starts from a blank field.
        TextBox2.Text = String.Empty
        ' Text starting with % goes to the command language; everything else, the count forms
        ' included, goes to AddArticle.
        If text.StartsWith("%") Then
            ExecuteCommand(text)
        Else
            AddArticle(text)
        End If
        TextBox2.Select()
    End Sub

    ''' <summary>
    ''' Legger varen til ordren; finnes den ikke, får kassereren kassens melding.
    ''' </summary>
    Friend Sub AddArticle(ByVal Text As String)
        ' The count stays 1 when no count prefix is given.
        Dim count As Decimal = 1
        If Text.StartsWith("*") Then
            ' Antallskommandoene (se FavouritesHelpForm): *x setter antallet på aktiv linje, *+x og
            ' *-x legger til og trekker fra, "* -x" setter -x.
            Dim ol = If(CurrentLine, LastLine)
            Dim rest = Text.Substring(1)
            ' Nothing happens without a target line or when the rest is not a number; '*+2' leaves
            ' '+2', which is trimmed to 2, and '*-2' parses as -2.
            If ol Is Nothing OrElse Not Decimal.TryParse(rest.Trim.TrimStart("+"c), count) Then Return
            ' A sign right after the star means relative: with count 3, '*+2' gives 5 and '*-2'
            ' gives 1, while '* -2' starts with a space and so sets -2, and '*4' sets 4.
            If rest.StartsWith("+") OrElse rest.StartsWith("-") Then
                ol.Count += count
            Else
                ol.Count = count
            End If
            Return
        End If
        ' A prefix before the star is the count, so '3*1234' adds three of 1234; a star at the
        ' start was handled above.
        Dim star = Text.IndexOf("*"c)
        If star > 0 AndAlso Decimal.TryParse(Text.Substring(0, star), count) Then Text = Text.Substring(star + 1)
        ' A WarningException's message is shown to the cashier; a CancelException ends the add
        ' with no message.
        Try
            mOrder.AddOrderLine(Text, count, mOrder.Employee.ID)
        Catch ex As System.ComponentModel.WarningException
            ShowBox(ex.Message, My.Resources.OrdersLocalizedStrings.FindArticle, False)
        Catch ex As CancelException
        End Try
    End Sub

    Private ReadOnly Property CurrentLine As OrderLine
        Get
            ' Nothing when no row is current, when it is the grid's new-row placeholder, or when
            ' its index is past the order's lines; otherwise the row index is the line's index.
            If DataGridView1.CurrentRow Is Nothing OrElse DataGridView1.CurrentRow.IsNewRow OrElse DataGridView1.CurrentRow.Index >= mOrder.OrderLines.Count Then Return Nothing
            Return mOrder.OrderLines(DataGridView1.CurrentRow.Index)
        End Get
    End Property

    ''' <summary>
    ''' Sist lagt til linje (ellers den siste), Nothing uten linjer.
    ''' </summary>
    Private ReadOnly Property LastLine As OrderLine
        Get
            If mOrder.OrderLines.Count = 0 Then Return Nothing
            ' Uses mLastOrderLineChange when it is a valid index, else the final line: with 5
            ' lines and mLastOrderLineChange at 7 the result is the line at index 4.
            Return mOrder.OrderLines(If(mLastOrderLineChange >= 0 AndAlso mLastOrderLineChange < mOrder.OrderLines.Count, mLastOrderLineChange, mOrder.OrderLines.Count - 1))
        End Get
    End Property

    Private Function AskNumber(ByVal Heading As String, ByRef Value As Decimal) As Boolean
        ' True only when OK is pressed and the answer parses; an answer that does not parse shows
        ' a message, returns False and leaves Value at 0 from the failed TryParse.
        Using ni As New Touch.NumInput
            ' The prompt appears both as the heading label and as the window title.
            ni.Controls("Heading").Text = Heading
            ni.Text = Heading
            If ni.ShowDialog = DialogResult.OK Then
                If Decimal.TryParse(ni.Controls("Answer").Text.Trim, Value) Then Return True
                ShowBox(ni.Controls("Answer").Text.Trim & " er ikke et gyldig tall", "Ugyldig verdi", False)
            End If
        End Using
        Return False
    End Function

    ' Antall
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim ol = CurrentLine
        Dim value As Decimal
        ' Only with a current row; cancelling or typing an invalid number leaves the count as it
        ' was, and the Count column's header text is the prompt.
        If ol IsNot Nothing AndAlso AskNumber(DataGridView1.Columns("Count").HeaderText, value) Then ol.Count = value
        TextBox2.Select()
    End Sub

    ' Pris
    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click
        Dim ol = CurrentLine
        If ol IsNot Nothing Then AskPrice(ol)
        TextBox2.Select()
    End Sub

    Private Sub AskPrice(ByVal ol As OrderLine)
        Dim value As Decimal
        ' With ShowExVat the typed price is taken as net and set through SetNetPrice; otherwise it
        ' is a gross price set through SetPrice.
        If mSetup.ShowExVat Then
            If AskNumber(My.Resources.OrdersLocalizedStrings.PriceWantedEvent, value) Then ol.SetNetPrice(value)
        ElseIf AskNumber(My.Resources.OrdersLocalizedStrings.GrossPriceWantedEvent, value) Then
            ol.SetPrice(value)
        End If
    End Sub

    ' Rabatt
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Dim ol = CurrentLine
        Dim value As Decimal
        ' The discount is typed as a percentage; a WarningException from the setter is shown to
        ' the cashier instead of being thrown.
        If ol IsNot Nothing AndAlso AskNumber(My.Resources.OrdersLocalizedStrings.DiscountText & " %", value) Then
            Try
                ol.Discount = value
            Catch ex As System.ComponentModel.WarningException
                ShowBox(ex.Message, My.Resources.OrdersLocalizedStrings.DiscountDescription, False)
            End Try
        End If
        TextBox2.Select()
    End Sub

    ' Slett linje
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim ol = CurrentLine
        If ol IsNot Nothing Then
            ' A seller with DenyDelete can still remove lines not yet stored (ID 0), but not
            ' stored ones (ID above 0).
            If mOrder.Employee.DenyDelete > 0 AndAlso ol.ID > 0 Then
                ShowBox("Du har ikke rettigheter til å slette lagrede linjer", My.Resources.OrdersLocalizedStrings.DeleteRow, False)
            Else
                mOrder.OrderLines.Remove(ol)
            End If
        End If
        TextBox2.Select()
    End Sub

    Private Sub mOrder_LineDeleted(ByVal sender As Object, ByVal e As ItemDeletedEventArgs) Handles mOrder.LineDeleted
        Dim ol = TryCast(sender, OrderLine)
        ' Only OrderLine senders are logged, and deletions flagged DoNotLog are skipped.
        If ol Is Nothing OrElse e.DoNotLog Then Return
        ' The entry records article no, description, count, price, discount and amount separated
        ' by tabs, with the amount also as the logged value, under the employee's current
        ' days-taking group.
        Log.WriteLog(LogTypeEnum.CashOrderLineDeleted, My.Computer.Name, My.User.Name, mOrder.ID, mOrder.Employee.ID, mOrder.Employee.Name, mOrder.Customer.ID, mOrder.Customer.CustomerNo, "Orderline: " & ol.ArticleNo & vbTab & ol.Description & vbTab & ol.Count & vbTab & ol.Price & vbTab & ol.Discount & vbTab & ol.Amount, ol.Amount, DaysTakingGroup.GetCurrentDtg(mEmployeeDtg).ID, True, Nothing)
    End Sub

    Private Sub mOrder_ChooseArticle(ByVal sender As Object, ByVal e As ChooseArticleEventArgs) Handles mOrder.ChooseArticle
        ' The order supplies the candidates; on cancel e.Article is left as it was.
        Using ts As New Touch.TouchSearch(Of Article)(e.Articles)
            ' The order's own message is the heading when it has one, otherwise the standard
            ' prompt.
            ts.Heading = If(String.IsNullOrEmpty(e.Message), My.Resources.OrdersLocalizedStrings.ChooseArticleEvent, e.Message)
            ts.StandardColumns = "ArticleNo,Name,Price"
            If ts.ShowDialog(Me) = DialogResult.OK Then e.Article = ts.SelectedItem
        End Using
    End Sub

    Private Sub mOrder_ChooseSizeColor(ByVal sender As Object, ByVal e As ChooseSizeColorEventArgs) Handles mOrder.ChooseSizeColor
        ' On OK the chosen variant, its count and any further variant counts are handed back
        ' through the event args; on cancel they stay unset.
        Using frm As New SelectSizeColorForm(e.Article.SizeColors, True)
            frm.Label1.Text = e.Article.Name
            If frm.ShowDialog(Me) = DialogResult.OK Then
                e.SizeColorID = frm.SizeColor.ID
                e.Count = frm.Count
                e.AdditionalSizeColors = frm.SizeColorCounts
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Vektvarer: vekten leses fra vekten når den er i bruk, ellers tastes den.
    ''' </summary>
    Private Sub mOrder_CountWanted(ByVal sender As Object, ByVal e As CountWantedEventArgs) Handles mOrder.CountWanted
        Dim value As Decimal
        ' Only weight items read the scale, and only when one is in use; otherwise, and for tare
        ' or other count types, the value is typed.
        If e.CountType = CountWantedEventArgs.CountTypeEnum.Weight AndAlso mSetup.WeightInUse Then
            Using frm As New ReadWeightForm With {.MinWeight = e.MinCount}
                ' A scale reading that does not parse leaves CountSpecified False, the same as a
                ' cancel.
                If frm.ShowDialog(Me) = DialogResult.OK AndAlso Decimal.TryParse(frm.TextBox1.Text, value) Then
                    e.Count = value
                    e.CountSpecified = True
                End If
            End Using
        ElseIf AskNumber(If(e.CountType = CountWantedEventArgs.CountTypeEnum.Tare, "Tast inn tara", "Tast inn vekt"), value) AndAlso value >= e.MinCount Then
            e.Count = value
            e.CountSpecified = True
        End If
    End Sub

    Private Sub mOrder_PriceWanted(ByVal sender As Object) Handles mOrder.PriceWanted
        ' The sender is the line that needs a price; AskPrice chooses net or gross entry from the
        ' setup.
        AskPrice(CType(sender, OrderLine))
    End Sub

    Private Sub mOrder_CostWanted(ByVal sender As Object) Handles mOrder.CostWanted
        Dim value As Decimal
        ' The sender is the line whose cost price is wanted; cancelling leaves it unchanged.
        If AskNumber(My.Resources.OrdersLocalizedStrings.CostWantedEvent, value) Then CType(sender, OrderLine).CostPrice = value
    End Sub

    Private Sub mOrder_SerialNumbersWanted(ByVal sender As Object) Handles mOrder.SerialNumbersWanted
        Dim ol = CType(sender, OrderLine)
        ' Linjen har én rad per enhet; de tomme spørres etter.
        For i = 1 To ol.SerialNumbers.Count
            If ol.SerialNumbers(i - 1).SerialNumber <> String.Empty Then Continue For
            Using ti As New Touch.TouchInput(String.Format("Serienr {0} for {1}", i, ol.Description), "Serienr", Nothing, Nothing)
                If ti.ShowDialog(Me) <> DialogResult.OK OrElse ti.Controls("Answer").Text.Trim = String.Empty Then Exit For
                ol.SerialNumbers(i - 1).SerialNumber = ti.Controls("Answer").Text.Trim
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Varen finnes ikke her: den hentes fra de eksterne databasene (første treff).
    ''' </summary>
    Private Sub mOrder_CreateArticleNotFound(ByVal sender As Object, ByVal e As CreateArticleEventArgs)
        For Each ext As ExternalDatabase In mExternalDatabases
            ' The databases are tried in list order and the first one that returns an article
            ' wins; when none does, e.Article stays unset.
            Dim art = ExternalDatabase.GetArticle(ext, e.SearchString, ExternalDatabase.GetArticleValueType.IncoherentOnly)
            If art IsNot Nothing Then
                ' An article not yet stored (ID 0) is saved first, so it has an ID before it is
                ' handed to the order.
                If art.ID = 0 Then art.Save()
                e.Article = art
                Return
            End If
        Next
    End Sub

    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        ' The grid's error message is shown through ShowBox, and the error event is marked
        ' cancelled.
        ShowBox(e.Exception.Message, My.Resources.LocalizedStrings.IllegalValue, False)
        e.Cancel = True
    End Sub

    Private Sub ShowLineInfo(ByVal Line As Object)
        Using oli As New OrderlineInfo
            ' Line arrives as Object and must be an OrderLine, or the cast throws.
            oli.OrderLine = CType(Line, OrderLine)
            oli.ShowDialog(Me)
        End Using
        TextBox2.Select()
    End Sub

    ''' <summary>
    ''' Varens og varegruppens alternativer; det valgte skrives i linjens info (plukkliste-info når
    ''' oppsettet sier det) og prisen endres med alternativets pristillegg.
    ''' </summary>
    Private Sub ShowAlternatives(ByVal Line As Object)
        Dim ol = CType(Line, OrderLine)
        Dim texts As New SmartList(Of String)
        Dim changes As New Dictionary(Of String, Decimal)
        ' Main-group alternatives are listed first, then the article's own; an entry reads 'Large
        ' (15kr)' with a surcharge of 15, or just 'Large' with none.
        For Each ag As ArticleGroupAlternative In ol.Article.MainGroup.Alternatives
            Dim t = ag.Alternative & If(ag.PriceChange <> 0, " (" & ag.PriceChange & "kr)", String.Empty)
            ' The display text is also the dictionary key, so an entry with the same text and
            ' surcharge as an earlier one is left out.
            If Not changes.ContainsKey(t) Then texts.Add(t) : changes.Add(t, ag.PriceChange)
        Next
        For Each aa As ArticleAlternative In ol.Article.Alternatives
            Dim t = aa.Alternative & If(aa.PriceChange <> 0, " (" & aa.PriceChange & "kr)", String.Empty)
            If Not changes.ContainsKey(t) Then texts.Add(t) : changes.Add(t, aa.PriceChange)
        Next
        ' With no alternatives nothing is shown.
        If texts.Count = 0 Then Return
        Using slf As New GARSATOR.ButtonSelectForm(Of String)(texts, 100)
            slf.Text = ol.Description
            If slf.ShowDialog(Me) = DialogResult.OK Then
                If mSetup.AlternativesInPlInfo Then
                    ' Each choice is appended as a new line of text, so repeated choices
                    ' accumulate.
                    ol.PLInfo &= slf.SelectedItem & vbCrLf
                Else
                    ol.Info &= slf.SelectedItem & vbCrLf
                End If
                ' The surcharge is added to the current price: a line at 100 with 'Large (15kr)'
                ' becomes 115, and choosing it again makes 130.
                If changes(slf.SelectedItem) <> 0 Then ol.SetPrice(ol.Price + changes(slf.SelectedItem))
            End If
        End Using
    End Sub

    ' Alternativer
    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        If CurrentLine IsNot Nothing Then ShowAlternatives(CurrentLine)
        TextBox2.Select()
    End Sub

    ' Vareinfo
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        ' Hides the menu panel before acting; every menu button does the same.
        Panel1.Visible = False
        If CurrentLine IsNot Nothing Then ShowLineInfo(CurrentLine)
    End Sub

    ' Beregn priser på nytt
    Private Sub Button24_Click(sender As Object, e As EventArgs) Handles Button24.Click
        Panel1.Visible = False
        ' Asks only when there are lines, and then reloads every line's price.
        If mOrder.OrderLines.Count > 0 AndAlso ShowBox(My.Resources.OrdersLocalizedStrings.VerifyRecalc, My.Resources.OrdersLocalizedStrings.VerifyRecalc, True) = DialogResult.OK Then
            For Each ol As OrderLine In mOrder.OrderLines
                ol.ReloadPrice(True, False)
            Next
        End If
        TextBox2.Select()
    End Sub

    Private Sub _order_RecalcOrder(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Cancel on the confirmation cancels the order's recalculation; OK lets it go ahead.
        e.Cancel = ShowBox(My.Resources.OrdersLocalizedStrings.VerifyRecalc, My.Resources.OrdersLocalizedStrings.VerifyRecalc, True) = DialogResult.Cancel
    End Sub

    ' Redusert mva
    Private Sub CheckBox1_CheckStateChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckStateChanged
        TextBox2.Select()
    End Sub

    ' Alternativ pris: linjene får prisene på nytt
    Private Sub CheckBox2_Click(sender As Object, e As EventArgs) Handles CheckBox2.Click
        ' WriteValue pushes the new Checked state to the bound source before the loop, so the
        ' reloaded prices use it rather than the old state.
        CheckBox2.DataBindings("Checked").WriteValue()
        For Each ol As OrderLine In mOrder.OrderLines
            ol.ReloadPrice(False, False)
        Next
        TextBox2.Select()
    End Sub
#End Region

#Region "Kunde"
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode <> Keys.Enter Then Return
        e.SuppressKeyPress = True
        ' Enter commits the customer field through its binding at once instead of waiting for it
        ' to lose focus.
        TextBox1.DataBindings("Text").WriteValue()
        TextBox2.Select()
    End Sub

    ' Finn kunde
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Using ts As New Touch.TouchSearch(Of Customer)
            ts.Heading = My.Resources.OrdersLocalizedStrings.SearchCustomerHeading
            ts.StandardColumns = "CustomerNo,Name,MailingCity,Telephone"
            ts.RemoveFilterString = My.Resources.OrdersLocalizedStrings.SearchCustomerRemoveFilter
            If ts.ShowDialog(Me) = DialogResult.OK AndAlso ts.SelectedItem IsNot Nothing Then
                ' Cancelling, or OK with nothing picked, keeps the current customer.
                mOrder.Customer.ID = ts.SelectedItem.ID
            End If
        End Using
        TextBox2.Select()
    End Sub

    Private Sub mOrder_CustomerIsChanged(ByVal sender As Object) Handles mOrder.CustomerIsChanged
        ' The city is shown only for a stored customer other than the cash customer, and is blank
        ' otherwise.
        Label2.Text = If(mOrder.Customer.ID > 0 AndAlso mOrder.Customer.CustomerNo <> mSetup.CashCustomer, mOrder.Customer.MailingCity, String.Empty)
    End Sub

    ' Kundekort
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Panel1.Visible = False
        ' Reuses the order's loyalty-card handler, with the order itself as sender.
        mOrder_LoyaltyCardNoWanted(mOrder)
    End Sub

    Private Sub mOrder_LoyaltyCardNoWanted(ByVal sender As Object) Handles mOrder.LoyaltyCardNoWanted
        Using ti As New Touch.TouchInput(My.Resources.OrdersLocalizedStrings.LoyaltyCardNoWanted, My.Resources.OrdersLocalizedStrings.LoyaltyCardScanWanted, Nothing, Nothing)
            ' mLoyaltyInSync is set False after the dialog whether or not a number was entered.
            If ti.ShowDialog(Me) = DialogResult.OK Then mOrder.ExternalLoyalty = ti.Controls("Answer").Text.Trim
        End Using
        mLoyaltyInSync = False
    End Sub

    ' Referanse
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Panel1.Visible = False
        AskReference()
        TextBox2.Select()
    End Sub

    Private Function AskReference() As Boolean
        Using ti As New Touch.TouchInput(My.Resources.OrdersLocalizedStrings.AskOrderReference, My.Resources.OrdersLocalizedStrings.AskOrderReference, mOrder.Reference, Nothing)
            ' Cancelling returns False and leaves the reference unchanged; SaveCreditOrder stops
            ' when this happens.
            If ti.ShowDialog(Me) <> DialogResult.OK Then Return False
            mOrder.Reference = ti.Controls("Answer").Text.Trim
        End Using
        Return True
    End Function

    ' Ordremal
    Private Sub Button25_Click(sender As Object, e As EventArgs) Handles Button25.Click
        Panel1.Visible = False
        Using ts As New Touch.TouchSearch(Of OrderTemplate)
            ' Setting the template ID is all the button does; cancelling changes nothing.
            If ts.ShowDialog(Me) = DialogResult.OK AndAlso ts.SelectedItem IsNot Nothing Then mOrder.OrderTemplate.ID = ts.SelectedItem.ID
        End Using
        TextBox2.Select()
    End Sub
#End Region

#Region "Ordre"
    ''' <summary>
    ''' Før tømming: selgeren huskes. Etter: selger, kontantkunde, lager og frakt settes på nytt.
    ''' </summary>
    Private Sub mOrder_Clearing(ByVal sender As Object, ByVal e As ClearingEventArgs) Handles mOrder.Clearing
        ' Remembers the seller before the clear, so mOrder_Cleared can put them back.
        If mOrder.Employee.ID > 0 Then mLastEmployeeID = mOrder.Employee.ID
    End Sub

    Private Sub mOrder_Cleared(ByVal sender As Object, ByVal e As ClearedEventArgs) Handles mOrder.Cleared
        ' Without setup there are no defaults to apply, so the cleared order is left as it is.
        If mSetup Is Nothing Then Return
        If mLastEmployeeID > 0 Then mOrder.Employee.ID = mLastEmployeeID
        ' A non-zero per-user cash customer overrides the till's cash customer.
        mOrder.Customer.CustomerNo = If(mSetup.UserCashCustomer = 0, mSetup.CashCustomer, mSetup.UserCashCustomer)
        mOrder.Location.ID = mSetup.LocationID
        mOrder.ShippingMethod.ID = mSetup.ShippingMethodId
        mOrder.AlternativeTax = mSetup.DefaultAlternativeTax
        mLoyaltyInSync = False
    End Sub

    ''' <summary>
    ''' Ny ordre. Ulagrede endringer må bekreftes.
    ''' </summary>
    Friend Function NewOrder() As Boolean
        ' Asks only when the order is changed and has lines; a changed order with no lines is
        ' cleared silently. Returns False when the cashier declines.
        If mOrder.IsChanged AndAlso mOrder.OrderLines.Count > 0 Then
            If ShowBox("Ordren har endrede linjer." & vbCrLf & vbCrLf & "Er du sikker på at du vil avbryte?", "Er du sikker?", True) = DialogResult.Cancel Then Return False
        End If
        mOrder.Clear()
        If Not String.IsNullOrEmpty(mNewOrderFavouriteCommand) Then
            ' The commands are separated by ';;' and run in order after the clear:
            ' '%K100;;%%rShop' sets customer 100, then reference Shop.
            For Each cmd As String In Split(mNewOrderFavouriteCommand, ";;")
                ExecuteCommand(cmd)
            Next
        End If
        Return True
    End Function

    ' Ny ordre
    Private Sub Button30_Click(sender As Object, e As EventArgs) Handles Button30.Click
        Panel1.Visible = False
        NewOrder()
        TextBox2.Select()
    End Sub

    ' Slett ordre / angre endringer
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' An unsaved order (ID 0) is dropped through NewOrder unless the seller has DenyDelete and
        ' it has lines; a saved order is cleared and its ID assigned again instead.
        If mOrder.ID = 0 Then
            If mOrder.Employee.DenyDelete > 0 AndAlso mOrder.OrderLines.Count > 0 Then
                ShowBox("Du har ikke rettigheter til å slette eller avbryte ordre." & vbCrLf & vbCrLf & "Du må evt. parkere ordren...", My.Resources.OrdersLocalizedStrings.CancelOrder, False)
            Else
                NewOrder()
            End If
        ElseIf ShowBox("Vil du angre endringene på ordren?", My.Resources.OrdersLocalizedStrings.CancelChanges, True) = DialogResult.OK Then
            ' Clear resets the order, so the ID is kept in a local and assigned again afterwards.
            Dim id = mOrder.ID
            mOrder.Clear()
            mOrder.ID = id
        End If
        TextBox2.Select()
    End Sub

    ''' <summary>
    ''' Parkerer ordren (OrderType 0) eller, uten linjer, henter en parkert ordre.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' With NewSaveGetButton any order with lines is parked, without it only a changed one; an
        ' empty or unchanged order makes the button fetch a parked order instead.
        If mOrder.OrderLines.Count > 0 AndAlso (mSetup.NewSaveGetButton OrElse mOrder.IsChanged) Then
            ParkOrder()
        Else
            GetParkedOrder()
        End If
        TextBox2.Select()
    End Sub

    Friend Function ParkOrder() As Integer
        ' An invalid order is neither parked nor cleared, and 0 is returned.
        If Not mOrder.IsValid Then
            ShowBox(mOrder.Error, My.Resources.OrdersLocalizedStrings.ParkOrder, False)
            Return 0
        End If
        ' The order is saved with the parked type and then cleared, and the stored ID is returned.
        mOrder.SetOrderType(OrderType.Parked)
        mOrder.Save()
        Dim id = mOrder.ID
        mOrder.Clear()
        Return id
    End Function

    Private Sub GetParkedOrder()
        ' Newest parked orders come first.
        Using ts As New Touch.TouchSearch(Of Order)(New SmartList(Of Order)("OrderType=0 order by OrderID desc"))
            ts.Heading = My.Resources.OrdersLocalizedStrings.GetParkedOrdersHeading
            ts.StandardColumns = "ID,OrderDate,Customer.Name,Employee.Name,Reference,Amount"
            If ts.ShowDialog(Me) = DialogResult.OK AndAlso ts.SelectedItem IsNot Nothing Then SetOrderId(ts.SelectedItem.ID)
        End Using
    End Sub

    ''' <summary>
    ''' Lagrer ordren som kredittordre (OrderType 2), eller åpner en lagret ordre når det ikke er
    ''' noe å lagre.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        ' The same test as parking: save when there is something to save, otherwise open a stored
        ' order.
        If mOrder.OrderLines.Count > 0 AndAlso (mSetup.NewSaveGetButton OrElse mOrder.IsChanged) Then
            ' The credit favourite commands run before the checks in SaveCreditOrder, so they can
            ' still set the customer or reference.
            RunCommands(mCreditFavouriteCommand)
            SaveCreditOrder()
        Else
            Using ts As New Touch.TouchSearch(Of Order)(New SmartList(Of Order)("OrderType=2 order by OrderID desc"))
                ts.Heading = My.Resources.OrdersLocalizedStrings.OpenOrder
                ts.StandardColumns = "ID,OrderDate,Customer.Name,Employee.Name,Reference,Amount"
                If ts.ShowDialog(Me) = DialogResult.OK AndAlso ts.SelectedItem IsNot Nothing Then SetOrderId(ts.SelectedItem.ID)
            End Using
        End If
        TextBox2.Select()
    End Sub

    Friend Function SaveCreditOrder() As Integer
        ' An order on the till's cash customer cannot be saved this way; 0 is returned.
        If mOrder.Customer.CustomerNo = mSetup.CashCustomer Then
            ShowBox("En kredittordre må ha en kunde", My.Resources.OrdersLocalizedStrings.SaveOrder, False)
            Return 0
        End If
        ' When the setup requires a reference and none is set, the cashier is asked, and
        ' cancelling aborts with 0.
        If mSetup.AskReference AndAlso String.IsNullOrEmpty(mOrder.Reference) AndAlso Not AskReference() Then Return 0
        ' The type is set before IsValid, so validation sees the order as it will be saved.
        mOrder.SetOrderType(OrderType.OrderTemplate)
        If Not mOrder.IsValid Then
            ShowBox(mOrder.Error, My.Resources.OrdersLocalizedStrings.SaveOrder, False)
            Return 0
        End If
        mOrder.Save()
        Dim id = mOrder.ID
        Label4.Text = My.Resources.OrdersLocalizedStrings.LastCreditSale & ": " & id
        ' mLastOrderSpecId is the order that crediting the last sale and the receipt copy use.
        mLastOrderSpecId = id
        mOrder.Clear()
        Return id
    End Function

    Private Sub RunCommands(ByVal Commands As String)
        ' Null or empty command text runs nothing.
        If String.IsNullOrEmpty(Commands) Then Return
        For Each cmd As String In Split(Commands, ";;")
            ExecuteCommand(cmd)
        Next
    End Sub

    ''' <summary>
    ''' Betaling: betalingsbildet tar imot betalingene; kontantsalget lagres så med linjene.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' mPaymentFormShown blocks a second payment dialog while one is open, and the Finally
        ' resets it even when the form throws.
        If mOrder.OrderLines.Count = 0 OrElse mPaymentFormShown Then Return
        If Not mOrder.IsValid Then
            ShowBox(mOrder.Error, My.Resources.OrdersLocalizedStrings.PaymentSummaryToPay, False)
            Return
        End If
        ' Cash favourite commands run after validation and before the payment form opens.
        RunCommands(mCashFavouriteCommand)
        mPaymentFormShown = True
        Try
            Using frm As New CashOrderPaymentForm(mOrder, mSetup, mCashMachine)
                ' Only OK from the payment form saves the sale; cancelling keeps the order open.
                If frm.ShowDialog(Me) = DialogResult.OK Then SaveCashOrder()
            End Using
        Finally
            mPaymentFormShown = False
        End Try
        TextBox2.Select()
    End Sub

    ''' <summary>
    ''' Lagrer ordren som kontantsalg (OrderType 1) med linjer og betalinger, skriver kvitteringen
    ''' på kvitteringsskriveren og gir en ny ordre. Svarer med ordrenummeret.
    ''' </summary>
    Friend Function SaveCashOrder() As Integer
        mOrder.SetOrderType(OrderType.Normal)
        ' The invoice date is the local time of the save.
        mOrder.InvoiceDate = Date.Now
        mOrder.Save()
        Dim id = mOrder.ID
        If Not String.IsNullOrEmpty(mSetup.CashPrinter) Then
            Try
                ' The receipt is printed from an Order loaded by the saved ID, with the terminal's
                ' receipt text from the till's order added.
                Dim pco As New PrintCashOrder With {.Order = New Order(id)}
                ' Kortterminalens kvittering ligger bare på ordren i kassen.
                pco.Order.AddRecieptText(mOrder.RecieptText)
                pco.Print(mSetup.CashPrinter, False)
            Catch ex As Exception
                ' A print failure is shown but does not undo the saved sale.
                ShowBox(ex.Message, "Kvitteringen ble ikke skrevet ut", False)
            End Try
        End If
        ' The labels are filled before Clear, so the amount is that of the sale just saved.
        Label4.Text = My.Resources.OrdersLocalizedStrings.LastSale & ": " & mOrder.Amount.ToString("n")
        Label1.Text = My.Resources.OrdersLocalizedStrings.OrderNo & " " & id
        mLastOrderSpecId = id
        mOrder.Clear()
        Return id
    End Function

    ' Siste salg
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        OpenLastOrder()
        TextBox2.Select()
    End Sub

    ' Krediter siste salg: en ny ordre med siste salgs linjer med motsatt antall
    Private Sub Button32_Click(sender As Object, e As EventArgs) Handles Button32.Click
        Panel1.Visible = False
        ' Needs a last sale, confirmation, and NewOrder returning True, which it does not when the
        ' cashier keeps unsaved lines.
        If mLastOrderSpecId > 0 AndAlso ShowBox(My.Resources.OrdersLocalizedStrings.VerifyCreditLastSale, My.Resources.OrdersLocalizedStrings.LastSale, True) = DialogResult.OK AndAlso NewOrder() Then
            Dim last As New Order(mLastOrderSpecId)
            ' Only the customer ID is copied from the last sale.
            mOrder.Customer.ID = last.Customer.ID
            For Each ol As OrderLine In last.OrderLines
                ' Each line is cloned and given the new order as parent before it is added.
                Dim c = ol.Clone
                c.SetParent(mOrder)
                mOrder.OrderLines.Add(c)
                ' The count is negated after the line is added, so a line of 3 becomes -3.
                c.Count = -ol.Count
            Next
        End If
        TextBox2.Select()
    End Sub

    ' Kopi av kvittering
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        Panel1.Visible = False
        If mLastOrderSpecId > 0 Then
            Dim pco As New PrintCashOrder With {.Order = New Order(mLastOrderSpecId)}
            ' The copy is printed under the current seller and the employee's current days-taking
            ' group.
            pco.PrintCopy(mSetup.CashPrinter, mOrder.Employee.ID, mOrder.Employee.Name, DaysTakingGroup.GetCurrentDtg(mEmployeeDtg).ID)
        End If
        TextBox2.Select()
    End Sub

    ' Åpne skuff
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Panel1.Visible = False
        ' Only a drawer that reports it opened is logged.
        If CashDrawer.OpenDrawer() Then
            Log.WriteLog(LogTypeEnum.KasseskuffPn, My.Computer.Name, My.User.Name, 0, mOrder.Employee.ID, mOrder.Employee.Name, 0, 0, "Skuff åpnet", 0, DaysTakingGroup.GetCurrentDtg(mEmployeeDtg).ID, True, Nothing)
        End If
        TextBox2.Select()
    End Sub

    ' Slå sammen ordre med samme referanse: de andre lagrede ordrene med referansen flyttes hit
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        Panel1.Visible = False
        ' Needs a reference on the order; cancelling the prompt ends it.
        If String.IsNullOrEmpty(mOrder.Reference) OrElse ShowBox(My.Resources.OrdersLocalizedStrings.MergeOrdersWithSameReference, mOrder.Reference, True) = DialogResult.Cancel Then Return
        ' Uses the same OrderType=2 filter as the open-order search, excluding this order; single
        ' quotes in the reference are doubled for the SQL literal, so A'B becomes A''B.
        Dim others As New SmartList(Of Order)("OrderType=2 and OrderID<>" & mOrder.ID & " and Reference='" & mOrder.Reference.Replace("'", "''") & "'")
        For Each o As Order In others
            For Each ol As OrderLine In o.OrderLines
                Dim c = ol.Clone
                c.SetParent(mOrder)
                mOrder.OrderLines.Add(c)
            Next
            ' Each other order is deleted after its lines are copied here.
            o.Delete()
        Next
        TextBox2.Select()
    End Sub

    ' Lukk kassen
    Private Sub Button33_Click(sender As Object, e As EventArgs) Handles Button33.Click
        Panel1.Visible = False
        Me.Close()
    End Sub

    Private Sub Panel1_Click(sender As Object, e As EventArgs) Handles Panel1.Click
        ' A click on the panel background closes the menu.
        Panel1.Visible = False
        TextBox2.Select()
    End Sub
#End Region

#Region "Kommandoer"
    Private Sub ExecuteCommandButton(ByVal sender As Object, ByVal e As Touch.CommandToExecuteEventArgs)
        ' Button commands go through the same parser as typed ones.
        ExecuteCommand(e.Text)
        TextBox2.Select()
    End Sub

    ''' <summary>
    ''' Favorittenes kommandospråk. En kommando uten %-forstavelse er et varenr (med "antall*").
    ''' %K&lt;kundenr&gt; (kundens favoritt og kundeetikett) setter kunden, %Hg[,t] viser favorittgruppe g
    ''' med fane t (som i PriceCheckForm), %%d&lt;ordrenr&gt; åpner ordren, %%e&lt;ansattnr&gt; setter
    ''' selgeren, %%r&lt;tekst&gt; setter referansen, %%p&lt;pris&gt; og %%a&lt;antall&gt; og
    ''' %%%&lt;rabatt&gt; endrer siste linje, %%n gir ny ordre, %%k parkerer, %%s lagrer
    ''' kredittordre.
    ''' </summary>
    Friend Sub ExecuteCommand(ByVal Command As String)
        If String.IsNullOrWhiteSpace(Command) Then Return
        Command = Command.Trim
        If Command.StartsWith("%K") Then
            ' %K needs a whole number after it; '%K1001' sets CustomerNo 1001, and anything else
            ' changes nothing.
            If Integer.TryParse(Command.Substring(2), Nothing) Then mOrder.Customer.CustomerNo = CInt(Command.Substring(2))
            Return
        ElseIf Command.StartsWith("%H") Then
            ' '%H3,2' gives group 3 and tab 2; missing or unparseable parts stay 0.
            Dim gt = Command.Substring(2).Split(","c)
            Dim group, tab As Integer
            Integer.TryParse(gt(0), group)
            If gt.Length > 1 Then Integer.TryParse(gt(1), tab)
            ' Groups outside 0 to 20 are ignored, and the favourites are refilled only when the
            ' group changes; the tab is selected either way.
            If group >= 0 AndAlso group <= 20 AndAlso group <> Favourites1.Group Then
                Favourites1.Group = group
                Favourites1.Fill()
            End If
            Favourites1.SelectTab(tab)
            Return
        ElseIf Not Command.StartsWith("%%") OrElse Command.Length < 3 Then
            AddArticle(Command)
            Return
        End If
        ' The letter after %% picks the action and the trimmed rest is its argument: '%%a5' sets
        ' count 5 on the last line.
        Dim arg = Command.Substring(3).Trim
        Dim number As Decimal
        ' Price, count and discount act on LastLine, not on the grid selection, and do nothing
        ' when there are no lines.
        Dim last = LastLine
        ' The letter is matched without regard to case.
        Select Case Char.ToLower(Command(2))
            Case "d"c
                If Integer.TryParse(arg, Nothing) Then
                    ' %%d clears without the unsaved-changes prompt that NewOrder gives, then
                    ' opens the given order.
                    mOrder.Clear()
                    SetOrderId(CInt(arg))
                End If
            Case "e"c
                If Integer.TryParse(arg, Nothing) Then SetEmployee(CInt(arg))
            Case "r"c
                mOrder.Reference = arg
            Case "p"c
                If last IsNot Nothing AndAlso Decimal.TryParse(arg, number) Then last.SetPrice(number)
            Case "a"c
                If last IsNot Nothing AndAlso Decimal.TryParse(arg, number) Then last.Count = number
            Case "%"c
                If last IsNot Nothing AndAlso Decimal.TryParse(arg, number) Then last.Discount = number
            Case "n"c
                NewOrder()
            Case "k"c
                ParkOrder()
            Case "s"c
                SaveCreditOrder()
            Case Else
                ShowBox("Ukjent kommando: " & Command, "Favoritt", False)
        End Select
    End Sub
#End Region

End Class
