Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Friend Class LocalizedFormStrings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("GaldeRel.LocalizedFormStrings", GetType(LocalizedFormStrings).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_AddedTipText() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_AddedTipText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button1_Click_Enter_the_received_cash_amount() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button1_Click_Enter_the_received_cash_amount", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button1_Click_Payment_by_cash() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button1_Click_Payment_by_cash", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button2_Click_Could_not_empty_the_gift_voucher() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button2_Click_Could_not_empty_the_gift_voucher", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button2_Click_Could_not_use_gift_card() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button2_Click_Could_not_use_gift_card", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button2_Click_Enter_GiftCardNo() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button2_Click_Enter_GiftCardNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button2_Click_Gift_card_already_used() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button2_Click_Gift_card_already_used", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button2_Click_Not_valid() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button2_Click_Not_valid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button2_Click_Payment_With_0() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button2_Click_Payment_With_0", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button2_Click_This_gift_card_is_used_up_() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button2_Click_This_gift_card_is_used_up_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button21_Click_EnterTheReceivedAmount() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button21_Click_EnterTheReceivedAmount", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button21_Click_PaymentByMobile() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button21_Click_PaymentByMobile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button4_Click_Credit_Voucher_Allready_Used_For_Invoice_Payment() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button4_Click_Credit_Voucher_Allready_Used_For_Invoice_Payment", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button4_Click_Credit_voucher_no_() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button4_Click_Credit_voucher_no_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button4_Click_CreditVoucher_Allready_Used() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button4_Click_CreditVoucher_Allready_Used", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button4_Click_Enter_amount() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button4_Click_Enter_amount", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button4_Click_Not_a_valid_credit_voucher_number() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button4_Click_Not_a_valid_credit_voucher_number", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button4_Click_Payment_with_credit_cvoucher() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button4_Click_Payment_with_credit_cvoucher", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button4_Click_The_credit_voucher_is_allready_used_on_this_order() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button4_Click_The_credit_voucher_is_allready_used_on_this_order", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button4_Click_This_Order_Is_Not_A_Credit_Voucher() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button4_Click_This_Order_Is_Not_A_Credit_Voucher", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_Button4_Click_Used_before() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_Button4_Click_Used_before", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_CashOrderPaymentForm_FormClosing_1() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_CashOrderPaymentForm_FormClosing_1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_CashOrderPaymentForm_FormClosing_2() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_CashOrderPaymentForm_FormClosing_2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_CashOrderPaymentForm_FormClosing_CanNotClose() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_CashOrderPaymentForm_FormClosing_CanNotClose", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_CashOrderPaymentForm_Load_CallYourReseller() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_CashOrderPaymentForm_Load_CallYourReseller", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_CashOrderPaymentForm_Load_Cancel() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_CashOrderPaymentForm_Load_Cancel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_CashOrderPaymentForm_Load_CashPaymentAmountColumn() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_CashOrderPaymentForm_Load_CashPaymentAmountColumn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_CashOrderPaymentForm_Load_CashPaymentColumnName() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_CashOrderPaymentForm_Load_CashPaymentColumnName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_CashOrderPaymentForm_Load_CashPaymentsRemoveBtn() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_CashOrderPaymentForm_Load_CashPaymentsRemoveBtn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_CashOrderPaymentForm_Load_Change() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_CashOrderPaymentForm_Load_Change", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_CashOrderPaymentForm_Load_Cleancash() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_CashOrderPaymentForm_Load_Cleancash", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_CashOrderPaymentForm_Load_CleanCashName() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_CashOrderPaymentForm_Load_CleanCashName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_CashOrderPaymentForm_Load_CouldNotStartCleanCash() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_CashOrderPaymentForm_Load_CouldNotStartCleanCash", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_CashOrderPaymentForm_Load_Denomination() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_CashOrderPaymentForm_Load_Denomination", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_CashOrderPaymentForm_Load_Message_from_cash_machine() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_CashOrderPaymentForm_Load_Message_from_cash_machine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_CashOrderPaymentForm_Load_Totalt_tilgode() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_CashOrderPaymentForm_Load_Totalt_tilgode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_DataGridView1_CellContentClick_Could_not_cancel() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_DataGridView1_CellContentClick_Could_not_cancel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_DataGridView1_CellFormatting__Return() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_DataGridView1_CellFormatting__Return", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_DataGridView1_CellFormatting_Refund() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_DataGridView1_CellFormatting_Refund", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_FinishSale_Bank_cards_with_signature_were_used__Remember_to_get_a_signature_() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_FinishSale_Bank_cards_with_signature_were_used__Remember_to_get_a_signature_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_FinishSale_Can_Not_Give_Back_More_Than() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_FinishSale_Can_Not_Give_Back_More_Than", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_FinishSale_Cash_Act_violation() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_FinishSale_Cash_Act_violation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_FinishSale_CleanCash_Not_Save() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_FinishSale_CleanCash_Not_Save", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_FinishSale_CleanCashProblem() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_FinishSale_CleanCashProblem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_FinishSale_CleanCashTouble() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_FinishSale_CleanCashTouble", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_FinishSale_Credit_voucher_only_for_this_amount() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_FinishSale_Credit_voucher_only_for_this_amount", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_FinishSale_Is_it_correct_that_the_customer_will_pay_a_little_by_card_and_the_rest_in_cash_() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_FinishSale_Is_it_correct_that_the_customer_will_pay_a_little_by_card_and_the_rest_in_cash_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_FinishSale_It_is_not_paid_enough_() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_FinishSale_It_is_not_paid_enough_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_FinishSale_Message_from_cash_machine() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_FinishSale_Message_from_cash_machine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_FinishSale_Not_paid_enough() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_FinishSale_Not_paid_enough", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_FinishSale_Number_of_guests() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_FinishSale_Number_of_guests", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_FinishSale_Remember_signature() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_FinishSale_Remember_signature", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_FinishSale_You_have_chosen_not_to_write_data_to_the_CleanCash_device__This_is_not_in_accordance_with_the_Cash_Act_() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_FinishSale_You_have_chosen_not_to_write_data_to_the_CleanCash_device__This_is_not_in_accordance_with_the_Cash_Act_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_ListChanged_Amount_due() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_ListChanged_Amount_due", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_ListChanged_Change_due() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_ListChanged_Change_due", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_MakeBankPayment_ItuProblem() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_MakeBankPayment_ItuProblem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_MakeBankPayment_LargeWithdrawal1() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_MakeBankPayment_LargeWithdrawal1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_MakeBankPayment_LargeWithdrawal2() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_MakeBankPayment_LargeWithdrawal2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_MakeBankPayment_ManualMode1() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_MakeBankPayment_ManualMode1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CashOrderPaymentForm_MakeBankPayment_ManualMode2() As String
            Get
                Return ResourceManager.GetString("CashOrderPaymentForm_MakeBankPayment_ManualMode2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Count() As String
            Get
                Return ResourceManager.GetString("Count", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_Anonymize() As String
            Get
                Return ResourceManager.GetString("SetupForm_Anonymize", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_BackingUpTo() As String
            Get
                Return ResourceManager.GetString("SetupForm_BackingUpTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_ClearDataAfterRestore() As String
            Get
                Return ResourceManager.GetString("SetupForm_ClearDataAfterRestore", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_ConnectingToITU() As String
            Get
                Return ResourceManager.GetString("SetupForm_ConnectingToITU", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_ConvertToExtraFirmWarning1_1() As String
            Get
                Return ResourceManager.GetString("SetupForm_ConvertToExtraFirmWarning1_1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_ConvertToExtraFirmWarning1_2() As String
            Get
                Return ResourceManager.GetString("SetupForm_ConvertToExtraFirmWarning1_2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_ConvertToExtraFirmWarning1_3() As String
            Get
                Return ResourceManager.GetString("SetupForm_ConvertToExtraFirmWarning1_3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_ConvertToExtraFirmWarning2_1() As String
            Get
                Return ResourceManager.GetString("SetupForm_ConvertToExtraFirmWarning2_1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_ConvertToExtraFirmWarning2_2() As String
            Get
                Return ResourceManager.GetString("SetupForm_ConvertToExtraFirmWarning2_2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_CouldNotBackup() As String
            Get
                Return ResourceManager.GetString("SetupForm_CouldNotBackup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_CouldNotRestoreBackup() As String
            Get
                Return ResourceManager.GetString("SetupForm_CouldNotRestoreBackup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_CouldNotSetNewOrderNo() As String
            Get
                Return ResourceManager.GetString("SetupForm_CouldNotSetNewOrderNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_GeneratingDemoDataBase() As String
            Get
                Return ResourceManager.GetString("SetupForm_GeneratingDemoDataBase", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_IsCopiedTo() As String
            Get
                Return ResourceManager.GetString("SetupForm_IsCopiedTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_LastUsedOrderNo() As String
            Get
                Return ResourceManager.GetString("SetupForm_LastUsedOrderNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_LicenceUpdated() As String
            Get
                Return ResourceManager.GetString("SetupForm_LicenceUpdated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_NewOrderNo() As String
            Get
                Return ResourceManager.GetString("SetupForm_NewOrderNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_NewOrderNoApplied() As String
            Get
                Return ResourceManager.GetString("SetupForm_NewOrderNoApplied", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_PrinterError() As String
            Get
                Return ResourceManager.GetString("SetupForm_PrinterError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_RestoringBackup() As String
            Get
                Return ResourceManager.GetString("SetupForm_RestoringBackup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_VerifyOverwriteRestore() As String
            Get
                Return ResourceManager.GetString("SetupForm_VerifyOverwriteRestore", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetupForm_VerifyPathOnSqlServer() As String
            Get
                Return ResourceManager.GetString("SetupForm_VerifyPathOnSqlServer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StatisticsForm_OnlyUnInvoiced() As String
            Get
                Return ResourceManager.GetString("StatisticsForm_OnlyUnInvoiced", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StatisticsForm_UnInvoiced() As String
            Get
                Return ResourceManager.GetString("StatisticsForm_UnInvoiced", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
