' Fills the setup form when it loads by binding almost every control two-way to a property on one
' of the settings objects it uses: Setup, SetupUI, SetupMobilePayment or mDashboard. The text
' boxes and check boxes bind directly. Enum-backed combo boxes get the enum's values as their list
' first and bind SelectedItem afterwards. Entity combo boxes get a sorted SmartList with a
' placeholder row and bind SelectedValue to an ID property. A few controls only display
' information, such as licence data, database names and gift card article names. Other controls
' are hidden, disabled or removed depending on the settings values at load time.
Imports System.Xml.XPath
Imports PCKBO.Reports
Imports PCKBO.Reminders
Imports PELLANOR
Imports PCKBO
Imports PCKAddIns
Imports System.IO.Ports
Imports C1.Win.C1FlexGrid
Imports GaldeRel.PCKCloud
Imports GARSATOR
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports GaldeRel.ExternalData

Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once when the form loads. Each control is tied to its settings property here and
    ''' nowhere else. A new setting needs a DataBindings.Add line in this method. Its list-backed
    ''' combo box must have its list assigned before the binding is added.
    ''' </summary>
    Private Sub SetupForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Promotion.Fetch()
        ' Button50 is shown only when Taxfree.IsActive is true at load time. Its visibility does
        ' not change if that state changes while the form is open.
        If Taxfree.IsActive Then
            Button50.Visible = True
        Else
            Button50.Visible = False
        End If

        ' These four button captions are read by reflection from the PCKBOAttribute on the named
        ' ResourceAllocation properties. Find ignores case. Each property must exist and carry
        ' that attribute, because a missing property or attribute leaves Nothing, and the
        ' CType(...).Name call then throws during load.
        Button62.Text = CType(System.ComponentModel.TypeDescriptor.GetProperties(GetType(ResourceAllocation)).Find("ResourceAllocationStatus1", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name
        Button75.Text = CType(System.ComponentModel.TypeDescriptor.GetProperties(GetType(ResourceAllocation)).Find("ResourceAllocationStatus2", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name
        Button76.Text = CType(System.ComponentModel.TypeDescriptor.GetProperties(GetType(ResourceAllocation)).Find("ResourceAllocationGroup1", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name
        Button77.Text = CType(System.ComponentModel.TypeDescriptor.GetProperties(GetType(ResourceAllocation)).Find("ResourceAllocationGroup2", True).Attributes(GetType(PCKBOAttribute)), PCKBOAttribute).Name
        ' Formatting is enabled on this Image binding, so the binding's type converter can convert
        ' between the stored LocalLogo value and the PictureBox image.
        PictureBox2.DataBindings.Add("Image", Setup, "LocalLogo", True)

        'webserver setup
        ComboBox28.DataSource = System.Enum.GetValues(GetType(WebRegisterVersionEnum))
        ' The list is filled with the boxed enum values before SelectedItem is bound. This lets
        ' the binding match the property's current enum value against an item that is already in
        ' the list.
        ComboBox28.DataBindings.Add("SelectedItem", Setup, "WebRegisterVersion")

        ' The controls in this method bind to different source objects, mainly SetupUI or Setup,
        ' and each control writes only to the object named in its own binding. Check which object
        ' owns a property before moving or copying a binding.
        FlagAsCustomerVoucherIfCustomerMissing.DataBindings.Add("Checked", SetupUI, "FlagAsCustomerVoucherIfCustomerMissing")
        CheckBox28.DataBindings.Add("Checked", SetupUI, "DisableGtin98")
        CheckBox61.DataBindings.Add("Checked", Setup, "ItuAskExtra")
        CheckBox50.DataBindings.Add("Checked", Setup, "UseInternalEmail")
        CheckBox49.DataBindings.Add("Checked", Setup, "ITUPopup")


        CheckBox47.DataBindings.Add("Checked", SetupUI, "UseCleanCash")
        VerifyDtCheckBox.DataBindings.Add("Checked", Setup, "ApproveDaystakings")
        TextBox10.DataBindings.Add("Text", SetupUI, "CleanCashConString")
        TextBox40.DataBindings.Add("Text", SetupUI, "CleanCashPosId")

        CheckBox3.DataBindings.Add("Checked", SetupUI, "PostDepartment")

        CheckBox16.DataBindings.Add("Checked", SetupUI, "PostProject")
        CheckBox30.DataBindings.Add("Checked", SetupUI, "PostAcObject")
        CheckBox9.DataBindings.Add("Checked", SetupUI, "CashJournalCompact")
        CheckBox26.DataBindings.Add("Checked", SetupUI, "InvoiceJournalSpecified")
        CashjournalWithDaystakingsCheckBox.DataBindings.Add("Checked", SetupUI, "CashJournalWithDaystakings")

        ' Bindings created with formatting enabled and a BindingComplete handler report each push
        ' and pull to the shared BindingComplete method. Failed conversions of typed text, such as
        ' a non-numeric customer number, arrive there through the event's state and exception.
        AddHandler TextBox18.DataBindings.Add("Text", SetupUI, "CustomerNoStart", True).BindingComplete, AddressOf BindingComplete
        AddHandler TextBox17.DataBindings.Add("Text", SetupUI, "CustomerNoEnd", True).BindingComplete, AddressOf BindingComplete
        AddHandler TextBox108.DataBindings.Add("Text", Setup, "InactivityTimer", True).BindingComplete, AddressOf BindingComplete
        TextBox80.DataBindings.Add("Text", Setup, "BankInterimAccount")
        TextBox79.DataBindings.Add("Text", Setup, "ExtraAccount")
        TextBox93.DataBindings.Add("Text", Setup, "Gln")
        TextBox92.DataBindings.Add("Text", Setup, "mCash_Account")

        TextBox146.DataBindings.Add("Text", SetupUI, "AdminEmail")

        TextBox145.DataBindings.Add("Text", Setup, "WebRegisterUrl")
        TextBox144.DataBindings.Add("Text", Setup, "SentToBookingAccount")
        TextBox143.DataBindings.Add("Text", Setup, "InvoiceFeeFreeAccount")
        TextBox141.DataBindings.Add("Text", Setup, "CompanyInfo")
        TextBox140.DataBindings.Add("Text", Setup, "DashboardCode")

        'exchange webservice

        TextBox137.DataBindings.Add("Text", Setup, "ExchangeWSUrl")
        TextBox138.DataBindings.Add("Text", Setup, "ExchangeUser")
        TextBox139.DataBindings.Add("Text", Setup, "ExchangePassword")

        'end server
        AlertNotInStockCheckBox.DataBindings.Add("Checked", SetupUI, "AlertNotInStock")
        CheckBox45.DataBindings.Add("Checked", SetupUI, "LimitEmployeeToDep")
        CheckBox60.DataBindings.Add("Checked", Setup, "SelfServiceOrderForm")

        CheckBox59.DataBindings.Add("Checked", SetupUI, "DisableCountTimesArticleNo")
        ' DataSourceUpdateMode.Never makes this check box display only. Ticking it changes the
        ' control but never writes back to Setup.PCKService.
        CheckBox58.DataBindings.Add("Checked", Setup, "PCKService", False, DataSourceUpdateMode.Never)
        CheckBox57.DataBindings.Add("Checked", SetupUI, "HideBankPaymentButton")
        CheckBox56.DataBindings.Add("Checked", SetupUI, "DoNotShowGiftCardSummary")
        CheckBox55.DataBindings.Add("Checked", SetupUI, "ShowSCMatrix")
        CheckBox54.DataBindings.Add("Checked", SetupUI, "ShowColorCode")
        CheckBox53.DataBindings.Add("Checked", Setup, "NoEplToCount")
        CheckBox52.DataBindings.Add("Checked", Setup, "IncludeInvoiceCustomerDiscount")


        ' These two controls bind to mDashboard, not to Setup, so their values are held on that
        ' object.
        CheckBox51.DataBindings.Add("Checked", mDashboard, "SendTurnover")
        TextBox1.DataBindings.Add("Text", mDashboard, "DashboardRESTUrl")

        ' The driver combo box uses the enum-list pattern and also reports binding results to the
        ' shared BindingComplete handler. The protocol combo box below is bound without that
        ' handler.
        ComboBox34.DataSource = System.Enum.GetValues(GetType(ITUForm.ItuDriverEnun))
        AddHandler ComboBox34.DataBindings.Add("SelectedItem", Setup, "ItuDriver", True).BindingComplete, AddressOf BindingComplete
        ComboBox35.DataSource = System.Enum.GetValues(GetType(ITUForm.ProtocolEnum))
        ComboBox35.DataBindings.Add("SelectedItem", Setup, "ItuProtocol")

        CheckBox48.DataBindings.Add("Checked", Setup, "NoOrderdocumentsCashOrder")
        AddHandler TextBox136.DataBindings.Add("Text", Setup, "NextWebJournalNo", True).BindingComplete, AddressOf BindingComplete
        ' The number and code fields that get the shared BindingComplete handler also get the
        ' shared TextBox_KeyDown handler. TextBox41, the numbered counters, TextBox110, IBAN and
        ' BIC all follow this pairing.
        AddHandler TextBox136.KeyDown, AddressOf TextBox_KeyDown
        AddHandler TextBox132.DataBindings.Add("Text", Setup, "WeightSendSuffix", True).BindingComplete, AddressOf BindingComplete
        AddHandler TextBox133.DataBindings.Add("Text", Setup, "WeightReceiveTerminator", True).BindingComplete, AddressOf BindingComplete
        TextBox134.DataBindings.Add("Text", Setup, "WeightReadTimeout")
        TextBox135.DataBindings.Add("Text", Setup, "WeightReadRetries")

        TextBox129.DataBindings.Add("Text", Setup, "CustomerScreenNo")
        TextBox130.DataBindings.Add("Text", Setup, "CustomerScreenImageCatalog")
        TextBox131.DataBindings.Add("Text", Setup, "CustomerScreenInterval")


        TextBox123.DataBindings.Add("Text", Setup, "BestsellerPath")
        TextBox124.DataBindings.Add("Text", Setup, "BestSellerPassword")
        TextBox125.DataBindings.Add("Text", Setup, "BestsellerServer")
        TextBox126.DataBindings.Add("Text", Setup, "BestSellerUsername")
        TextBox127.DataBindings.Add("Text", Setup, "BestSellerCatalog")
        TextBox128.DataBindings.Add("Text", Setup, "BestSellerPort")
        TextBox121.DataBindings.Add("Text", Setup, "CashMachineAccount")
        TextBox122.DataBindings.Add("Text", Setup, "CashMachineConString")
        TextBox120.DataBindings.Add("Text", Setup, "WeightFactor")

        TextBox118.DataBindings.Add("Text", Setup, "MinNextArtNo")
        TextBox117.DataBindings.Add("Text", Setup, "AccountingJournalAgreementNo")
        TextBox116.DataBindings.Add("Text", Setup, "WeightCommand")

        TextBox114.DataBindings.Add("Text", Setup, "SMSPasswordDaysTakingReport")
        TextBox115.DataBindings.Add("Text", Setup, "SMSNumbersDaysTakingReport")
        TextBox113.DataBindings.Add("Text", Setup, "SMSPassword")
        TextBox5.DataBindings.Add("Text", Setup, "AccountingJournalUsername")
        TextBox112.DataBindings.Add("Text", Setup, "AccountingJournalPassword")
        CheckBox44.DataBindings.Add("Checked", Setup, "InitInvoiceDate")
        TextBox107.DataBindings.Add("Text", Setup, "RefundNoteLimit")
        CheckBox43.DataBindings.Add("Checked", Setup, "AskOrderCount")
        AskGuestCountOnPark.DataBindings.Add("Checked", Setup, "AskOrderCountOnPark")
        CheckBox42.DataBindings.Add("Checked", Setup, "HideDaysTakingPrintButton")
        CheckBox19.DataBindings.Add("Checked", Setup, "LabelsWithNetPrice")
        TextBox90.DataBindings.Add("Text", Setup, "GiftCardThreshold")
        TextBox2.DataBindings.Add("Text", Setup, "CashCustomer")
        TextBox3.DataBindings.Add("Text", Setup, "UserCashCustomer")
        TextBox4.DataBindings.Add("Text", Setup, "CashAccount")
        TextBox6.DataBindings.Add("Text", Setup, "CashWithDrawalAccount")
        TextBox7.DataBindings.Add("Text", Setup, "RoundingAccount")
        TextBox8.DataBindings.Add("Text", Setup, "ReturnAccount")
        CheckBox1.DataBindings.Add("Checked", Setup, "ShowEmployeeOnDailyStatistics")

        CheckBox2.DataBindings.Add("Checked", Setup, "AutoCompleteSale")
        CheckBox4.DataBindings.Add("Checked", Setup, "ITUInUse")
        TextBox11.DataBindings.Add("Text", Setup, "ITUComPort")
        TextBox12.DataBindings.Add("Text", Setup, "ITUBaudRate")
        TextBox9.DataBindings.Add("Text", Setup, "ItuPassword")

        CheckBox5.DataBindings.Add("Checked", Setup, "DisplayInUse")
        TextBox13.DataBindings.Add("Text", Setup, "DisplayComPort")
        TextBox14.DataBindings.Add("Text", Setup, "DisplayBaudRate")
        TextBox15.DataBindings.Add("Text", Setup, "GiftAccount")
        TextBox16.DataBindings.Add("Text", Setup, "MaintenancePassword")
        CheckBox6.DataBindings.Add("Checked", Setup, "AskReference")
        CheckBox7.DataBindings.Add("Checked", Setup, "ShowAllParkedOrders")
        CheckBox8.DataBindings.Add("Checked", Setup, "PickingListWhenParked")
        TextBox19.DataBindings.Add("Text", Setup, "BackupPath")
        'web
        TextBox20.DataBindings.Add("Text", Setup, "WebFtpServer")
        TextBox21.DataBindings.Add("Text", Setup, "WebFtpUser")
        TextBox22.DataBindings.Add("Text", Setup, "WebFtpPassword")
        CheckBox10.DataBindings.Add("Checked", Setup, "ShowReducedVatButton")
        CheckBox11.DataBindings.Add("Checked", Setup, "ShowCashOrdersOfTodayButton")
        TextBox34.DataBindings.Add("Text", Setup, "DaysTakingDifferenceAccount")
        TextBox35.DataBindings.Add("Text", Setup, "StandardAccountingBankAccount")

        CheckBox12.DataBindings.Add("Checked", Setup, "ShowGiftAmount")
        CheckBox13.DataBindings.Add("Checked", Setup, "ShowReturnAmount")
        CheckBox14.DataBindings.Add("Checked", Setup, "ShowAlternativePrice")
        CheckBox15.DataBindings.Add("Checked", Setup, "ShowAlternativesButton")
        CheckBox17.DataBindings.Add("Checked", Setup, "VerifyUpdateDepProAcObj")
        CheckBox18.DataBindings.Add("Checked", Setup, "HiddenDaysTaking")
        ItuAutoReconciliation.DataBindings.Add("Checked", Setup, "AutoItuReconciliation")
        CheckBox29.DataBindings.Add("Checked", Setup, "AutomaticInvoiceFee")
        CheckBox32.DataBindings.Add("Checked", Setup, "PostVat")
        CheckBox36.DataBindings.Add("Checked", Setup, "AlternativesInPlInfo")
        CheckBox37.DataBindings.Add("Checked", Setup, "BackupAfterDaystaking")
        CheckBox38.DataBindings.Add("Checked", Setup, "RequireFullPayment")
        CheckBox39.DataBindings.Add("Checked", Setup, "DoNotShowEmployeeButtons")
        CheckBox40.DataBindings.Add("Checked", Setup, "DefaultAlternativeTax")
        ' This check box binds the PostDepartment property of Setup. CheckBox3 binds a property
        ' with the same name on SetupUI, so the two check boxes follow separate objects.
        CheckBox46.DataBindings.Add("Checked", Setup, "PostDepartment")

        TextBox36.DataBindings.Add("Text", Setup, "AlternativePriceName")
        AddHandler TextBox41.DataBindings.Add("Text", Setup, "CountedCashVerifyLimit", True).BindingComplete, AddressOf BindingComplete
        AddHandler TextBox41.KeyDown, AddressOf TextBox_KeyDown
        ' The licence number, expiry date, user count and waiter count use
        ' DataSourceUpdateMode.Never. They are shown for information, and editing them does not
        ' change Setup.
        TextBox42.DataBindings.Add("text", Setup, "LicenceNo", False, DataSourceUpdateMode.Never)
        ' Formatting is enabled with the "d" format string, so the expiry date is shown in the
        ' current culture's short date pattern rather than with its time part.
        TextBox43.DataBindings.Add("text", Setup, "ExpireDate", True, DataSourceUpdateMode.Never, Nothing, "d")
        TextBox44.DataBindings.Add("text", Setup, "Users", False, DataSourceUpdateMode.Never)
        TextBox119.DataBindings.Add("text", Setup, "Waiters", False, DataSourceUpdateMode.Never)
        TextBox45.DataBindings.Add("Text", Setup, "OrderImportFileName")
        TextBox46.DataBindings.Add("Text", Setup, "AdminPassword")
        TextBox47.DataBindings.Add("Text", Setup, "DisplayInitHexString")
        TextBox48.DataBindings.Add("Text", Setup, "DisplayHomeHexString")
        TextBox78.DataBindings.Add("Text", Setup, "DisplayWidth")
        TextBox49.DataBindings.Add("Text", Setup, "SizeName")
        TextBox50.DataBindings.Add("Text", Setup, "ColorName")
        TextBox73.DataBindings.Add("Text", Setup, "InvoiceFeeThreshold")
        TextBox74.DataBindings.Add("Text", Setup, "LoginName")

        TextBox77.DataBindings.Add("Text", Setup, "CompanyEmail")
        TextBox76.DataBindings.Add("Text", Setup, "CompanyWeb")
        AddHandler TextBox52.DataBindings.Add("Text", Setup, "NextInvoiceNo", True).BindingComplete, AddressOf BindingComplete
        AddHandler TextBox52.KeyDown, AddressOf TextBox_KeyDown
        AddHandler TextBox53.DataBindings.Add("Text", Setup, "NextCashSpecificationNo", True).BindingComplete, AddressOf BindingComplete
        AddHandler TextBox53.KeyDown, AddressOf TextBox_KeyDown
        AddHandler TextBox54.DataBindings.Add("Text", Setup, "NextCashJournalNo", True).BindingComplete, AddressOf BindingComplete
        AddHandler TextBox54.KeyDown, AddressOf TextBox_KeyDown
        AddHandler TextBox55.DataBindings.Add("Text", Setup, "NextInvoiceJournalNo", True).BindingComplete, AddressOf BindingComplete
        AddHandler TextBox55.KeyDown, AddressOf TextBox_KeyDown
        TextBox60.DataBindings.Add("Text", Setup, "Field1OrderForm")
        TextBox61.DataBindings.Add("Text", Setup, "DisplayWelcomeLine1")
        TextBox62.DataBindings.Add("Text", Setup, "DisplayWelcomeLine2")
        TextBox63.DataBindings.Add("Text", Setup, "BackupEmail")
        TextBox85.DataBindings.Add("Text", Setup, "ArticleExportFileName")
        TextBox86.DataBindings.Add("Text", Setup, "KodabasCustomerNo")
        TextBox87.DataBindings.Add("Text", Setup, "KodabasPassword")
        TextBox88.DataBindings.Add("Text", Setup, "KodabasPath")
        TextBox97.DataBindings.Add("Text", Setup, "ArticlesFromCashPassword")
        TextBox98.DataBindings.Add("Text", Setup, "BackupFTPServer")
        TextBox99.DataBindings.Add("Text", Setup, "BackupFTPCatalog")
        TextBox100.DataBindings.Add("Text", Setup, "BackupFTPUser")
        TextBox101.DataBindings.Add("Text", Setup, "BackupFTPPsw")
        TextBox102.DataBindings.Add("Text", Setup, "BackupFTPPort")
        TextBox109.DataBindings.Add("Text", Setup, "ReducedVatName")
        AddHandler TextBox110.DataBindings.Add("Text", Setup, "ITUOperator", True).BindingComplete, AddressOf BindingComplete
        AddHandler TextBox110.KeyDown, AddressOf TextBox_KeyDown
        CheckBox20.DataBindings.Add("Checked", Setup, "DoNotMergeOrderLines")
        CheckBox21.DataBindings.Add("Checked", Setup, "ShowExVat")
        CheckBox22.DataBindings.Add("Checked", Setup, "ShowA4Button")
        CheckBox23.DataBindings.Add("Checked", Setup, "AskRecalc")
        CheckBox24.DataBindings.Add("Checked", Setup, "WebImages")
        CheckBox27.DataBindings.Add("Checked", Setup, "RememberCashEmployee")
        CheckBox31.DataBindings.Add("Checked", Setup, "CanEditOrderInfo")
        CheckBox34.DataBindings.Add("Checked", Setup, "HideFavourites")
        CheckBox35.DataBindings.Add("Checked", Setup, "ShowPickingListComment")

        Try
            ' Each printer combo box starts with an empty entry. This lets a setting be cleared or
            ' left without a printer. It also gives a stored empty value an item to match.
            Me.ComboBox1.Items.Add(String.Empty)
            Me.ComboBox2.Items.Add(String.Empty)
            Me.ComboBox3.Items.Add(String.Empty)
            Me.ComboBox4.Items.Add(String.Empty)
            Me.ComboBox5.Items.Add(String.Empty)
            Me.ComboBox20.Items.Add(String.Empty)
            Me.ComboBox21.Items.Add(String.Empty)
            Me.ComboBox31.Items.Add(String.Empty)
            Me.ComboBox40.Items.Add(String.Empty)
            Me.ComboBox41.Items.Add(String.Empty)
            Me.ComboBox42.Items.Add(String.Empty)
            ' Every installed printer name is added to all eleven printer combo boxes, so each box
            ' lists the same printers in the same order after the empty entry.
            For Item As Integer = 0 To PrinterSettings.InstalledPrinters.Count - 1
                Me.ComboBox1.Items.Add(PrinterSettings.InstalledPrinters(Item))
                Me.ComboBox2.Items.Add(PrinterSettings.InstalledPrinters(Item))
                Me.ComboBox3.Items.Add(PrinterSettings.InstalledPrinters(Item))
                Me.ComboBox4.Items.Add(PrinterSettings.InstalledPrinters(Item))
                Me.ComboBox5.Items.Add(PrinterSettings.InstalledPrinters(Item))
                Me.ComboBox20.Items.Add(PrinterSettings.InstalledPrinters(Item))
                Me.ComboBox21.Items.Add(PrinterSettings.InstalledPrinters(Item))
                Me.ComboBox31.Items.Add(PrinterSettings.InstalledPrinters(Item))
                Me.ComboBox40.Items.Add(PrinterSettings.InstalledPrinters(Item))
                Me.ComboBox41.Items.Add(PrinterSettings.InstalledPrinters(Item))
                Me.ComboBox42.Items.Add(PrinterSettings.InstalledPrinters(Item))
            Next
        Catch ex As Exception
            Me.ComboBox1.Items.Add(My.Resources.LocalizedFormStrings.SetupForm_PrinterError)
            Me.ComboBox2.Items.Add(My.Resources.LocalizedFormStrings.SetupForm_PrinterError)
            Me.ComboBox3.Items.Add(My.Resources.LocalizedFormStrings.SetupForm_PrinterError)
            Me.ComboBox4.Items.Add(My.Resources.LocalizedFormStrings.SetupForm_PrinterError)
            Me.ComboBox5.Items.Add(My.Resources.LocalizedFormStrings.SetupForm_PrinterError)
            Me.ComboBox20.Items.Add(My.Resources.LocalizedFormStrings.SetupForm_PrinterError)
            Me.ComboBox21.Items.Add(My.Resources.LocalizedFormStrings.SetupForm_PrinterError)
            Me.ComboBox31.Items.Add(My.Resources.LocalizedFormStrings.SetupForm_PrinterError)
            Me.ComboBox40.Items.Add(My.Resources.LocalizedFormStrings.SetupForm_PrinterError)
            Me.ComboBox41.Items.Add(My.Resources.LocalizedFormStrings.SetupForm_PrinterError)
            Me.ComboBox42.Items.Add(My.Resources.LocalizedFormStrings.SetupForm_PrinterError)
        End Try
        ' The SelectedItem bindings are added only after the lists are filled, so a stored printer
        ' name can be matched against an existing item when the binding first pushes its value.
        Me.ComboBox1.DataBindings.Add("SelectedItem", Setup, "CashPrinter")
        Me.ComboBox2.DataBindings.Add("SelectedItem", Setup, "Printer")
        Me.ComboBox3.DataBindings.Add("SelectedItem", Setup, "LabelPrinter")
        Me.ComboBox4.DataBindings.Add("SelectedItem", Setup, "InvoicePrinter")
        Me.ComboBox5.DataBindings.Add("SelectedItem", Setup, "PickingListPrinter")
        Me.ComboBox20.DataBindings.Add("SelectedItem", Setup, "ExtraPrinter1")
        Me.ComboBox21.DataBindings.Add("SelectedItem", Setup, "ExtraPrinter2")
        Me.ComboBox31.DataBindings.Add("SelectedItem", Setup, "ExtraPrinter3")
        Me.ComboBox40.DataBindings.Add("SelectedItem", Setup, "ExtraPrinter4")
        Me.ComboBox41.DataBindings.Add("SelectedItem", Setup, "ExtraPrinter5")
        Me.ComboBox42.DataBindings.Add("SelectedItem", Setup, "ExtraPrinter6")

        ' This logo binding is separate from the LocalLogo binding at the top. The two picture
        ' boxes show two different Setup properties.
        PictureBox1.DataBindings.Add("Image", Setup, "Logo", True)
        TextBox33.DataBindings.Add("Text", Setup, "Name")
        TextBox75.DataBindings.Add("Text", Setup, "Name2")
        TextBox32.DataBindings.Add("Text", Setup, "MailingAddress")
        TextBox31.DataBindings.Add("Text", Setup, "MailingZip")
        TextBox30.DataBindings.Add("Text", Setup, "MailingCity")
        TextBox29.DataBindings.Add("Text", Setup, "VisitingAddress")
        TextBox28.DataBindings.Add("Text", Setup, "VisitingZip")
        TextBox27.DataBindings.Add("Text", Setup, "VisitingCity")
        TextBox26.DataBindings.Add("Text", Setup, "Telephone")
        TextBox25.DataBindings.Add("Text", Setup, "Telefax")
        TextBox24.DataBindings.Add("Text", Setup, "CompanyNo")
        TextBox23.DataBindings.Add("Text", Setup, "BankAccount")
        CheckBox25.DataBindings.Add("Checked", Setup, "WeightInUse")
        TextBox56.DataBindings.Add("Text", Setup, "WeightPort")
        TextBox57.DataBindings.Add("Text", Setup, "WeightBaudRate")
        TextBox58.DataBindings.Add("Text", Setup, "WeightMinValue")
        TextBox59.DataBindings.Add("Text", Setup, "WeightBits")
        TextBox94.DataBindings.Add("Text", Setup, "WeightStartPos")
        TextBox95.DataBindings.Add("Text", Setup, "WeightLength")
        TextBox96.DataBindings.Add("Text", Setup, "WeightDecimalSeparator")

        TextBox65.DataBindings.Add("Text", Setup, "InvoiceFeeAccount")
        TextBox66.DataBindings.Add("Text", Setup, "InvoiceFeeAmount")
        ' IBAN and BIC use formatting-enabled bindings with the BindingComplete and
        ' TextBox_KeyDown handlers, like the numbered fields above.
        AddHandler TextBox67.DataBindings.Add("Text", Setup, "IBAN", True).BindingComplete, AddressOf BindingComplete
        AddHandler TextBox67.KeyDown, AddressOf TextBox_KeyDown
        AddHandler TextBox68.DataBindings.Add("Text", Setup, "BIC", True).BindingComplete, AddressOf BindingComplete
        AddHandler TextBox68.KeyDown, AddressOf TextBox_KeyDown
        TextBox69.DataBindings.Add("Text", Setup, "VoucherTypeGeneral")
        TextBox70.DataBindings.Add("Text", Setup, "VoucherTypeInvoice")
        TextBox71.DataBindings.Add("Text", Setup, "DaysTakingPassword")
        TextBox72.DataBindings.Add("Text", Setup, "VoucherTypeCreditNote")
        TextBox89.DataBindings.Add("Text", Setup, "ReminderEmail")
        TextBox91.DataBindings.Add("Text", Setup, "ReminderUsername")
        TextBox111.DataBindings.Add("Text", Setup, "ReminderPassword")
        ' Databindings for mobilpayment setup
        TextBox81.DataBindings.Add("Text", SetupMobilePayment, "VippsClientId")
        TextBox82.DataBindings.Add("Text", SetupMobilePayment, "VippsClientSecret")
        TextBox83.DataBindings.Add("Text", SetupMobilePayment, "VippsSubscriptionKey")
        TextBox147.DataBindings.Add("Text", SetupMobilePayment, "VippsMerchantSerialNumber")

        CheckBox41.DataBindings.Add("Checked", SetupMobilePayment, "AskMobileNumber")

        ' The binding is already in place, so these checks read the values loaded into
        ' SetupMobilePayment. A credential field that is blank at load is disabled and cannot be
        ' typed into. Only credentials that already hold a value stay editable.
        If String.IsNullOrWhiteSpace(SetupMobilePayment.VippsClientId) Then
            TextBox81.Enabled = False
        End If
        If String.IsNullOrWhiteSpace(SetupMobilePayment.VippsClientSecret) Then
            TextBox82.Enabled = False
        End If
        If String.IsNullOrWhiteSpace(SetupMobilePayment.VippsSubscriptionKey) Then
            TextBox83.Enabled = False
        End If

        ' DisplayMember and ValueMember are set before DataSource, so the list is displayed by
        ' Name and its selected value is taken from ID as soon as the list is attached.
        ComboBox17.DisplayMember = "Name"
        ComboBox17.ValueMember = "ID"
        ComboBox17.DataSource = New SmartList(Of Vat)(True)
        Dim v As New Vat
        ' An extra Vat object is added to the list with this Name and no ID assigned. Choosing it
        ' writes to InvoiceFeeVatID whatever ID a newly constructed Vat holds.
        v.Name = "Fri"
        CType(ComboBox17.DataSource, SmartList(Of Vat)).Add(v)
        ' SelectedValue is bound only after the extra entry is added. This means a stored
        ' InvoiceFeeVatID can match either a listed Vat or the added entry.
        ComboBox17.DataBindings.Add("SelectedValue", Setup, "InvoiceFeeVatID")
        ' The scale's serial settings use the System.IO.Ports enums Parity, StopBits and Handshake
        ' as their lists. The display's handshake setting uses the Handshake enum as well.
        ComboBox13.DataSource = System.Enum.GetValues(GetType(Parity))
        ComboBox13.DataBindings.Add("SelectedItem", Setup, "WeightParity")
        ComboBox33.DataSource = System.Enum.GetValues(GetType(CashMachine.CashMachineTypeEnum))
        ComboBox33.DataBindings.Add("SelectedItem", Setup, "CashMachineType")
        ComboBox14.DataSource = System.Enum.GetValues(GetType(StopBits))
        ComboBox14.DataBindings.Add("SelectedItem", Setup, "WeightStopBits")
        ComboBox15.DataSource = System.Enum.GetValues(GetType(Handshake))
        ComboBox15.DataBindings.Add("SelectedItem", Setup, "WeightHandShake")
        ComboBox36.DataSource = System.Enum.GetValues(GetType(Handshake))
        ComboBox36.DataBindings.Add("SelectedItem", Setup, "DisplayHandskake")
        ComboBox6.DataSource = System.Enum.GetValues(GetType(MessagesLanguage))
        ComboBox6.DataBindings.Add("SelectedItem", Setup, "Language")
        ' The three journal type combo boxes each get their own array from Enum.GetValues. They
        ' all bind to SetupUI, not Setup.
        ComboBox16.DataSource = System.Enum.GetValues(GetType(JournalType))
        ComboBox16.DataBindings.Add("SelectedItem", SetupUI, "CashJournalType")
        ComboBox38.DataSource = System.Enum.GetValues(GetType(JournalType))
        ComboBox38.DataBindings.Add("SelectedItem", SetupUI, "InvoiceJournalType")
        ComboBox39.DataSource = System.Enum.GetValues(GetType(JournalType))
        ComboBox39.DataBindings.Add("SelectedItem", SetupUI, "WebJournalType")

        ' The enum values are sorted with a comparer built for AccountingJournalTypeEnum before
        ' being used as the list. The drop-down order therefore comes from that comparer, not from
        ' the enum's declared order.
        Dim AccountingJournalTypes As Array = System.Enum.GetValues(GetType(AccountingJournalTypeEnum))
        Array.Sort(AccountingJournalTypes, New StringComparer(GetType(AccountingJournalTypeEnum)))
        ComboBox7.DataSource = AccountingJournalTypes
        AddHandler ComboBox7.DataBindings.Add("SelectedItem", Setup, "AccountingJournalType", True).BindingComplete, AddressOf BindingComplete

        ' For label layouts the placeholder row is inserted before ApplySort is called. Where it
        ' ends up depends on how SmartList sorts it by Name together with the real layouts.
        Dim ll As SmartList(Of LabelLayout) = New SmartList(Of LabelLayout)(True)
        ll.Insert(0, New LabelLayout(My.Resources.LocalizedStrings.Combobox_None))
        ll.ApplySort(System.ComponentModel.TypeDescriptor.GetProperties(GetType(LabelLayout)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)

        ComboBox8.DisplayMember = "Name"
        ComboBox8.ValueMember = "ID"
        ComboBox8.DataSource = ll
        ' Index 0 is selected before the binding is added. This gives the box a defined selection
        ' even when the stored layout ID matches no item.
        ComboBox8.SelectedIndex = 0
        ' A dotted data member binds to the ID property of the object held in
        ' Setup.ArticleLabelLayout. Choosing a layout writes its ID into that nested object rather
        ' than replacing the object.
        ComboBox8.DataBindings.Add("SelectedValue", Setup, "ArticleLabelLayout.ID", True)
        ComboBox26.DataSource = System.Enum.GetValues(GetType(OrderTotalLayout))
        ComboBox26.DataBindings.Add("SelectedItem", Setup, "OrderTotalLayout")
        ComboBox27.DataSource = System.Enum.GetValues(GetType(DataGridViewEnterKeyCashOrder))
        ComboBox27.DataBindings.Add("SelectedItem", Setup, "DataGridViewEnterKeyCashOrder")
        ComboBox30.DataSource = System.Enum.GetValues(GetType(ElectronicReminders.ReminderFormat))
        ComboBox30.DataBindings.Add("SelectedItem", Setup, "ReminderFormat")

        Dim dl As SmartList(Of Department) = New SmartList(Of Department)(True)
        dl.Insert(0, New Department(My.Resources.LocalizedStrings.Combobox_None))
        dl.ApplySort(System.ComponentModel.TypeDescriptor.GetProperties(GetType(Department)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)
        ComboBox9.DisplayMember = "Name"
        ComboBox9.ValueMember = "ID"
        ComboBox9.DataSource = dl
        ComboBox9.SelectedIndex = 0
        ComboBox9.DataBindings.Add("SelectedValue", Setup, "StandardDepartment.ID", True)
        Dim el As SmartList(Of Employee) = New SmartList(Of Employee)(True)
        ' Unlike the label layout and department lists, this list is sorted first and the
        ' placeholder is inserted afterwards at index 0. The later entity lists also use this
        ' order.
        el.ApplySort(System.ComponentModel.TypeDescriptor.GetProperties(GetType(Employee)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)
        el.Insert(0, New Employee(My.Resources.LocalizedStrings.Combobox_None))
        ComboBox19.DisplayMember = "Name"
        ComboBox19.ValueMember = "ID"
        ComboBox19.DataSource = el
        ComboBox19.DataBindings.Add("SelectedValue", Setup, "EmployeeID", True)
        Dim ld As SmartList(Of Location) = New SmartList(Of Location)(True)
        ld.ApplySort(System.ComponentModel.TypeDescriptor.GetProperties(GetType(Location)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)
        ' The location list's first row uses the localized default text instead of the none text
        ' used by the other entity lists.
        ld.Insert(0, New Location(My.Resources.LocalizedStrings.Combobox_Default))
        ComboBox18.DisplayMember = "Name"
        ComboBox18.ValueMember = "ID"
        ComboBox18.DataSource = ld
        ComboBox18.DataBindings.Add("SelectedValue", Setup, "LocationID", True)
        Dim ot As SmartList(Of OrderTemplate) = New SmartList(Of OrderTemplate)(True)
        ot.ApplySort(System.ComponentModel.TypeDescriptor.GetProperties(GetType(OrderTemplate)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)
        ot.Insert(0, New OrderTemplate(My.Resources.LocalizedStrings.Combobox_None))
        ComboBox22.DisplayMember = "Name"
        ComboBox22.ValueMember = "ID"
        ComboBox22.DataSource = ot
        ComboBox22.DataBindings.Add("SelectedValue", Setup, "StdOrderTemplateID", True)
        ' Each combo box gets its own SmartList, even when two combo boxes show the same order
        ' templates. A data source shared between two controls on one form shares a currency
        ' manager, so the selections would move together.
        Dim dot As SmartList(Of OrderTemplate) = New SmartList(Of OrderTemplate)(True)
        dot.ApplySort(System.ComponentModel.TypeDescriptor.GetProperties(GetType(OrderTemplate)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)
        dot.Insert(0, New OrderTemplate(My.Resources.LocalizedStrings.Combobox_None))
        ComboBox37.DisplayMember = "Name"
        ComboBox37.ValueMember = "ID"
        ComboBox37.DataSource = dot
        ComboBox37.DataBindings.Add("SelectedValue", Setup, "DeliveredOrderTemplateId", True)

        Dim sm As SmartList(Of ShippingMethod) = New SmartList(Of ShippingMethod)(True)
        sm.ApplySort(System.ComponentModel.TypeDescriptor.GetProperties(GetType(ShippingMethod)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)
        sm.Insert(0, New ShippingMethod(My.Resources.LocalizedStrings.Combobox_None))
        ComboBox29.DisplayMember = "Name"
        ComboBox29.ValueMember = "ID"
        ComboBox29.DataSource = sm
        ComboBox29.DataBindings.Add("SelectedValue", Setup, "ShippingMethodId", True)

        Dim sw As SmartList(Of OrderTemplate) = New SmartList(Of OrderTemplate)(True)
        sw.ApplySort(System.ComponentModel.TypeDescriptor.GetProperties(GetType(OrderTemplate)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)
        sw.Insert(0, New OrderTemplate(My.Resources.LocalizedStrings.Combobox_None))
        ComboBox23.DisplayMember = "Name"
        ComboBox23.ValueMember = "ID"
        ComboBox23.DataSource = sw
        ComboBox23.DataBindings.Add("SelectedValue", Setup, "OrderTemplateID", True)
        ' The favourites group is bound by SelectedIndex, so the stored value is a position in
        ' this box's designer-defined items, not the item's text. DropDownList style keeps the
        ' user to those items. Reordering or inserting items changes what a stored number means.
        ComboBox24.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox24.DataBindings.Add("SelectedIndex", Setup, "FavoutitesGroup", True)

        ' CurrencyInUse and AutoOpenForm are also bound by SelectedIndex, so the same position
        ' rule applies to their designer-defined items.
        ComboBox25.DataBindings.Add("SelectedIndex", Setup, "CurrencyInUse", True)
        Dim rm As SmartList(Of Department) = New SmartList(Of Department)(True)
        rm.ApplySort(System.ComponentModel.TypeDescriptor.GetProperties(GetType(Department)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)
        rm.Insert(0, New Department(My.Resources.LocalizedStrings.Combobox_None))
        ComboBox10.DisplayMember = "Name"
        ComboBox10.ValueMember = "ID"
        ComboBox10.DataSource = rm
        ' The department chosen here is written into Setup.Department.ID through a nested path.
        ' StandardDepartment.ID is bound separately to ComboBox9.
        ComboBox10.DataBindings.Add("SelectedValue", Setup, "Department.ID", True)
        ComboBox11.DataBindings.Add("SelectedIndex", Setup, "AutoOpenForm", True)

        ComboBox12.DataSource = System.Enum.GetValues(GetType(WebSyncLayout))
        ComboBox12.DataBindings.Add("SelectedItem", Setup, "WebSyncLayout")
        TextBox37.DataBindings.Add("Text", Setup, "AccountantEmail")
        TextBox38.DataBindings.Add("Text", Setup, "DefaultAccountingJournalPath")
        TextBox39.DataBindings.Add("Text", Setup, "DefaultEmail")
        TextBox51.DataBindings.Add("Text", Setup, "MaxNextArtNo")
        TextBox84.DataBindings.Add("Text", Setup, "AccountingJournalPath")

        ' These labels show the name and server of the current database. They are set once and are
        ' not bound.
        Label132.Text = Database.DataBaseName(Database.CurrentDatabase)
        Label140.Text = Database.ServerName(Database.CurrentDatabase)

        ' The three article objects are loaded from IDs stored in Setup and kept in form-level
        ' fields, so they last beyond this method. The text boxes are bound to each article's
        ' Name, so edits change the article object, not the ID in Setup.
        GiftCardArticle = New Article(Setup.GiftCardArticleID)
        TextBox64.DataBindings.Add("Text", GiftCardArticle, "Name")

        CentralizedGiftCardArticle = New Article(Setup.CentralizedGiftCardId)
        TextBox142.DataBindings.Add("Text", CentralizedGiftCardArticle, "Name")

        PrePaymentArticle = New Article(Setup.PrePaymentArticleID)
        TextBox103.DataBindings.Add("Text", PrePaymentArticle, "Name")
        TextBox104.DataBindings.Add("Text", Setup, "PrePaymentText")
        TextBox105.DataBindings.Add("Text", Setup, "PrePayedText")
        TextBox106.DataBindings.Add("Text", Setup, "OrderClearPassword")

        ' The tab is removed unless UBL.GetOnlyDigits returns exactly 10 characters for the
        ' company number. For example, a result of length 9 or 11 drops TabPage15 for the whole
        ' time the form is open.
        If UBL.GetOnlyDigits(Setup.CompanyNo).Length <> 10 Then
            TabControl2.TabPages.Remove(TabPage15)
        End If
        ' These label captions come from the type converter registered for OrderDocumentPrinter,
        ' not from fixed text. Each label shows the converter's string for one enum member.
        Label99.Text = System.ComponentModel.TypeDescriptor.GetConverter(GetType(PCKBO.OrderDocumentPrinter)).ConvertToString(PCKBO.OrderDocumentPrinter.Invoice)
        Label100.Text = System.ComponentModel.TypeDescriptor.GetConverter(GetType(PCKBO.OrderDocumentPrinter)).ConvertToString(PCKBO.OrderDocumentPrinter.Label)
        Label145.Text = System.ComponentModel.TypeDescriptor.GetConverter(GetType(PCKBO.OrderDocumentPrinter)).ConvertToString(PCKBO.OrderDocumentPrinter.DispatchNote)
        Label208.Text = System.ComponentModel.TypeDescriptor.GetConverter(GetType(PCKBO.OrderDocumentPrinter)).ConvertToString(PCKBO.OrderDocumentPrinter.packingtList)
        Label209.Text = System.ComponentModel.TypeDescriptor.GetConverter(GetType(PCKBO.OrderDocumentPrinter)).ConvertToString(PCKBO.OrderDocumentPrinter.Status1)
        Label210.Text = System.ComponentModel.TypeDescriptor.GetConverter(GetType(PCKBO.OrderDocumentPrinter)).ConvertToString(PCKBO.OrderDocumentPrinter.Status2)
        Label20.Text = System.ComponentModel.TypeDescriptor.GetConverter(GetType(PCKBO.OrderDocumentPrinter)).ConvertToString(PCKBO.OrderDocumentPrinter.PickingList)

        ' Both buttons use BackColor as a colour swatch. Button88 displays the stored login button
        ' fore colour, and Button89 displays the back colour.
        Button88.BackColor = Setup.LoginButtonForeColor
        Button89.BackColor = Setup.LoginButtonBackColor

    End Sub

End Class
