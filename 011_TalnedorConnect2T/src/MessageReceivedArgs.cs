/*
 * Turns a received ECRMessage into event data by copying each field that is present into a
 * Response object and keeping the Message field on its own as text. The constructor reads every
 * known field with msg.Get, skips any field that comes back null, and casts the rest to the type
 * of the matching Response property. After construction, a caller reads the gathered values
 * through GetData and the separate message text through GetMessageInfo.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Talnedor.Connect2T
{
    /// <summary>
    /// Event arguments carrying the response data and message text taken from a received ECRMessage.
    /// </summary>
    public class MessageReceivedArgs : EventArgs
    {
        /// <summary>
        /// Holds the Message field of the received ECRMessage and stays null when that field is
        /// absent, so GetMessageInfo can return null.
        /// </summary>
        private string Message;
        /// <summary>
        /// Created with the object so the constructor can set properties directly and GetData
        /// always has an instance to return, even when no field was present.
        /// </summary>
        private Response ResponseParam = new Response();

        /// <summary>
        /// Each field is fetched once for the null check and again for the cast, so msg.Get should
        /// return the same value both times. A field that returns null leaves the matching Response
        /// property at the value a new Response starts with.
        /// </summary>
        internal MessageReceivedArgs( ECRMessage msg ) // ECRMessage can't be public, so this needs to be internal
        {
            // Result is cast to a non-nullable int, so the null check is needed here: unboxing a
            // null object to int throws a NullReferenceException.
            if ( msg.Get( DataElements.Field.Result ) != null ) ResponseParam.Result = (int)msg.Get( DataElements.Field.Result );
            // For nullable targets such as int?, casting null would just give null, so here the
            // check keeps the starting value instead of overwriting it with null.
            if ( msg.Get( DataElements.Field.Status ) !=null ) ResponseParam.Status = (int?)msg.Get( DataElements.Field.Status );
            // Each unboxing cast needs the stored object to be exactly the boxed type, for example
            // a boxed int for int?; a boxed long or a string here throws InvalidCastException and
            // the whole constructor fails.
            if ( msg.Get( DataElements.Field.TransactionResult ) != null ) ResponseParam.TransactionResult = ( int? )msg.Get( DataElements.Field.TransactionResult );
            // String fields use a reference cast, so the stored object must be a string or the
            // cast throws InvalidCastException.
            if ( msg.Get( DataElements.Field.CardholderLanguage ) != null ) ResponseParam.CardholderLanguage = ( string )msg.Get( DataElements.Field.CardholderLanguage );
            if ( msg.Get( DataElements.Field.CashierId ) != null ) ResponseParam.CashierId = ( string )msg.Get( DataElements.Field.CashierId );
            if ( msg.Get( DataElements.Field.RegisterId ) != null ) ResponseParam.RegisterId = ( string )msg.Get( DataElements.Field.RegisterId );
            if ( msg.Get( DataElements.Field.TransactionType ) != null ) ResponseParam.TransactionType = ( int? )msg.Get( DataElements.Field.TransactionType );
            if ( msg.Get( DataElements.Field.CurrencyCode ) != null ) ResponseParam.CurrencyCode = ( string )msg.Get( DataElements.Field.CurrencyCode );
            if ( msg.Get( DataElements.Field.CurrencySymbol ) != null ) ResponseParam.CurrencySymbol = ( string )msg.Get( DataElements.Field.CurrencySymbol );
            // The amount fields from BaseAmount through TotalAmount are all read as int? and are
            // copied one by one; none of them is derived from another here.
            if ( msg.Get( DataElements.Field.BaseAmount ) != null ) ResponseParam.BaseAmount = ( int? )msg.Get( DataElements.Field.BaseAmount );
            if ( msg.Get( DataElements.Field.VATAmount ) != null ) ResponseParam.VATAmount = ( int? )msg.Get( DataElements.Field.VATAmount );
            if ( msg.Get( DataElements.Field.SurchargeAmount ) != null ) ResponseParam.SurchargeAmount = ( int? )msg.Get( DataElements.Field.SurchargeAmount );
            if ( msg.Get( DataElements.Field.CashbackAmount ) != null ) ResponseParam.CashbackAmount = ( int? )msg.Get( DataElements.Field.CashbackAmount );
            if ( msg.Get( DataElements.Field.ExtraAmount ) != null ) ResponseParam.ExtraAmount = ( int? )msg.Get( DataElements.Field.ExtraAmount );
            if ( msg.Get( DataElements.Field.TotalAmount ) != null ) ResponseParam.TotalAmount = ( int? )msg.Get( DataElements.Field.TotalAmount );
            if ( msg.Get( DataElements.Field.InternalReference ) != null ) ResponseParam.InternalReference = ( string )msg.Get( DataElements.Field.InternalReference );
            if ( msg.Get( DataElements.Field.ExternalReference ) != null ) ResponseParam.ExternalReference = ( string )msg.Get( DataElements.Field.ExternalReference );
            if ( msg.Get( DataElements.Field.BatchReference ) != null ) ResponseParam.BatchReference = ( string )msg.Get( DataElements.Field.BatchReference );
            if ( msg.Get( DataElements.Field.TalnedorReference ) != null ) ResponseParam.TalnedorReference = ( string )msg.Get( DataElements.Field.TalnedorReference );
            if ( msg.Get( DataElements.Field.RetrievalReference ) != null ) ResponseParam.RetrievalReference = ( string )msg.Get( DataElements.Field.RetrievalReference );
            if ( msg.Get( DataElements.Field.ReversalReference ) != null ) ResponseParam.ReversalReference = ( string )msg.Get( DataElements.Field.ReversalReference );
            if ( msg.Get( DataElements.Field.SettleReference ) != null ) ResponseParam.SettleReference = ( string )msg.Get( DataElements.Field.SettleReference );
            // The list cast does not copy anything, so the Response refers to the same list object
            // that msg.Get returned.
            if ( msg.Get( DataElements.Field.InternalReferenceList ) != null ) ResponseParam.InternalReferenceList = ( List<string> )msg.Get( DataElements.Field.InternalReferenceList );
            if ( msg.Get( DataElements.Field.Timestamp ) != null ) ResponseParam.Timestamp = ( string )msg.Get( DataElements.Field.Timestamp );
            // EntryMode and the other single-letter codes are unboxed to char?, so the stored
            // value must be a boxed char, not a one-character string.
            if ( msg.Get( DataElements.Field.EntryMode ) != null ) ResponseParam.EntryMode = ( char? )msg.Get( DataElements.Field.EntryMode );
            if ( msg.Get( DataElements.Field.VerificationMethod ) != null ) ResponseParam.VerificationMethod = ( char? )msg.Get( DataElements.Field.VerificationMethod );
            // Onboard is the only field read as bool? and needs a boxed bool.
            if ( msg.Get( DataElements.Field.Onboard ) != null ) ResponseParam.Onboard = ( bool? )msg.Get( DataElements.Field.Onboard );
            if ( msg.Get( DataElements.Field.AuthorizationMethod ) != null ) ResponseParam.AuthorizationMethod = ( char? )msg.Get( DataElements.Field.AuthorizationMethod );
            if ( msg.Get( DataElements.Field.AuthorizationResponder ) != null ) ResponseParam.AuthorizationResponder = ( char? )msg.Get( DataElements.Field.AuthorizationResponder );
            if ( msg.Get( DataElements.Field.AccountType ) != null ) ResponseParam.AccountType = ( char? )msg.Get( DataElements.Field.AccountType );
            if ( msg.Get( DataElements.Field.FinancialInstitution ) != null ) ResponseParam.FinancialInstitution = ( string )msg.Get( DataElements.Field.FinancialInstitution );
            if ( msg.Get( DataElements.Field.SPDHResponseCode ) != null ) ResponseParam.SPDHResponseCode = ( string )msg.Get( DataElements.Field.SPDHResponseCode );
            if ( msg.Get( DataElements.Field.ApprovalCode ) != null ) ResponseParam.ApprovalCode = ( string )msg.Get( DataElements.Field.ApprovalCode );
            if ( msg.Get( DataElements.Field.MaskedPAN ) != null ) ResponseParam.MaskedPAN = ( string )msg.Get( DataElements.Field.MaskedPAN );
            // EMVData, MerchantInformation, CustomData, CardData, DialogOptions and TerminalInfo
            // are all read as lists of StringMap, so each one needs a List<StringMap>.
            if ( msg.Get( DataElements.Field.EMVData ) != null ) ResponseParam.EMVData = (List<StringMap>)msg.Get( DataElements.Field.EMVData );
            if ( msg.Get( DataElements.Field.EncryptedInformation ) != null ) ResponseParam.EncryptedInformation = (List<string>)msg.Get( DataElements.Field.EncryptedInformation );
            if ( msg.Get( DataElements.Field.MerchantInformation ) != null ) ResponseParam.MerchantInformation = (List<StringMap>)msg.Get( DataElements.Field.MerchantInformation );
            if ( msg.Get( DataElements.Field.MaintenanceStatus ) != null ) ResponseParam.MaintenanceStatus = (int?)msg.Get( DataElements.Field.MaintenanceStatus );
            if ( msg.Get( DataElements.Field.CustomData ) != null ) ResponseParam.CustomData = (List<StringMap>)msg.Get( DataElements.Field.CustomData );
            if ( msg.Get( DataElements.Field.EchoData ) != null ) ResponseParam.EchoData = ( string )msg.Get( DataElements.Field.EchoData );
            if ( msg.Get( DataElements.Field.TerminalId ) != null ) ResponseParam.TerminalId = ( string )msg.Get( DataElements.Field.TerminalId );
            if ( msg.Get( DataElements.Field.AcquirerId ) != null ) ResponseParam.AcquirerId = ( string )msg.Get( DataElements.Field.AcquirerId );
            if ( msg.Get( DataElements.Field.MerchantId ) != null ) ResponseParam.MerchantId = ( string )msg.Get( DataElements.Field.MerchantId );
            if ( msg.Get( DataElements.Field.Token ) != null ) ResponseParam.Token = ( string )msg.Get( DataElements.Field.Token );
            if ( msg.Get( DataElements.Field.ProductName ) != null ) ResponseParam.ProductName = ( string )msg.Get( DataElements.Field.ProductName );
            if ( msg.Get( DataElements.Field.CardholderName ) != null ) ResponseParam.CardholderName = ( string )msg.Get( DataElements.Field.CardholderName );
            if ( msg.Get( DataElements.Field.ISOResponseCode ) != null ) ResponseParam.ISOResponseCode = ( string )msg.Get( DataElements.Field.ISOResponseCode );
            if ( msg.Get( DataElements.Field.ClosingReference ) != null ) ResponseParam.ClosingReference = ( string )msg.Get( DataElements.Field.ClosingReference );
            if ( msg.Get( DataElements.Field.Bonus ) != null ) ResponseParam.Bonus = ( int? )msg.Get( DataElements.Field.Bonus );
            // The protocol version of the response is copied as text, so the version the terminal
            // sent is available through GetData.
            if ( msg.Get( DataElements.Field.ProtocolVersion ) != null ) ResponseParam.ProtocolVersion = ( string )msg.Get( DataElements.Field.ProtocolVersion );
            if ( msg.Get( DataElements.Field.PreferredProtocolVersion ) != null ) ResponseParam.PreferredProtocolVersion = ( string )msg.Get( DataElements.Field.PreferredProtocolVersion );
            if ( msg.Get( DataElements.Field.Key ) != null ) ResponseParam.Key = ( string )msg.Get( DataElements.Field.Key );
            if ( msg.Get( DataElements.Field.CardData ) != null ) ResponseParam.CardData = (List<StringMap>)msg.Get( DataElements.Field.CardData );
            if ( msg.Get( DataElements.Field.SoftwareVersion ) != null ) ResponseParam.SoftwareVersion = ( string )msg.Get( DataElements.Field.SoftwareVersion );
            if ( msg.Get( DataElements.Field.SoftwareCompatibility ) != null ) ResponseParam.SoftwareCompatibility = (List<string>)msg.Get( DataElements.Field.SoftwareCompatibility );
            if ( msg.Get( DataElements.Field.TargetSoftwareVersion ) != null ) ResponseParam.TargetSoftwareVersion = ( string )msg.Get( DataElements.Field.TargetSoftwareVersion );
            if ( msg.Get( DataElements.Field.TargetSoftwareCompatibility ) != null ) ResponseParam.TargetSoftwareCompatibility = (List<string>)msg.Get( DataElements.Field.TargetSoftwareCompatibility );
            // UnmaskedPAN is copied in the same way as MaskedPAN, so both can be present in the
            // same Response when the message carries both.
            if ( msg.Get( DataElements.Field.UnmaskedPAN ) != null ) ResponseParam.UnmaskedPAN = ( string )msg.Get( DataElements.Field.UnmaskedPAN );
            if ( msg.Get( DataElements.Field.DialogId ) != null ) ResponseParam.DialogId = ( int? )msg.Get( DataElements.Field.DialogId );
            if ( msg.Get( DataElements.Field.DialogType ) != null ) ResponseParam.DialogType = ( int? )msg.Get( DataElements.Field.DialogType );
            if ( msg.Get( DataElements.Field.DialogText ) != null ) ResponseParam.DialogText = ( string )msg.Get( DataElements.Field.DialogText );
            if ( msg.Get( DataElements.Field.DialogTitle ) != null ) ResponseParam.DialogTitle = ( string )msg.Get( DataElements.Field.DialogTitle );
            if ( msg.Get( DataElements.Field.DialogOptions ) != null ) ResponseParam.DialogOptions = (List<StringMap>)msg.Get( DataElements.Field.DialogOptions );
            // Message is the only field that is stored outside the Response; a caller reads it
            // only through GetMessageInfo.
            if ( msg.Get( DataElements.Field.Message ) != null ) Message = ( string )msg.Get( DataElements.Field.Message );
            if ( msg.Get( DataElements.Field.TerminalInfo ) != null ) ResponseParam.TerminalInfo = (List<StringMap>)msg.Get( DataElements.Field.TerminalInfo );
            // Unboxing to the Transaction.Types enum works only if the stored object is a boxed
            // Transaction.Types or a boxed value of the enum's exact underlying type; any other
            // type throws InvalidCastException.
            if ( msg.Get( DataElements.Field.MessageType ) != null ) ResponseParam.MessageType = ( Transaction.Types )msg.Get( DataElements.Field.MessageType );
        }

        /// <summary>
        /// Returns the same Response instance each time it is called, so a change a caller makes to
        /// it is seen by every later GetData call on this argument object.
        /// </summary>
        public Response GetData() { return this.ResponseParam; }
        /// <summary>
        /// Returns null when the received message had no Message field.
        /// </summary>
        public string GetMessageInfo() { return this.Message; }
    }
}
