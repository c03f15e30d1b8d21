/*
 * Turns one parsed terminal message into the event data handed to the application's callbacks. The
 * constructor walks a fixed list of protocol fields and reads each one from the ECRMessage with
 * Get. Every field that is present is cast to the matching property's type and copied into a
 * single Response object; absent fields are skipped and keep whatever the new Response holds. The
 * free-text Message field is kept apart in a private string rather than in the Response. After
 * construction nothing writes to either one, and the two getters hand them back.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Belrirex.Connect2T
{
    /// <summary>
    /// Event arguments returned from the event that handel the responses from the Payment Terminal.
    /// Inherit all responses and the status field from the Response class.
    /// Status code always included in the response.
    /// </summary>
    public class MessageReceivedArgs : EventArgs
    {
        /// <summary>
        /// Holds the protocol's Message text, the only field not copied into ResponseParam. It is
        /// written at most once, in the constructor. It stays null when the terminal message has no
        /// Message field, so GetMessageInfo returns null for an ordinary response.
        /// </summary>
        private string Message; // Protocol messages.
        /// <summary>
        /// All field data returned from the Payment Terminal.
        /// </summary>
        private Response ResponseParam = new Response();

        /// <summary>
        /// Constructor that maps the ECRMessage to the Response class.
        /// All responses and the status code will be mapped by default. 
        /// All other fields will only be mapped if they contain something.
        /// The constructor is called internaly.
        /// </summary>
        /// <param name="msg">The ECRMessage containing the data returned from the Payment Terminal.</param>
        internal MessageReceivedArgs(ECRMessage msg)
        {
            // Every field follows the same pattern: Get is called once to test for presence and
            // again to read the value, so a present field is looked up twice. A non-null result is
            // then cast to the property's type. For the int? fields the boxed value must be an
            // int, otherwise the unboxing cast throws InvalidCastException and the whole
            // constructor fails. For example, a Result stored as boxed 0 becomes Result = 0, while
            // a missing Result leaves the property untouched.
            if (msg.Get(DataElements.Field.Result) != null)
                ResponseParam.Result = (int?)msg.Get(DataElements.Field.Result);
            // Status goes through the same presence test as every other field; nothing here forces
            // it to be set, so a message without it leaves Status at the Response default.
            if (msg.Get(DataElements.Field.Status) != null)
                ResponseParam.Status = (int?)msg.Get(DataElements.Field.Status);
            if (msg.Get(DataElements.Field.TransactionResult) != null)
                ResponseParam.TransactionResult = (int?)msg.Get(DataElements.Field.TransactionResult);
                // Each if below is a separate statement even though it is indented under the
                // TransactionResult check. Only the single assignment on the next line belongs to
                // each test, so every later field is examined whether or not TransactionResult was
                // present.
                if (msg.Get(DataElements.Field.CardholderLanguage) != null)
                    ResponseParam.CardholderLanguage = (string)msg.Get(DataElements.Field.CardholderLanguage);
                // Identifier fields such as CashierId and RegisterId are copied as strings exactly
                // as the parser stored them; the cast does no trimming or conversion, and a
                // non-string stored value throws InvalidCastException.
                if (msg.Get(DataElements.Field.CashierId) != null)
                    ResponseParam.CashierId = (string)msg.Get(DataElements.Field.CashierId);
                if (msg.Get(DataElements.Field.RegisterId) != null)
                    ResponseParam.RegisterId = (string)msg.Get(DataElements.Field.RegisterId);
                if (msg.Get(DataElements.Field.TransactionType) != null)
                    ResponseParam.TransactionType = (int?)msg.Get(DataElements.Field.TransactionType);
                if (msg.Get(DataElements.Field.CurrencyCode) != null)
                    ResponseParam.CurrencyCode = (string)msg.Get(DataElements.Field.CurrencyCode);
                if (msg.Get(DataElements.Field.CurrencySymbol) != null)
                    ResponseParam.CurrencySymbol = (string)msg.Get(DataElements.Field.CurrencySymbol);
                // The amount fields are cast to int?, so they arrive as whole numbers as sent, and
                // an amount stored as anything other than a boxed int makes the cast throw.
                if (msg.Get(DataElements.Field.BaseAmount) != null)
                    ResponseParam.BaseAmount = (int?)msg.Get(DataElements.Field.BaseAmount);
                if (msg.Get(DataElements.Field.VATAmount) != null)
                    ResponseParam.VATAmount = (int?)msg.Get(DataElements.Field.VATAmount);
                if (msg.Get(DataElements.Field.SurchargeAmount) != null)
                    ResponseParam.SurchargeAmount = (int?)msg.Get(DataElements.Field.SurchargeAmount);
                if (msg.Get(DataElements.Field.CashbackAmount) != null)
                    ResponseParam.CashbackAmount = (int?)msg.Get(DataElements.Field.CashbackAmount);
                if (msg.Get(DataElements.Field.ExtraAmount) != null)
                    ResponseParam.ExtraAmount = (int?)msg.Get(DataElements.Field.ExtraAmount);
                // TotalAmount is taken as sent rather than computed from the base, VAT, surcharge,
                // cashback and extra amounts above, so this constructor does nothing to make it
                // equal their sum.
                if (msg.Get(DataElements.Field.TotalAmount) != null)
                    ResponseParam.TotalAmount = (int?)msg.Get(DataElements.Field.TotalAmount);
                if (msg.Get(DataElements.Field.InternalReference) != null)
                    ResponseParam.InternalReference = (string)msg.Get(DataElements.Field.InternalReference);
                if (msg.Get(DataElements.Field.ExternalReference) != null)
                    ResponseParam.ExternalReference = (string)msg.Get(DataElements.Field.ExternalReference);
                if (msg.Get(DataElements.Field.BatchReference) != null)
                    ResponseParam.BatchReference = (string)msg.Get(DataElements.Field.BatchReference);
                if (msg.Get(DataElements.Field.TransactionReference) != null)
                    ResponseParam.TransactionReference = (string)msg.Get(DataElements.Field.TransactionReference);
                if (msg.Get(DataElements.Field.RetrievalReference) != null)
                    ResponseParam.RetrievalReference = (string)msg.Get(DataElements.Field.RetrievalReference);
                if (msg.Get(DataElements.Field.ReversalReference) != null)
                    ResponseParam.ReversalReference = (string)msg.Get(DataElements.Field.ReversalReference);
                if (msg.Get(DataElements.Field.SettleReference) != null)
                    ResponseParam.SettleReference = (string)msg.Get(DataElements.Field.SettleReference);
                // List-valued fields are assigned by casting to the concrete List<string>. The
                // Response gets the object Get returned, with no new list built here, and a stored
                // value of any other type makes the cast throw.
                if (msg.Get(DataElements.Field.InternalReferenceList) != null)
                    ResponseParam.InternalReferenceList = (List<string>)msg.Get(DataElements.Field.InternalReferenceList);
                if (msg.Get(DataElements.Field.Timestamp) != null)
                    ResponseParam.Timestamp = (string)msg.Get(DataElements.Field.Timestamp);
                // Single-character codes such as EntryMode and VerificationMethod are cast to
                // char?, so the stored value must be a boxed char; the meaning of each letter is
                // left to the application.
                if (msg.Get(DataElements.Field.EntryMode) != null)
                    ResponseParam.EntryMode = (char?)msg.Get(DataElements.Field.EntryMode);
                if (msg.Get(DataElements.Field.VerificationMethod) != null)
                    ResponseParam.VerificationMethod = (char?)msg.Get(DataElements.Field.VerificationMethod);
                if (msg.Get(DataElements.Field.AuthorizationMethod) != null)
                    ResponseParam.AuthorizationMethod = (char?)msg.Get(DataElements.Field.AuthorizationMethod);
                if (msg.Get(DataElements.Field.AuthorizationResponder) != null)
                    ResponseParam.AuthorizationResponder = (char?)msg.Get(DataElements.Field.AuthorizationResponder);
                if (msg.Get(DataElements.Field.AccountType) != null)
                    ResponseParam.AccountType = (char?)msg.Get(DataElements.Field.AccountType);
                if (msg.Get(DataElements.Field.FinancialInstitution) != null)
                    ResponseParam.FinancialInstitution = (string)msg.Get(DataElements.Field.FinancialInstitution);
                if (msg.Get(DataElements.Field.SPDHResponseCode) != null)
                    ResponseParam.SPDHResponseCode = (string)msg.Get(DataElements.Field.SPDHResponseCode);
                if (msg.Get(DataElements.Field.ApprovalCode) != null)
                    ResponseParam.ApprovalCode = (string)msg.Get(DataElements.Field.ApprovalCode);
                if (msg.Get(DataElements.Field.MaskedPAN) != null)
                    ResponseParam.MaskedPAN = (string)msg.Get(DataElements.Field.MaskedPAN);
                // Structured fields like EMVData come as List<StringMap>; their entries are passed
                // through untouched, with no lookup or validation of their contents here.
                if (msg.Get(DataElements.Field.EMVData) != null)
                    ResponseParam.EMVData = (List<StringMap>)msg.Get(DataElements.Field.EMVData);
                if (msg.Get(DataElements.Field.EncryptedInformation) != null)
                    ResponseParam.EncryptedInformation = (List<string>)msg.Get(DataElements.Field.EncryptedInformation);
                if (msg.Get(DataElements.Field.MerchantInformation) != null)
                    ResponseParam.MerchantInformation = (List<StringMap>)msg.Get(DataElements.Field.MerchantInformation);
                // MaintenanceStatus is copied as the raw number; Connection.CheckMaintenanceStatus
                // separately turns the same number into text.
                if (msg.Get(DataElements.Field.MaintenanceStatus) != null)
                    ResponseParam.MaintenanceStatus = (int?)msg.Get(DataElements.Field.MaintenanceStatus);
                if (msg.Get(DataElements.Field.CustomData) != null)
                    ResponseParam.CustomData = (List<StringMap>)msg.Get(DataElements.Field.CustomData);
                if (msg.Get(DataElements.Field.EchoData) != null)
                    ResponseParam.EchoData = (string)msg.Get(DataElements.Field.EchoData);
                if (msg.Get(DataElements.Field.TerminalId) != null)
                    ResponseParam.TerminalId = (string)msg.Get(DataElements.Field.TerminalId);
                if (msg.Get(DataElements.Field.AcquirerId) != null)
                    ResponseParam.AcquirerId = (string)msg.Get(DataElements.Field.AcquirerId);
                if (msg.Get(DataElements.Field.MerchantId) != null)
                    ResponseParam.MerchantId = (string)msg.Get(DataElements.Field.MerchantId);
                if (msg.Get(DataElements.Field.Token) != null)
                    ResponseParam.Token = (string)msg.Get(DataElements.Field.Token);
                if (msg.Get(DataElements.Field.ProductName) != null)
                    ResponseParam.ProductName = (string)msg.Get(DataElements.Field.ProductName);
                if (msg.Get(DataElements.Field.CardholderName) != null)
                    ResponseParam.CardholderName = (string)msg.Get(DataElements.Field.CardholderName);
                if (msg.Get(DataElements.Field.ISOResponseCode) != null)
                    ResponseParam.ISOResponseCode = (string)msg.Get(DataElements.Field.ISOResponseCode);
                if (msg.Get(DataElements.Field.ClosingReference) != null)
                    ResponseParam.ClosingReference = (string)msg.Get(DataElements.Field.ClosingReference);
                if (msg.Get(DataElements.Field.ProtocolVersion) != null)
                    ResponseParam.ProtocolVersion = (string)msg.Get(DataElements.Field.ProtocolVersion);
                if (msg.Get(DataElements.Field.PreferredProtocolVersion) != null)
                    ResponseParam.PreferredProtocolVersion = (string)msg.Get(DataElements.Field.PreferredProtocolVersion);
                // The IntegrationKey field lands in the Response property named Key. This is the
                // one place where the field and property names differ, so code searching Response
                // for IntegrationKey will not find it.
                if (msg.Get(DataElements.Field.IntegrationKey) != null)
                    ResponseParam.Key = (string)msg.Get(DataElements.Field.IntegrationKey);
                if (msg.Get(DataElements.Field.CardData) != null)
                    ResponseParam.CardData = (List<StringMap>)msg.Get(DataElements.Field.CardData);
                if (msg.Get(DataElements.Field.SoftwareVersion) != null)
                    ResponseParam.SoftwareVersion = (string)msg.Get(DataElements.Field.SoftwareVersion);
                if (msg.Get(DataElements.Field.SoftwareCompatibility) != null)
                    ResponseParam.SoftwareCompatibility = (List<string>)msg.Get(DataElements.Field.SoftwareCompatibility);
                if (msg.Get(DataElements.Field.TargetSoftwareVersion) != null)
                    ResponseParam.TargetSoftwareVersion = (string)msg.Get(DataElements.Field.TargetSoftwareVersion);
                if (msg.Get(DataElements.Field.TargetSoftwareCompatibility) != null)
                    ResponseParam.TargetSoftwareCompatibility = (List<string>)msg.Get(DataElements.Field.TargetSoftwareCompatibility);
                if (msg.Get(DataElements.Field.UnmaskedPAN) != null)
                    ResponseParam.UnmaskedPAN = (string)msg.Get(DataElements.Field.UnmaskedPAN);
                // The dialog fields are each copied independently, so a message carrying only some
                // of them yields a Response with only those set. Connection passes DialogRequest
                // messages to the response callback, where these fields are read.
                if (msg.Get(DataElements.Field.DialogId) != null)
                    ResponseParam.DialogId = (int?)msg.Get(DataElements.Field.DialogId);
                if (msg.Get(DataElements.Field.DialogType) != null)
                    ResponseParam.DialogType = (int?)msg.Get(DataElements.Field.DialogType);
                if (msg.Get(DataElements.Field.DialogText) != null)
                    ResponseParam.DialogText = (string)msg.Get(DataElements.Field.DialogText);
                if (msg.Get(DataElements.Field.DialogTitle) != null)
                    ResponseParam.DialogTitle = (string)msg.Get(DataElements.Field.DialogTitle);
                if (msg.Get(DataElements.Field.DialogOptions) != null)
                    ResponseParam.DialogOptions = (List<StringMap>)msg.Get(DataElements.Field.DialogOptions);
                // Unlike every other field, Message is stored in this object's own string rather
                // than in ResponseParam, so it is read with GetMessageInfo, not GetData.
                // Connection fills this field with its own texts for send failures, lost
                // connections, parse errors and unknown message types.
                if (msg.Get(DataElements.Field.Message) != null)
                    Message = (string)msg.Get(DataElements.Field.Message);
                if (msg.Get(DataElements.Field.TerminalInfo) != null)
                    ResponseParam.TerminalInfo = (List<StringMap>)msg.Get(DataElements.Field.TerminalInfo);
                // MessageType is unboxed straight into Transaction.Types. The cast succeeds only
                // when the stored boxed value has a type the runtime accepts for that enum;
                // otherwise InvalidCastException ends the constructor.
                if (msg.Get(DataElements.Field.MessageType) != null)
                    ResponseParam.MessageType = (Transaction.Types)msg.Get(DataElements.Field.MessageType);
                if (msg.Get(DataElements.Field.Balance) != null)
                    ResponseParam.Balance = (int?)msg.Get(DataElements.Field.Balance);
                if (msg.Get(DataElements.Field.Uptime) != null)
                    ResponseParam.Uptime = (string)msg.Get(DataElements.Field.Uptime);
                if (msg.Get(DataElements.Field.ErrorField) != null)
                    ResponseParam.ErrorField = (int?)msg.Get(DataElements.Field.ErrorField);
                // ErrorData is the one field assigned without a cast, so the Response receives
                // whatever object Get returned, of any type.
                if (msg.Get(DataElements.Field.ErrorData) != null)
                    ResponseParam.ErrorData = msg.Get(DataElements.Field.ErrorData);
                // CardTotals and CashierTotals are lists of strings taken as parsed; any totals
                // inside them are not summed or converted here.
                if (msg.Get(DataElements.Field.CardTotals) != null)
                    ResponseParam.CardTotals = (List<string>)msg.Get(DataElements.Field.CardTotals);
                if (msg.Get(DataElements.Field.CashierTotals) != null)
                    ResponseParam.CashierTotals = (List<string>)msg.Get(DataElements.Field.CashierTotals);
                if (msg.Get(DataElements.Field.ReceiptData) != null)
                    ResponseParam.ReceiptData = (string)msg.Get(DataElements.Field.ReceiptData);
                if (msg.Get(DataElements.Field.ReceiptType) != null)
                    ResponseParam.ReceiptType = (int?)msg.Get(DataElements.Field.ReceiptType);
                // The Dcc fields are copied one by one like the rest. DccExchangeRate and
                // DccMarginRate stay strings, so no numeric parsing or rounding happens in this
                // constructor.
                if (msg.Get(DataElements.Field.DccAmount) != null)
                    ResponseParam.DccAmount = (int?)msg.Get(DataElements.Field.DccAmount);
                if (msg.Get(DataElements.Field.DccCurrencyCode) != null)
                    ResponseParam.DccCurrencyCode = (string)msg.Get(DataElements.Field.DccCurrencyCode);
                if (msg.Get(DataElements.Field.DccCurrencyExponent) != null)
                    ResponseParam.DccCurrencyExponent = (int?)msg.Get(DataElements.Field.DccCurrencyExponent);
                if (msg.Get(DataElements.Field.DccCurrencySymbol) != null)
                    ResponseParam.DccCurrencySymbol = (string)msg.Get(DataElements.Field.DccCurrencySymbol);
                if (msg.Get(DataElements.Field.DccExchangeRate) != null)
                    ResponseParam.DccExchangeRate = (string)msg.Get(DataElements.Field.DccExchangeRate);
                if (msg.Get(DataElements.Field.DccMarginRate) != null)
                    ResponseParam.DccMarginRate = (string)msg.Get(DataElements.Field.DccMarginRate);
                if (msg.Get(DataElements.Field.DccMerchantDisclaimer) != null)
                    ResponseParam.DccMerchantDisclaimer = (string)msg.Get(DataElements.Field.DccMerchantDisclaimer);
                if (msg.Get(DataElements.Field.DccCardholderDisclaimer) != null)
                    ResponseParam.DccCardholderDisclaimer = (string)msg.Get(DataElements.Field.DccCardholderDisclaimer);
                // CurrencyExponent is copied but not applied: the amount fields above keep their
                // raw integer values. For instance, an amount of 1250 with an exponent of 2 is
                // still stored as 1250.
                if (msg.Get(DataElements.Field.CurrencyExponent) != null)
                    ResponseParam.CurrencyExponent = (int?)msg.Get(DataElements.Field.CurrencyExponent);
                if (msg.Get(DataElements.Field.BatchTimestamp) != null)
                    ResponseParam.BatchTimestamp = (string)msg.Get(DataElements.Field.BatchTimestamp);
                if (msg.Get(DataElements.Field.InvoiceCustomerName) != null)
                    ResponseParam.InvoiceCustomerName = (string)msg.Get(DataElements.Field.InvoiceCustomerName);
                if (msg.Get(DataElements.Field.InvoiceCustomerAddress) != null)
                    ResponseParam.InvoiceCustomerAddress = (string)msg.Get(DataElements.Field.InvoiceCustomerAddress);
                if (msg.Get(DataElements.Field.InvoiceCustomerZipCode) != null)
                    ResponseParam.InvoiceCustomerZipCode = (string)msg.Get(DataElements.Field.InvoiceCustomerZipCode);
                if (msg.Get(DataElements.Field.InvoiceCustomerCity) != null)
                    ResponseParam.InvoiceCustomerCity = (string)msg.Get(DataElements.Field.InvoiceCustomerCity);
                if (msg.Get(DataElements.Field.InvoiceCustomerCountry) != null)
                    ResponseParam.InvoiceCustomerCountry = (string)msg.Get(DataElements.Field.InvoiceCustomerCountry);
                if (msg.Get(DataElements.Field.InvoiceSupplier) != null)
                    ResponseParam.InvoiceSupplier = (string)msg.Get(DataElements.Field.InvoiceSupplier);
                if (msg.Get(DataElements.Field.InvoiceFeeAmount) != null)
                    ResponseParam.InvoiceFeeAmount = (int?)msg.Get(DataElements.Field.InvoiceFeeAmount);
                if (msg.Get(DataElements.Field.InvoiceMaskedSSN) != null)
                    ResponseParam.InvoiceMaskedSSN = (string)msg.Get(DataElements.Field.InvoiceMaskedSSN);
                if (msg.Get(DataElements.Field.SalesLocations) != null)
                    ResponseParam.SalesLocations = (List<StringMap>)msg.Get(DataElements.Field.SalesLocations);
                // Flag fields are cast to bool?, so a stored true or false becomes a set property,
                // while an absent flag leaves the property untouched rather than false.
                if (msg.Get(DataElements.Field.DccEnabled) != null)
                    ResponseParam.DccEnabled = (bool?)msg.Get(DataElements.Field.DccEnabled);
                if (msg.Get(DataElements.Field.InvoiceEnabled) != null)
                    ResponseParam.InvoiceEnabled = (bool?)msg.Get(DataElements.Field.InvoiceEnabled);
                if (msg.Get(DataElements.Field.MultiUserEnabled) != null)
                    ResponseParam.MultiUserEnabled = (bool?)msg.Get(DataElements.Field.MultiUserEnabled);
                if (msg.Get(DataElements.Field.MobilePayEnabled) != null)
                    ResponseParam.MobilePayEnabled = (bool?)msg.Get(DataElements.Field.MobilePayEnabled);
                if (msg.Get(DataElements.Field.SalesLocationID) != null)
                    ResponseParam.SalesLocationID = (string)msg.Get(DataElements.Field.SalesLocationID);
                // TimeUntilReboot is an int? taken as sent; no unit conversion is applied.
                if (msg.Get(DataElements.Field.TimeUntilReboot) != null)
                    ResponseParam.TimeUntilReboot = (int?)msg.Get(DataElements.Field.TimeUntilReboot);
                if (msg.Get(DataElements.Field.CurrentAcquirerId) != null)
                    ResponseParam.CurrentAcquirerId = (string)msg.Get(DataElements.Field.CurrentAcquirerId);
                if (msg.Get(DataElements.Field.CardToken) != null)
                    ResponseParam.CardToken = (string)msg.Get(DataElements.Field.CardToken);
                // Bin is the last field in the list. A field the terminal sends that is not named
                // here is dropped and never reaches the Response.
                if (msg.Get(DataElements.Field.Bin) != null)
                    ResponseParam.Bin = (string)msg.Get(DataElements.Field.Bin);
        }

        /// <summary>
        /// Returns the response data.
        /// </summary>
        /// <returns>Response data.</returns>
        public Response GetData()
        {
            // Returns the object filled in by the constructor. The getter does no copying or
            // recomputation, so repeated calls return the same ResponseParam.
            return ResponseParam;
        }

        /// <summary>
        /// Returns the message from the protocol. In case the underlying protocol fails, this message will contain the reason for the failure.
        /// </summary>
        /// <returns>String that contain the message.</returns>
        public string GetMessageInfo()
        {
            // Returns the private Message text, or null when the terminal message had no Message
            // field; the Response from GetData does not include this text.
            return Message;
        }
    }
}
