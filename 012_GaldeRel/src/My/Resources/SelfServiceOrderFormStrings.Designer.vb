Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class SelfServiceOrderFormStrings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GaldeRel.SelfServiceOrderFormStrings", GetType(SelfServiceOrderFormStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property ArticleNotFound() As String
            Get
                Return ResourceManager.GetString("ArticleNotFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BankSignature() As String
            Get
                Return ResourceManager.GetString("BankSignature", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CannotReturn() As String
            Get
                Return ResourceManager.GetString("CannotReturn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ChangeCount() As String
            Get
                Return ResourceManager.GetString("ChangeCount", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CouldNotCancelGiftcard() As String
            Get
                Return ResourceManager.GetString("CouldNotCancelGiftcard", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CouldNotCompleteMobile() As String
            Get
                Return ResourceManager.GetString("CouldNotCompleteMobile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CouldNotCompleteMobileFail() As String
            Get
                Return ResourceManager.GetString("CouldNotCompleteMobileFail", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CouldNotCompleteSale() As String
            Get
                Return ResourceManager.GetString("CouldNotCompleteSale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CouldNotCompleteSaleGiftcard() As String
            Get
                Return ResourceManager.GetString("CouldNotCompleteSaleGiftcard", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CouldNotCompleteSaleGiftcardFail() As String
            Get
                Return ResourceManager.GetString("CouldNotCompleteSaleGiftcardFail", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CouldNotPay() As String
            Get
                Return ResourceManager.GetString("CouldNotPay", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CouldNotRegret() As String
            Get
                Return ResourceManager.GetString("CouldNotRegret", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CouldNotUseBankcard() As String
            Get
                Return ResourceManager.GetString("CouldNotUseBankcard", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CouldNotUseGiftcard() As String
            Get
                Return ResourceManager.GetString("CouldNotUseGiftcard", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorCountZero() As String
            Get
                Return ResourceManager.GetString("ErrorCountZero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GiftcardAllreadyUsed() As String
            Get
                Return ResourceManager.GetString("GiftcardAllreadyUsed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GiftcardDidNotCover() As String
            Get
                Return ResourceManager.GetString("GiftcardDidNotCover", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GiftcardEmpty() As String
            Get
                Return ResourceManager.GetString("GiftcardEmpty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GiftcardMissingId() As String
            Get
                Return ResourceManager.GetString("GiftcardMissingId", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GiftcardNo() As String
            Get
                Return ResourceManager.GetString("GiftcardNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GiftcardNotSetUp() As String
            Get
                Return ResourceManager.GetString("GiftcardNotSetUp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GiftcardWithoutSN() As String
            Get
                Return ResourceManager.GetString("GiftcardWithoutSN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IllegalNumber() As String
            Get
                Return ResourceManager.GetString("IllegalNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IllegalUser() As String
            Get
                Return ResourceManager.GetString("IllegalUser", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ItuError() As String
            Get
                Return ResourceManager.GetString("ItuError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoSpecialFavourites() As String
            Get
                Return ResourceManager.GetString("NoSpecialFavourites", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NotAValidNumber() As String
            Get
                Return ResourceManager.GetString("NotAValidNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NotValid() As String
            Get
                Return ResourceManager.GetString("NotValid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoUsers() As String
            Get
                Return ResourceManager.GetString("NoUsers", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OrderLineCount() As String
            Get
                Return ResourceManager.GetString("OrderLineCount", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OrderNotValid() As String
            Get
                Return ResourceManager.GetString("OrderNotValid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrinterError() As String
            Get
                Return ResourceManager.GetString("PrinterError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintToKitchenFailed() As String
            Get
                Return ResourceManager.GetString("PrintToKitchenFailed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ScanOrEnter() As String
            Get
                Return ResourceManager.GetString("ScanOrEnter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ScanOrEnterBarcode() As String
            Get
                Return ResourceManager.GetString("ScanOrEnterBarcode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SentralGiftcardNo() As String
            Get
                Return ResourceManager.GetString("SentralGiftcardNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SignatureRequired() As String
            Get
                Return ResourceManager.GetString("SignatureRequired", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
