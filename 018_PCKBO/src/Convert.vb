Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Oppretter og oppdaterer databasens tabeller.
''' </summary>
Public Class Convert

    ''' <summary>
    ''' Databaseversjonen denne utgaven av tabellene svarer til.
    ''' </summary>
    Public Shared ReadOnly DatabaseVersion As New Version(1, 0, 0, 0)

    ''' <summary>
    ''' Returned by CheckOpenDaysTakings. The checks run in the order of the values, and the first
    ''' one that finds rows decides, so OpenOrders hides every later state.
    ''' </summary>
    Public Enum OpenDaysTakings
        None
        OpenOrders
        OpenPayouts
        OpenArInvoices
        CanClose
    End Enum

    ''' <summary>
    ''' Sann når databasen har tabeller fra en eldre versjon, slik at brukeren må bekrefte
    ''' konverteringen (MustConvertForm) før CheckDatabase kjøres.
    ''' </summary>
    Public Shared Function MustConvert() As Boolean
        ' The version is read from Database.GetDbVersion.
        Dim current As Version = Database.GetDbVersion
        If current.Equals(New Version(0, 0, 0, 0)) Then Return False
        ' Conversion is needed only when Database.CompareVersion returns a negative result for the
        ' current version against DatabaseVersion.
        Return Database.CompareVersion(current, DatabaseVersion) < 0
    End Function

    ''' <summary>
    ''' Oppretter manglende tabeller og kolonner i gjeldende database og skriver databaseversjonen
    ''' i Setup-raden (en ny database får raden når programmet først lagrer oppsettet). Returnerer
    ''' meldinger til brukeren (tom når alt gikk greit).
    ''' </summary>
    Public Shared Function CheckDatabase() As String
        ' This is a Shared event, so every subscriber gets this one status text, raised once
        ' before all the table updates.
        RaiseEvent StatusChanged("Oppdaterer tabeller")
        ' Each call takes the table name and the column set from the shared Columns property of
        ' the matching class. Setup comes first.
        Database.UpdateTable("Setup", Setup.Columns)
        Database.UpdateTable("Users", Licence.Columns)
        Database.UpdateTable("WebShops", WebShop.Columns)
        Database.UpdateTable("Vats", Vat.Columns)
        Database.UpdateTable("PostingGroups", PostingGroup.Columns)
        Database.UpdateTable("OrderLineRules", OrderLineRule.Columns)
        Database.UpdateTable("MainGroups", MainGroup.Columns)
        Database.UpdateTable("ArticleGroupAlternatives", ArticleGroupAlternative.Columns)
        Database.UpdateTable("ArticleGroup2s", ArticleGroup2.Columns)
        Database.UpdateTable("ArticleGroup3s", ArticleGroup3.Columns)
        Database.UpdateTable("Manufacturers", Manufacturer.Columns)
        Database.UpdateTable("ProductLines", ProductLine.Columns)
        Database.UpdateTable("Locations", Location.Columns)
        Database.UpdateTable("Sizes", Size.Columns)
        Database.UpdateTable("Colors", PCKColor.Columns)
        Database.UpdateTable("Units", Unit.Columns)
        Database.UpdateTable("Suppliers", Supplier.Columns)
        Database.UpdateTable("PostingGroupLines", PostingGroupLine.Columns)
        ' Creates ArticleCategories1 to ArticleCategories13, each with its own Columns(n), before
        ' the Articles table.
        For n = 1 To 13 : Database.UpdateTable("ArticleCategories" & n, ArticleCategory.Columns(n)) : Next
        Database.UpdateTable("Articles", Article.Columns)
        Database.UpdateTable("SizeColors", SizeColor.Columns)
        Database.UpdateTable("EanNos", EanNo.Columns)
        Database.UpdateTable("SerialNumbers", SerialNumber.Columns)
        Database.UpdateTable("PurchaseOrderLines", PurchaseOrderLine.Columns)
        Database.UpdateTable("HandheldOrders", HandheldOrder.Columns)
        Database.UpdateTable("HandheldOrderLines", HandheldOrderLine.Columns)
        Database.UpdateTable("ExternalDatabases", ExternalDatabase.Columns)
        Database.UpdateTable("ExtDbPostingGroupDefaults", ExtDbPostingGroupDefault.Columns)
        Database.UpdateTable("WebArticleGroup1s", WebArticleGroup1.Columns)
        Database.UpdateTable("WebArticleGroup2s", WebArticleGroup2.Columns)
        Database.UpdateTable("WebArticleGroup3s", WebArticleGroup3.Columns)
        Database.UpdateTable("ArticleAlternatives", ArticleAlternative.Columns)
        ' Components comes after Articles, which its ColumnDef entries name as the referenced
        ' table for both ParentID and ArticleID.
        Database.UpdateTable("Components", Component.Columns)
        Database.UpdateTable("Employees", Employee.Columns)
        Database.UpdateTable("Currencies", Currency.Columns)
        Database.UpdateTable("CustomerGroups", CustomerGroup.Columns)
        Database.UpdateTable("CustomerGroup2s", CustomerGroup2.Columns)
        Database.UpdateTable("Customers", Customer.Columns)
        Database.UpdateTable("OrderTemplates", OrderTemplate.Columns)
        Database.UpdateTable("DaysTakingGroups", DaysTakingGroup.Columns)
        Database.UpdateTable("Orders", Order.Columns)
        ' OrderLines comes after Orders, and InvoicePayments after Invoices.
        Database.UpdateTable("OrderLines", OrderLine.Columns)
        Database.UpdateTable("CashPayments", CashPayment.Columns)
        Database.UpdateTable("Invoices", Invoice.Columns)
        Database.UpdateTable("InvoicePayments", InvoicePayment.Columns)
        Database.UpdateTable("Logs", Log.Columns)
        Database.UpdateTable("SetupUI", SetupUI.Columns)
        Database.UpdateTable("SetupMobilePayment", SetupMobilePayment.Columns)
        Database.UpdateTable("RegionalInfo", RegionalInfo.Columns)
        ' Some tables take their columns from a class with another name. Here RegionalInfo
        ' supplies Denominations, DeliveryInfo supplies the three OrderHistory tables and
        ' ButtonMapTable supplies MapButtons.
        Database.UpdateTable("Denominations", RegionalInfo.DenominationColumns)
        Database.UpdateTable("CustomMessages", CustomMessagesTable.Columns)
        Database.UpdateTable("Favourites", FavouritesTable.Columns)
        Database.UpdateTable("PurchaseOrders", PurchaseOrder.Columns)
        Database.UpdateTable("SupplierEdis", SupplierEdi.Columns)
        Database.UpdateTable("Reminders", Reminder.Columns)
        Database.UpdateTable("SetupReminders", SetupReminders.Columns)
        Database.UpdateTable("OrderDocuments", OrderDocument.Columns)
        Database.UpdateTable("Taxfree", Taxfree.Columns)
        Database.UpdateTable("Promotions", Promotion.Columns)
        Database.UpdateTable("Vensafe", Vensafe.Columns)
        Database.UpdateTable("FavouriteArticles", FavouriteArticle.Columns)
        Database.UpdateTable("BookingAccountMappings", BookingAccountMapping.Columns)
        Database.UpdateTable("ResourceAllocationGroup1s", ResourceAllocationGroup1.Columns)
        Database.UpdateTable("ResourceAllocationGroup2s", ResourceAllocationGroup2.Columns)
        Database.UpdateTable("ResourceAllocationStatus1", ResourceAllocationStatus1.Columns)
        Database.UpdateTable("ResourceAllocationStatus2", ResourceAllocationStatus2.Columns)
        Database.UpdateTable("Resources", Resource.Columns)
        Database.UpdateTable("OrderNotificationPrograms", OrderNotificationProgram.Columns)
        Database.UpdateTable("ValidCustomerArticleGroup2s", ValidCustomerArticleGroup2.Columns)
        Database.UpdateTable("SetupPrinting", SetupPrinting.Columns)
        Database.UpdateTable("PrintDocuments", PrintDocument.Columns)
        Database.UpdateTable("OrderHistory", DeliveryInfo.HistoryColumns)
        Database.UpdateTable("OrderHistoryOrder", DeliveryInfo.HistoryOrderColumns)
        Database.UpdateTable("OrderHistoryOrderLine", DeliveryInfo.HistoryOrderLineColumns)
        Database.UpdateTable("DaysTakings", DaysTaking.Columns)
        Database.UpdateTable("Deposits", Deposit.Columns)
        Database.UpdateTable("DepositPayments", DepositPayment.Columns)
        Database.UpdateTable("CashWithdrawals", CashWithdrawal.Columns)
        Database.UpdateTable("CashDeposits", CashDeposit.Columns)
        Database.UpdateTable("Commissions", Commission.Columns)
        Database.UpdateTable("MachineGroups", MachineGroup.Columns)
        Database.UpdateTable("OpeningHours", OpeningHour.Columns)
        Database.UpdateTable("Departments", Department.Columns)
        Database.UpdateTable("AcObjects", AcObject.Columns)
        Database.UpdateTable("Projects", Project.Columns)
        Database.UpdateTable("Countries", Country.Columns)
        Database.UpdateTable("ShippingMethods", ShippingMethod.Columns)
        Database.UpdateTable("PostalCodes", PostalCode.Columns)
        Database.UpdateTable("PaymentTerms", PaymentTerm.Columns)
        Database.UpdateTable("ValidGiftCards", ValidGiftCard.Columns)
        Database.UpdateTable("ExternalReferences", ExternalReferences.Columns)
        Database.UpdateTable("Transporters", Transporter.Columns)
        Database.UpdateTable("OrderShipments", OrderShipment.Columns)
        Database.UpdateTable("OrderShipmentLines", OrderShipmentLine.Columns)
        Database.UpdateTable("LabelLayouts", LabelLayout.Columns)
        Database.UpdateTable("LabelLayoutFields", LabelLayoutField.Columns)
        Database.UpdateTable("ComboDiscounts", ComboDiscount.Columns)
        ' ComboDiscountLines comes after ComboDiscounts and Articles, the tables its ColumnDef
        ' entries reference.
        Database.UpdateTable("ComboDiscountLines", ComboDiscountLine.Columns)
        Database.UpdateTable("ArticleStockLookups", ArticleStockLookup.Columns)
        Database.UpdateTable("ArticleAdditions", ArticleAddition.Columns)
        Database.UpdateTable("ArticleAdditionLines", ArticleAdditionLine.Columns)
        Database.UpdateTable("SetupClient", SetupClient.Columns)
        Database.UpdateTable("ClientRules", ClientRules.Columns)
        Database.UpdateTable("PCKLinks", PCKLink.Columns)
        Database.UpdateTable("ImportDefinitions", ImportDefinition.Columns)
        Database.UpdateTable("ImportFields", ImportField.Columns)
        Database.UpdateTable("ITUCards", ITUCard.Columns)
        Database.UpdateTable("CustomFormats", CustomFormats.Columns)
        Database.UpdateTable("SignatureLogs", SignatureLog.Columns)
        Database.UpdateTable("CustomerDiscounts", CustomerDiscount.Columns)
        Database.UpdateTable("ButtonMaps", ButtonMapTable.Columns)
        Database.UpdateTable("MapButtons", ButtonMapTable.ButtonColumns)
        ' Tabeller i kopilisten til Database.CopyDatabaseWithNoHistory som ingen kode gir kolonner; de får bare nøkkelen.
        For Each Table In {"PurchaseLists", "PurchaseListItems", "SetupFactoring", "RoundingRules", "PrintFields", "OrderTemplateAutoFields", "VatRules", "ResourceAvailability", "ResourceUnavailability", "OrderLineArticleNoSearchOrders"}
            ' The key name is the table name with trailing "s" characters removed plus "ID". For
            ' example, "PurchaseLists" gives "PurchaseListID" and "ResourceAvailability" gives
            ' "ResourceAvailabilityID".
            Database.UpdateTable(Table, {New ColumnDef(Table.TrimEnd("s"c) & "ID", "int", True, False, String.Empty)})
        Next

        ' The version is written only after every UpdateTable call has returned. If any call
        ' throws, the old version stays and MustConvert still reports that a conversion is due.
        Database.SetDbVersion(DatabaseVersion)
        ' Exceptions from the updates are not caught here, so they reach the caller rather than
        ' being returned as a message.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Finner ordre, kasseuttak og innbetalinger som ennå ikke er med i et dagsoppgjør, og
    ''' påbegynte dagsoppgjør. Tabeller som ikke finnes i databasen regnes som tomme.
    ''' </summary>
    Public Shared Function CheckOpenDaysTakings() As OpenDaysTakings
        ' One connection serves all four counts, and Using closes it on every early Return.
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            dbc.Open()
            ' isnull maps a NULL InvoiceNo to 0, so both NULL and zero count as not yet invoiced.
            ' Only orders with Ordertype=1 are counted.
            If Count(dbc, "Orders", "select count(*) from Orders where Ordertype=1 and isnull(InvoiceNo,0)=0") > 0 Then Return OpenDaysTakings.OpenOrders
            If Count(dbc, "CashWithdrawals", "select count(*) from CashWithdrawals where isnull(InvoiceNo,0)=0") > 0 Then Return OpenDaysTakings.OpenPayouts
            If Count(dbc, "Deposits", "select count(*) from Deposits where isnull(DaysTakingID,0)=0") > 0 Then Return OpenDaysTakings.OpenArInvoices
            ' DaysTakings whose CashSpecificationNo is NULL or 0 give CanClose, but only if none
            ' of the three earlier checks found rows.
            If Count(dbc, "DaysTakings", "select count(*) from DaysTakings where isnull(CashSpecificationNo,0)=0") > 0 Then Return OpenDaysTakings.CanClose
        End Using
        Return OpenDaysTakings.None
    End Function

    Private Shared Function Count(ByVal dbc As SqlConnection, ByVal Table As String, ByVal Query As String) As Integer
        Using cmd As New SqlCommand("select count(*) from sys.objects where type='U' and name=@name", dbc)
            cmd.Parameters.AddWithValue("name", Table)
            If CInt(cmd.ExecuteScalar) = 0 Then Return 0
            cmd.CommandText = Query
            Return CInt(cmd.ExecuteScalar)
        End Using
    End Function

    ' Med Imports PCKBO skjuler denne klassen System.Convert; disse sender kallene som brukes videre.
    Public Shared Function FromBase64String(ByVal s As String) As Byte()
        Return System.Convert.FromBase64String(s)
    End Function

    Public Shared Function ToBase64String(ByVal inArray As Byte()) As String
        Return System.Convert.ToBase64String(inArray)
    End Function

    ''' <summary>
    ''' fromBase must be 2, 8, 10 or 16, as System.Convert requires.
    ''' </summary>
    Public Shared Function ToInt32(ByVal value As String, ByVal fromBase As Integer) As Integer
        Return System.Convert.ToInt32(value, fromBase)
    End Function

    ''' <summary>
    ''' Fremdrift fra CheckDatabase (vises i statusvinduet når en ny database lages).
    ''' </summary>
    Public Shared Event StatusChanged(ByVal Status As String)

End Class
