Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class OrdersLocalizedStrings
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GaldeRel.OrdersLocalizedStrings", GetType(OrdersLocalizedStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property Amount() As String
            Get
                Return ResourceManager.GetString("Amount", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AskOrderReference() As String
            Get
                Return ResourceManager.GetString("AskOrderReference", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CancelChanges() As String
            Get
                Return ResourceManager.GetString("CancelChanges", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CancelOrder() As String
            Get
                Return ResourceManager.GetString("CancelOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ChooseArticleEvent() As String
            Get
                Return ResourceManager.GetString("ChooseArticleEvent", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Contribution() As String
            Get
                Return ResourceManager.GetString("Contribution", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CostWantedEvent() As String
            Get
                Return ResourceManager.GetString("CostWantedEvent", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DeleteRow() As String
            Get
                Return ResourceManager.GetString("DeleteRow", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DiscountAndPriceChangeDisallowed() As String
            Get
                Return ResourceManager.GetString("DiscountAndPriceChangeDisallowed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DiscountDescription() As String
            Get
                Return ResourceManager.GetString("DiscountDescription", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DiscountNotAllowed() As String
            Get
                Return ResourceManager.GetString("DiscountNotAllowed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DiscountText() As String
            Get
                Return ResourceManager.GetString("DiscountText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DisplayTotal() As String
            Get
                Return ResourceManager.GetString("DisplayTotal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FindArticle() As String
            Get
                Return ResourceManager.GetString("FindArticle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GetParked() As String
            Get
                Return ResourceManager.GetString("GetParked", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GetParkedOrdersHeading() As String
            Get
                Return ResourceManager.GetString("GetParkedOrdersHeading", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GetParkedOrdersRemoveFilter() As String
            Get
                Return ResourceManager.GetString("GetParkedOrdersRemoveFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GrossPriceWantedEvent() As String
            Get
                Return ResourceManager.GetString("GrossPriceWantedEvent", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LastCreditSale() As String
            Get
                Return ResourceManager.GetString("LastCreditSale", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LastSale() As String
            Get
                Return ResourceManager.GetString("LastSale", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LoyaltyCardMobileNoWanted() As String
            Get
                Return ResourceManager.GetString("LoyaltyCardMobileNoWanted", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LoyaltyCardNoWanted() As String
            Get
                Return ResourceManager.GetString("LoyaltyCardNoWanted", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LoyaltyCardScanWanted() As String
            Get
                Return ResourceManager.GetString("LoyaltyCardScanWanted", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LoyaltyIsMember() As String
            Get
                Return ResourceManager.GetString("LoyaltyIsMember", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Margin() As String
            Get
                Return ResourceManager.GetString("Margin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MergeOrdersWithSameReference() As String
            Get
                Return ResourceManager.GetString("MergeOrdersWithSameReference", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NetAmount() As String
            Get
                Return ResourceManager.GetString("NetAmount", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NetPrice() As String
            Get
                Return ResourceManager.GetString("NetPrice", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NewPassword() As String
            Get
                Return ResourceManager.GetString("NewPassword", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NewTotalText() As String
            Get
                Return ResourceManager.GetString("NewTotalText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoCancelOpenBankPayments() As String
            Get
                Return ResourceManager.GetString("NoCancelOpenBankPayments", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OpenOrder() As String
            Get
                Return ResourceManager.GetString("OpenOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OpenOrderRemoveFilter() As String
            Get
                Return ResourceManager.GetString("OpenOrderRemoveFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OrderFieldNotFound() As String
            Get
                Return ResourceManager.GetString("OrderFieldNotFound", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OrderFieldNotValid() As String
            Get
                Return ResourceManager.GetString("OrderFieldNotValid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OrderNo() As String
            Get
                Return ResourceManager.GetString("OrderNo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ParkOrder() As String
            Get
                Return ResourceManager.GetString("ParkOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PaymentSummaryBank() As String
            Get
                Return ResourceManager.GetString("PaymentSummaryBank", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PaymentSummaryCash() As String
            Get
                Return ResourceManager.GetString("PaymentSummaryCash", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PaymentSummaryCashBack() As String
            Get
                Return ResourceManager.GetString("PaymentSummaryCashBack", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PaymentSummaryRefund() As String
            Get
                Return ResourceManager.GetString("PaymentSummaryRefund", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PaymentSummaryToPay() As String
            Get
                Return ResourceManager.GetString("PaymentSummaryToPay", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Price() As String
            Get
                Return ResourceManager.GetString("Price", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PriceWantedEvent() As String
            Get
                Return ResourceManager.GetString("PriceWantedEvent", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrintPickingList() As String
            Get
                Return ResourceManager.GetString("PrintPickingList", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RegisterClosed() As String
            Get
                Return ResourceManager.GetString("RegisterClosed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SaveOrder() As String
            Get
                Return ResourceManager.GetString("SaveOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SaveOrderTemplateStatus() As String
            Get
                Return ResourceManager.GetString("SaveOrderTemplateStatus", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SearchArticleFilterText() As String
            Get
                Return ResourceManager.GetString("SearchArticleFilterText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SearchArticleRemoveFilter() As String
            Get
                Return ResourceManager.GetString("SearchArticleRemoveFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SearchCustomerFilterName() As String
            Get
                Return ResourceManager.GetString("SearchCustomerFilterName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SearchCustomerHeading() As String
            Get
                Return ResourceManager.GetString("SearchCustomerHeading", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SearchCustomerRemoveFilter() As String
            Get
                Return ResourceManager.GetString("SearchCustomerRemoveFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vat() As String
            Get
                Return ResourceManager.GetString("Vat", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VatEx() As String
            Get
                Return ResourceManager.GetString("VatEx", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VatInc() As String
            Get
                Return ResourceManager.GetString("VatInc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerifyCreditLastSale() As String
            Get
                Return ResourceManager.GetString("VerifyCreditLastSale", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerifyInvoicePrintText() As String
            Get
                Return ResourceManager.GetString("VerifyInvoicePrintText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerifyRecalc() As String
            Get
                Return ResourceManager.GetString("VerifyRecalc", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
