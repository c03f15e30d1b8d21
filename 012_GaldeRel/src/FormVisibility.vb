' Decides, by form name, whether a form is hidden for a given menu type. Pro hides nothing, while
' Restaurant and Light each check their own fixed list of names. A form appearing in one list is
' unaffected under the other menu type. Name matching uses List.Contains with default string
' equality, so it is exact and case-sensitive.
Imports PCKBO

Public Class FormVisibility

    ''' <summary>
    ''' String conversion of MenuType values goes through LocalizedEnumConverter, attached by this
    ''' attribute.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(LocalizedEnumConverter))>
    Public Enum MenuType
        Pro
        Light
        Restaurant
    End Enum
    ''' <summary>
    ''' Form names hidden under the Restaurant menu type. Entries must match the form's name
    ''' exactly, including case.
    ''' </summary>
    Private Shared HiddenRestaurantForms As New List(Of String)({"HqSetup", "SetupClientForm", "CurrenciesForm", "ProjectForm", "ProjectsForm", "SizeForm", "ColorForm", "AcObjectsForm", "CountriesForm", "ShippingMethodsForm", "UnitsForm", "StockForm", "ManufacturersForm", "ProductlinesForm",
                                                                 "ImportArticleDefinitionsForm", "WebArticleGroupsForm", "ArticleCategoriesForm", "VatRulesForm", "PrintRemindersForm",
                                                                 "GdprForm", "SupplierEDIForm", "SerialNumberStatisticsForm", "ProjectStatisticsForm",
                                                                 "ArticleAnalysisForm", "StockTransferForm", "OrderTemplatesForm", "HandheldOrdersForm",
                                                                 "WebshopOrdersForm", "WebshopDeliveredOrdersForm"})

    ''' <summary>
    ''' Form names hidden under the Light menu type. This list is separate from the Restaurant list,
    ''' so a name must be added to each list where it should be hidden.
    ''' </summary>
    Private Shared HiddenLightForms As New List(Of String)({"HqSetup", "SetupClientForm", "CurrenciesForm", "DepartmentForm", "ProjectForm", "ProjectsForm", "LocationForm", "AcObjectsForm", "ResourcesForm", "ResourceAllocationStatus1Form", "ResourceAllocationStatus2Form", "ResourceAllocationGroup1sForm", "ResourceAllocationGroup2sForm", "ShippingMethodsForm", "StockForm", "ComponentsForm", "OrderLineRulesForm", "ManufacturersForm", "ProductlinesForm",
                                                           "ImportArticleDefinitionsForm", "WebArticleGroupsForm", "ArticleCategoriesForm", "CustomerForm", "Customersform",
                                                           "CustomerDiscountForm", "PaymentTermForm",
                                                           "CustomerGroupsForm", "VatRulesForm", "PrintRemindersForm", "SupplierForm", "SuppliersForm",
                                                           "SupplierEDIForm", "ProjectStatisticsForm", "StockStatisticsForm", "PurchaseStatisticsForm",
                                                           "PurchaseOrderForm", "RecieveOrderForm", "StockOrderForm", "PurchaseOrderProposalsForm", "PrintInvoiceForm", "InvoicesForm",
                                                           "CreditOrdersForm", "ImportOrderForm", "OrderTemplatesForm", "HandheldOrdersForm",
                                                           "WebshopOrdersForm", "WebshopDeliveredOrdersForm", "WebshopQueueForm", "CustomerStatisticsForm", "StockTransferForm", "InvoiceJournalForm", "WebJournalForm", "ArticleAnalysisForm", "GdprForm"})

    ''' <summary>
    ''' Returns True only when name is in the list for the chosen menu type. For example, Restaurant
    ''' with "SizeForm" gives True, but Light with "SizeForm" gives False, because that name is only
    ''' in the Restaurant list.
    ''' </summary>
    Public Shared Function IsHiddenForm(selectedMenuType As MenuType, name As String) As Boolean

        Select Case selectedMenuType

            Case MenuType.Pro
                Return False

            Case MenuType.Restaurant

                If HiddenRestaurantForms.Contains(name) Then
                    Return True
                End If

            Case MenuType.Light
                If HiddenLightForms.Contains(name) Then
                    Return True
                End If
        End Select

        ' Reached when the name is not listed, or when selectedMenuType is a value other than the
        ' three cases, so such values hide nothing.
        Return False

    End Function

End Class
