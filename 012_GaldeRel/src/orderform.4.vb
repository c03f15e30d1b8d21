' Prepares the order entry form for one order and keeps its displays in step as the order changes.
' The Load handler creates the setup and order objects, then restores the window placement, starts
' optional devices (cash machine, scale, pole display, customer screen) and binds the grid, text
' boxes and labels to the order and its lines. Load also subscribes the other handlers shown here,
' so Load must run before any of them. The PropertyChanged handlers rewrite the optional total
' labels that Load creates. Orderline_Added opens dialogs for new lines, and FocusChangedOrderLine
' keeps grid position, button captions, the pole display and the shared fields
' mLastOrderLineChange and mLoyaltyInSync current after each change to the list.
Imports PELLANOR
Imports PELLANOR.PCK
Imports PCKBO
Imports System.Threading
Imports System.Windows.Forms
Imports MobilePayment
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Data
Imports Touch
Imports GARSATOR
Imports MessageBox = System.Windows.Forms.MessageBox
Imports ComponentModel = System.ComponentModel

Partial Public Class orderform
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

#Region "Events"
    ''' <summary>
    ''' Nothing runs in design mode, so the designer never reads setup or touches devices. mSetup is
    ''' created first because almost every later step reads it, and mOrder must exist before any
    ''' binding refers to it.
    ''' </summary>
    Private Sub orderform_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Not (Me.DesignMode) Then
            mSetup = New PCKBO.Setup
            Dim Monitor As Rectangle

            'Sett eventuell starlocation basert på det som er lagret i settings
            If Not My.Settings.OrderFormLocation.IsEmpty Then
                ' A saved location is used only if it lies inside a working area. It is also
                ' skipped when it falls on the customer screen. CustomerScreenNo is 1-based, so
                ' with two screens and CustomerScreenNo = 2, a saved point on the second screen is
                ' ignored and the form opens at its default place.
                Monitor = Screen.GetWorkingArea(My.Settings.OrderFormLocation)
                If Monitor.Contains(My.Settings.OrderFormLocation) Then
                    If mSetup.CustomerScreenNo <= 0 OrElse mSetup.CustomerScreenNo > Screen.AllScreens.Length OrElse Not Screen.FromPoint(My.Settings.OrderFormLocation).Equals(Screen.AllScreens(mSetup.CustomerScreenNo - 1)) Then
                        Me.Location = My.Settings.OrderFormLocation
                        ' The saved size is only applied together with a saved location that was
                        ' accepted.
                        If Not My.Settings.OrderFormSize.IsEmpty Then Me.Size = My.Settings.OrderFormSize
                    End If
                End If
            End If
            If My.Settings.OrderFormMaximized Then Me.WindowState = FormWindowState.Maximized

            ' Register MessageFilter
            Application.AddMessageFilter(Me)

            ' The setting is in seconds and the timer takes milliseconds, so 300 gives 300000 ms.
            ' Zero or a negative value falls back to 240 minutes, which is 14400000 ms.
            If mSetup.InactivityTimer > 0 Then
                InactivityTimer = New System.Timers.Timer(mSetup.InactivityTimer * 1000)
            Else
                InactivityTimer = New System.Timers.Timer(CLng(1000 * 60 * 240))
            End If
            InactivityTimer.Enabled = True

            'Sett eventuelle hurtigknapper
            mCashFavouriteCommand = Touch.ShortCuts.GetSpecialButton(Touch.ShortCuts.ButtonType.cmdCash)
            mCreditFavouriteCommand = Touch.ShortCuts.GetSpecialButton(Touch.ShortCuts.ButtonType.cmdCredit)
            mNewOrderFavouriteCommand = Touch.ShortCuts.GetSpecialButton(Touch.ShortCuts.ButtonType.cmdNewOrder)

            'Sett opp eventuell kontantautomat
            If mSetup.CashMachineType > 0 Then
                mCashMachine = New PCKBO.CashMachine
                ' If Init fails, the field is set back to Nothing and the form runs without a cash
                ' machine after showing the device message.
                If Not mCashMachine.Init(mSetup.CashMachineType, mSetup.CashMachineConString) Then
                    MessageBox.Show("Kunne ikke starte kontantautomaten, benytter normal kasse." & vbCrLf & vbCrLf & "(" & CStr(mCashMachine.Message) & ")", "Melding fra kontantautomat", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    mCashMachine = Nothing
                End If
            End If

            PCKBO.Vensafe.Refresh()

            ' Grid cells whose value is null are drawn with no placeholder value.
            DataGridView1.DefaultCellStyle.NullValue = Nothing

            ' Hiding the favourites panel frees 261 pixels. The grid grows by that amount and
            ' every control below it moves down by the same amount, so the layout keeps its gaps.
            If mSetup.HideFavourites Then
                Favourites1.Hide()
                DataGridView1.Height += 261
                GroupBox1.Top += 261
                CheckBox2.Top += 261
                ShortCuts1.Top += 261
                GroupBox2.Top += 261
            End If

            'Fixes time
            TimeCheck.CheckTime()

            mOrder = New PCKBO.Order

            ' The article-not-found handler is attached only if at least one definition has both a
            ' server and a database. If none does, the list is emptied so no incomplete
            ' definitions remain.
            If mExternalDatabases.Count > 0 Then
                Dim aOK As Boolean = False
                For Each aDefinition As PCKBO.ExternalDatabase In mExternalDatabases
                    If Not String.IsNullOrWhiteSpace(aDefinition.Server) AndAlso Not String.IsNullOrWhiteSpace(aDefinition.Database) Then
                        aOK = True
                        Exit For
                    End If
                Next
                If aOK Then
                    AddHandler mOrder.CreateArticleNotFound, AddressOf mOrder_CreateArticleNotFound
                Else
                    mExternalDatabases.Clear()
                End If
            End If

            CheckBox1.Visible = mSetup.ShowReducedVatButton
            CheckBox1.Text = mSetup.ReducedVatName
            CheckBox2.Text = Setup.SharedAlternativePriceName
            CheckBox2.Visible = mSetup.ShowAlternativePrice

            ' These are two-way bindings to Visible, so ticking CheckBox3 or CheckBox4 shows or
            ' hides the panel or the keyboard, and hiding them from code unticks the box.
            CheckBox3.DataBindings.Add("Checked", Panel1, "Visible", True, DataSourceUpdateMode.OnPropertyChanged)
            CheckBox4.DataBindings.Add("Checked", NewKeyboard1, "Visible", True, DataSourceUpdateMode.OnPropertyChanged)
            Button21.Visible = mSetup.ShowAlternativesButton

            'Setter logo
            If String.IsNullOrEmpty(mSetup.DashboardCode) Then
                PictureBox1.Image = mSetup.Logo
            Else
                PictureBox1.Visible = False
                Dim aDashBoard As New Dashboard
                aDashBoard.Width = PictureBox1.Width
                aDashBoard.Height = PictureBox1.Height
                aDashBoard.Location = PictureBox1.Location
                aDashBoard.Anchor = PictureBox1.Anchor
                aDashBoard.Code = mSetup.DashboardCode
                ' Only dashboard codes starting with "local" (any case) get a department. The
                ' configured department is used first, then the standard department. If both IDs
                ' are 0 or less, no department is set.
                If aDashBoard.Code.ToLower.StartsWith("local") Then
                    If mSetup.Department.ID > 0 Then
                        aDashBoard.DepartmentId = mSetup.Department.ID
                    ElseIf mSetup.StandardDepartment.ID > 0 Then
                        aDashBoard.DepartmentId = mSetup.StandardDepartment.ID
                    End If
                End If
                aDashBoard.LicenceNo = CInt(Setup.SharedLicenceNo)
                Me.Controls.Add(aDashBoard)
            End If

            If mSetup.WeightInUse Then
                PCKBO.Weight.Init(mSetup.WeightPort, mSetup.WeightBaudRate, mSetup.WeightParity, mSetup.WeightBits, mSetup.WeightStopBits, mSetup.WeightHandShake, mSetup.WeightMinValue, mSetup.WeightStartPos, mSetup.WeightLength, mSetup.WeightDecimalSeparator, mSetup.WeightCommand, mSetup.WeightFactor, mSetup.WeightSendSuffix, mSetup.WeightReceiveTerminator, mSetup.WeightReadTimeout, mSetup.WeightReadRetries)
            End If

            ' Field1OrderForm names a property to show in TextBox5. An "orderlines." prefix (11
            ' characters, any case) means a property of the current order line, and Substring(11)
            ' strips it: "OrderLines.Note" becomes "Note". Property lookups ignore case.
            If mSetup.Field1OrderForm <> String.Empty Then
                If mSetup.Field1OrderForm.ToLower.StartsWith("orderlines.") Then
                    If PCKBO.Order.GetItemProperties(GetType(OrderLine)).Find(mSetup.Field1OrderForm.Substring(11), True) Is Nothing Then
                        MessageBox.Show(String.Format(My.Resources.OrdersLocalizedStrings.OrderFieldNotFound, mSetup.Field1OrderForm), My.Resources.LocalizedStrings.ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        ' TextBox2 is narrowed to end 12 pixels before TextBox5, so both fit on
                        ' the same row.
                        TextBox2.Width = TextBox5.Left - TextBox2.Left - 12
                        TextBox5.Visible = True
                        ' Binding to the OrderLines list makes TextBox5 follow the line at the
                        ' list's current position, which FocusChangedOrderLine moves.
                        TextBox5.DataBindings.Add("Text", mOrder.OrderLines, mSetup.Field1OrderForm.Substring(11))
                    End If
                Else
                    If PCKBO.Order.GetItemProperties(GetType(Order)).Find(mSetup.Field1OrderForm, True) Is Nothing Then
                        MessageBox.Show(String.Format(My.Resources.OrdersLocalizedStrings.OrderFieldNotFound, mSetup.Field1OrderForm), My.Resources.LocalizedStrings.ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ElseIf mSetup.Field1OrderForm.Trim.ToLower = "id" Then
                        MessageBox.Show(String.Format(My.Resources.OrdersLocalizedStrings.OrderFieldNotValid, mSetup.Field1OrderForm), My.Resources.LocalizedStrings.ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        TextBox2.Width = TextBox5.Left - TextBox2.Left - 12
                        TextBox5.Visible = True
                        TextBox5.DataBindings.Add("Text", mOrder, mSetup.Field1OrderForm)
                    End If
                End If
            End If

            If mSetup.DisplayInUse Then
                PCKBO.Display.Init(mSetup.DisplayComPort, mSetup.DisplayBaudRate, mSetup.DisplayWidth, mSetup.DisplayInitHexString, mSetup.DisplayHomeHexString, mSetup.DisplayHandskake)
                PCKBO.Display.WriteSenter(mSetup.DisplayWelcomeLine1, mSetup.DisplayWelcomeLine2)
            End If

            If mSetup.LoginName <> String.Empty Then
                ' The title is bound to the order ID, and null shows as 0. In the format string
                ' the quoted parts are literal text, and the single 0 outside quotes is the digit
                ' placeholder. So ID 57 gives "Ordre 57 - <today> - <login> ...". The date is
                ' fixed when the form loads.
                Me.DataBindings.Add("Text", mOrder, "ID", True, DataSourceUpdateMode.Never, 0, "'Ordre '0' - " & Date.Today.ToShortDateString & " - " & mSetup.LoginName & "                   (For hjelp ring din forhandler " & mSetup.DitributorName & " på " & mSetup.DistributorPhone & ")'")
            Else
                Me.DataBindings.Add("Text", mOrder, "ID", True, DataSourceUpdateMode.Never, 0, "'Ordre '0' - " & Date.Today.ToShortDateString & " - " & mSetup.Name & ", " & mSetup.MailingCity & "                   (For hjelp ring din forhandler " & mSetup.DitributorName & " på " & mSetup.DistributorPhone & ")'")
            End If

            mOrder.Customer.SetDenyCreate(True)
            If mSetup.UserCashCustomer = 0 Then
                ' A nonzero UserCashCustomer takes precedence over the general cash customer
                ' number.
                mOrder.Customer.CustomerNo = mSetup.CashCustomer
            Else
                mOrder.Customer.CustomerNo = mSetup.UserCashCustomer
            End If

            mOrder.ShippingMethod.ID = mSetup.ShippingMethodId
            If mSetup.AskRecalc Then AddHandler mOrder.RecalcOrder, AddressOf _order_RecalcOrder
            ' Columns are not generated, so the grid uses only its designed columns, which later
            ' code finds by the names "Price", "Amount" and "Description".
            DataGridView1.AutoGenerateColumns = False
            DataGridView1.DataSource = mOrder.OrderLines

            ' Juster vis varene eks mva hvis vi skal det
            If mSetup.ShowExVat Then
                DataGridView1.Columns("Price").DataPropertyName = "NetPrice"
                DataGridView1.Columns("Price").HeaderText = My.Resources.OrdersLocalizedStrings.NetPrice
                DataGridView1.Columns("Amount").DataPropertyName = "NetAmount"
                DataGridView1.Columns("Amount").HeaderText = My.Resources.OrdersLocalizedStrings.NetAmount
                Label12.DataBindings.Add("Text", mOrder, "NetAmount", True, DataSourceUpdateMode.OnValidation, String.Empty, "n")
            Else
                DataGridView1.Columns("Price").HeaderText = My.Resources.OrdersLocalizedStrings.Price
                DataGridView1.Columns("Price").HeaderCell.Style.Font = New Font(DataGridView1.Columns("Amount").DefaultCellStyle.Font, FontStyle.Bold)
                DataGridView1.Columns("Amount").HeaderText = My.Resources.OrdersLocalizedStrings.Amount
                DataGridView1.Columns("Amount").HeaderCell.Style.Font = New Font(DataGridView1.Columns("Amount").DefaultCellStyle.Font, FontStyle.Bold)
                Label12.DataBindings.Add("Text", mOrder, "Amount", True, DataSourceUpdateMode.OnValidation, String.Empty, "n")
                mOrder.SetUseGrossPrice(True)
            End If
            CheckBox2.DataBindings.Add("Checked", mOrder, "UseAlternativePrice")
            ' Add returns the Binding itself, so the BindingComplete handler is attached to the
            ' customer number binding only.
            AddHandler TextBox1.DataBindings.Add("Text", mOrder.Customer, "CustomerNo", True).BindingComplete, AddressOf BindingComplete
            TextBox3.DataBindings.Add("Text", mOrder.Customer, "Name", False, DataSourceUpdateMode.Never)
            TextBox2.Select()

            ' The list handlers are subscribed after the grid and the bindings are set up, so they
            ' fire only for changes made after loading.
            AddHandler mOrder.OrderLines.ListChanged, AddressOf FocusChangedOrderLine
            AddHandler mOrder.OrderLines.NewAdded, AddressOf Orderline_Added
            AddHandler Favourites1.CommandToExecute, AddressOf ExecuteCommandButton
            AddHandler ShortCuts1.CommandToExecute, AddressOf ExecuteCommandButton

            ' Favourites and ShortCuts share one group and send commands to the same handler. Each
            ' returns focus to the article box after a command.
            Favourites1.Group = mSetup.FavoutitesGroup
            Favourites1.Fill()
            Favourites1.ControlToSetInFocus = TextBox2
            ShortCuts1.Group = mSetup.FavoutitesGroup
            ShortCuts1.Fill()
            ShortCuts1.ControlToSetInFocus = TextBox2

            CheckBox1.DataBindings.Add("Checked", mOrder, "AlternativeTax")
            TextBox4.DataBindings.Add("Text", mOrder.Employee, "Name", False, DataSourceUpdateMode.Never)
            mOrder.SetDoNotMergeLines(mSetup.DoNotMergeOrderLines)

            mOrder.Location.ID = mSetup.LocationID
            mOrder.AlternativeTax = mSetup.DefaultAlternativeTax

            'Setter opp layout på eventuell ordretotalboksen
            If mSetup.OrderTotalLayout > 0 Then
                OTS1 = New Label
                OTS1.Text = My.Resources.OrdersLocalizedStrings.Vat
                OTS1.Left = Label11.Left
                OTS1.Top = Label11.Bottom + 4
                OTS1.AutoSize = True
                OTS1.Font = My.Settings.DefaultFont
                OTS1.ForeColor = System.Drawing.SystemColors.ControlText
                GroupBox2.Controls.Add(OTS1)

                OTS2 = New Label
                OTS2.Left = Label12.Left
                OTS2.Width = Label12.Width
                OTS2.Top = OTS1.Top
                OTS2.Height = OTS1.Height
                OTS2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
                OTS2.Font = My.Settings.DefaultFont
                OTS2.ForeColor = System.Drawing.SystemColors.ControlText
                GroupBox2.Controls.Add(OTS2)
                OTS2.BringToFront()

                OTS3 = New Label
                OTS3.Left = OTS1.Left
                OTS3.Top = OTS1.Bottom + 4
                OTS3.Text = My.Resources.OrdersLocalizedStrings.VatEx
                OTS3.AutoSize = True
                OTS3.Font = My.Settings.DefaultFont
                OTS3.ForeColor = System.Drawing.SystemColors.ControlText
                GroupBox2.Controls.Add(OTS3)

                OTS4 = New Label
                OTS4.Left = OTS2.Left - 20
                OTS4.Width = OTS2.Width + 20
                OTS4.Top = OTS3.Top
                OTS4.Height = OTS3.Height
                OTS4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
                OTS4.Font = My.Settings.DefaultFont
                OTS4.ForeColor = System.Drawing.SystemColors.ControlText
                GroupBox2.Controls.Add(OTS4)

                GroupBox2.Height = OTS4.Bottom + 4

                Select Case mSetup.OrderTotalLayout
                    ' VAT goes in OTS2. OTS4 shows the total the grid does not show: gross when
                    ' the grid is net, net when the grid is gross.
                    Case PCKBO.OrderTotalLayout.SyreNex
                        OTS2.DataBindings.Add("Text", mOrder, "VatAmount", True, DataSourceUpdateMode.Never, String.Empty, "n")
                        If mSetup.ShowExVat Then
                            OTS3.Text = My.Resources.OrdersLocalizedStrings.VatInc
                            OTS4.DataBindings.Add("Text", mOrder, "Amount", True, DataSourceUpdateMode.Never, String.Empty, "n")
                        Else
                            OTS4.DataBindings.Add("Text", mOrder, "NetAmount", True, DataSourceUpdateMode.Never, String.Empty, "n")
                        End If
                    Case PCKBO.OrderTotalLayout.SyreNexContribution
                        OTS1.Text = My.Resources.OrdersLocalizedStrings.Contribution
                        OTS2.DataBindings.Add("Text", mOrder, "NetIncome", True, DataSourceUpdateMode.Never, String.Empty, "n")
                        OTS3.Text = My.Resources.OrdersLocalizedStrings.Margin
                        OTS4.DataBindings.Add("Text", mOrder, "NetCoverage", True, DataSourceUpdateMode.Never, String.Empty, "0.0")
                    ' Each value label shows two figures here, so the labels are not bound. They
                    ' are filled by a PropertyChanged handler instead, and the handler chosen
                    ' matches the total already shown by Label12.
                    Case PCKBO.OrderTotalLayout.SyreNexVatContribution
                        OTS3.Text = My.Resources.OrdersLocalizedStrings.Contribution & "/" & My.Resources.OrdersLocalizedStrings.Margin
                        If mSetup.ShowExVat Then
                            OTS1.Text = My.Resources.OrdersLocalizedStrings.Vat & "/" & My.Resources.OrdersLocalizedStrings.VatInc
                            AddHandler mOrder.PropertyChanged, AddressOf UpdateComboOrderSpec
                        Else
                            OTS1.Text = My.Resources.OrdersLocalizedStrings.Vat & "/" & My.Resources.OrdersLocalizedStrings.VatEx
                            AddHandler mOrder.PropertyChanged, AddressOf UpdateComboOrderSpecNet
                        End If
                    ' Only OTS2 is filled, by the count handler. OTS3 is blanked and OTS4 stays
                    ' unbound and empty.
                    Case PCKBO.OrderTotalLayout.SyreNexCount
                        OTS1.Text = "Antall enheter"
                        AddHandler mOrder.PropertyChanged, AddressOf UpdateCountOrderSpec
                        OTS3.Text = ""
                End Select
            End If

            ' Enter in the grid sends focus back to the article box only for the Article setting.
            ' Other values leave the grid's own behaviour.
            Select Case mSetup.DataGridViewEnterKeyCashOrder
                Case PCKBO.DataGridViewEnterKeyCashOrder.Article
                    Me.DataGridView1.ControlToFocusOnEnter = Me.TextBox2
            End Select

            ' Sorting is turned off so grid rows stay in list order. FocusChangedOrderLine relies
            ' on this when it uses CurrentRow.Index as an index into mOrder.OrderLines.
            For Each aColumn As DataGridViewColumn In DataGridView1.Columns
                aColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            Monitor = Screen.GetWorkingArea(Me.Location)
            ' On working areas under 700 pixels high, the logo is hidden and the form fills the
            ' screen height with a minimum of 600. The side buttons are packed into three rows at
            ' 51, 115 and 179, each 64 pixels apart.
            If Monitor.Height < 700 Then
                PictureBox1.Visible = False
                Me.MinimumSize = New System.Drawing.Size(Me.MinimumSize.Width, 600)
                Monitor = Screen.GetWorkingArea(Me.Location)
                Me.Height = Monitor.Height

                Button9.Top = 51
                Button21.Top = 51
                CheckBox3.Top = 51
                CheckBox4.Top = 51

                Button1.Top = 115
                Button27.Top = 115
                Button11.Top = 115
                Button5.Top = 115

                Button12.Top = 179
                Button6.Top = 179
                Button4.Top = 179
            End If

            ' The customer display opens on the 0-based screen CustomerScreenNo - 1, and only when
            ' that screen exists and is not the one holding this form. Its second argument is True
            ' for any currency other than Norway.
            If mSetup.CustomerScreenNo > 0 AndAlso mSetup.CustomerScreenNo <= Screen.AllScreens.Length AndAlso Not Screen.FromPoint(Me.Location).Equals(Screen.AllScreens(mSetup.CustomerScreenNo - 1)) Then
                CusDisplay = New CustomerDisplay(mSetup.CustomerScreenNo - 1, mSetup.CurrencyInUse <> CurrencyInUse.Norway)
                CusDisplay.Order = mOrder
                CusDisplay.ImageCatalog = mSetup.CustomerScreenImageCatalog
                CusDisplay.Interval = mSetup.CustomerScreenInterval
                CusDisplay.InitialImage = mSetup.Logo
                CusDisplay.DistributorInfo = mSetup.DitributorName
                CusDisplay.Show()
            End If

            If mSetup.ShowCashOrdersOfTodayButton Then
                Button42.Visible = True
            Else
                Button42.Visible = False
            End If

            DataGridView1.RowTemplate.MinimumHeight = 40
            If My.Settings.OrdersShowLineInfo Then
                ' When line info is shown, Description cells wrap their text over several lines,
                ' and the row minimum height of 40 leaves room for it.
                DataGridView1.Columns("Description").CellTemplate = New WrappingTextCell
            End If
            TextBox2.Hint = "Angi varenummer, strekkode eller deler av varenavn"

        End If

    End Sub

    ''' <summary>
    ''' Runs on every order property change, whatever the property, and rebuilds both labels as
    ''' "VAT/gross" and "income/coverage". For example, VatAmount 25 and Amount 125 give
    ''' "25.00/125.00", with the current culture's separators.
    ''' </summary>
    Private Sub UpdateComboOrderSpec(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        OTS2.Text = mOrder.VatAmount.ToString("n") & "/" & mOrder.Amount.ToString("n")
        OTS4.Text = mOrder.NetIncome.ToString("n") & "/" & mOrder.NetCoverage.ToString("0.0")
    End Sub

    ''' <summary>
    ''' Same as UpdateComboOrderSpec, except the second figure is the net amount. It is used when
    ''' the grid shows gross prices.
    ''' </summary>
    Private Sub UpdateComboOrderSpecNet(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        OTS2.Text = mOrder.VatAmount.ToString("n") & "/" & mOrder.NetAmount.ToString("n")
        OTS4.Text = mOrder.NetIncome.ToString("n") & "/" & mOrder.NetCoverage.ToString("0.0")
    End Sub

    ''' <summary>
    ''' Sums Count over all lines again on each order property change. The format "0.###" drops
    ''' trailing zeros, so lines of 2 and 1.5 show "3.5", and an empty order shows "0".
    ''' </summary>
    Private Sub UpdateCountOrderSpec(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        Dim aCount As Decimal
        For Each aOrderLine As PCKBO.OrderLine In mOrder.OrderLines
            aCount += aOrderLine.Count
        Next
        OTS2.Text = aCount.ToString("0.###")
    End Sub

    ''' <summary>
    ''' e is the line just added. Only lines with ID 0 qualify. The two checks are independent, so
    ''' one line can open its info and then its alternatives.
    ''' </summary>
    Private Sub Orderline_Added(ByVal sender As Object, ByVal e As Object)
        If CType(e, PCKBO.OrderLine).ID = 0 AndAlso CType(e, PCKBO.OrderLine).Article.ShowOrderLineInfo Then
            ShowLineInfo(e)
        End If
        If CType(e, PCKBO.OrderLine).ID = 0 AndAlso CType(e, PCKBO.OrderLine).Article.AutoAlternatives Then
            ShowAlternatives(e)
        End If
    End Sub

    ''' <summary>
    ''' Any list change marks loyalty as out of sync. Added or changed lines become the current
    ''' position, so bound controls follow them. This is skipped while the grid has focus, so the
    ''' user's own navigation in the grid is not overridden.
    ''' </summary>
    Private Sub FocusChangedOrderLine(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        mLoyaltyInSync = False
        If Not Me.ActiveControl Is Me.DataGridView1 Then
            If (e.ListChangedType = ComponentModel.ListChangedType.ItemAdded Or e.ListChangedType = ComponentModel.ListChangedType.ItemChanged) AndAlso e.NewIndex >= 0 Then
                If Me.DataBindings.BindableComponent.BindingContext(mOrder.OrderLines).Position <> e.NewIndex Then
                    Me.DataBindings.BindableComponent.BindingContext(mOrder.OrderLines).Position = e.NewIndex
                End If
            End If
        End If
        ' mLastOrderLineChange holds the index of the last added line. It is reset to -1 when the
        ' line at that index is deleted.
        If e.ListChangedType = ComponentModel.ListChangedType.ItemAdded Then mLastOrderLineChange = e.NewIndex
        If e.ListChangedType = ComponentModel.ListChangedType.ItemDeleted AndAlso mLastOrderLineChange = e.NewIndex Then mLastOrderLineChange = -1
        ' Park and Save captions show when the order has lines and either the setting forces them
        ' or the order has changes. Otherwise the same buttons offer Get parked and Open order.
        If mOrder.OrderLines.Count > 0 AndAlso (mSetup.NewSaveGetButton OrElse mOrder.IsChanged) Then
            Button9.Text = My.Resources.OrdersLocalizedStrings.ParkOrder
            Button12.Text = My.Resources.OrdersLocalizedStrings.SaveOrder
        Else
            Button9.Text = My.Resources.OrdersLocalizedStrings.GetParked
            Button12.Text = My.Resources.OrdersLocalizedStrings.OpenOrder
        End If
        If mSetup.DisplayInUse AndAlso Not mOrder.IsClearing Then
            If DataGridView1.CurrentRow Is Nothing OrElse DataGridView1.CurrentRow.IsNewRow Then
                PCKBO.Display.Write(String.Empty, My.Resources.OrdersLocalizedStrings.DisplayTotal & mOrder.Amount.ToString("0.00").PadLeft(20 - My.Resources.OrdersLocalizedStrings.DisplayTotal.Length))
            Else
                PCKBO.Display.Write(Strings.Left(mOrder.OrderLines(DataGridView1.CurrentRow.Index).Description, 12).PadRight(12) & mOrder.OrderLines(DataGridView1.CurrentRow.Index).Amount.ToString("0.00").PadLeft(8), My.Resources.OrdersLocalizedStrings.DisplayTotal & mOrder.Amount.ToString("0.00").PadLeft(20 - My.Resources.OrdersLocalizedStrings.DisplayTotal.Length))
            End If
        End If
    End Sub

#End Region

End Class
