/*
 * Holds string and integer constants shared across the toolkit: XML declaration values, delimiter
 * markers with paired numeric codes, and element, attribute and key names for request, response,
 * configuration and management messages. Both classes contain only constants, so nothing here
 * keeps state or needs calls in any order. C# const values are copied into each assembly that uses
 * them at compile time, so changing a value means rebuilding those callers as well. Several
 * identifiers differ from their string values, so lookups and searches must use the string.
 */
using System;

namespace MessageToolkit.Xml
{
	/////////////////////////////////////////////////////////////////////////
	// XmlFormat
	/////////////////////////////////////////////////////////////////////////
	public class XmlFormat
	{
		////////////////////////////////////
		// XmlHeader
		////////////////////////////////////
		public const string XmlVersion= "1.0";
		/// <summary>
		/// This value and its two neighbours fill the XML declaration. A parser decodes the bytes
		/// with the encoding named there, so this value has to match how the text is actually
		/// written.
		/// </summary>
		public const string XmlEncoding = "UTF-8";
		/// <summary>
		/// Under the XML standard, "yes" declares that the document does not rely on external
		/// markup declarations.
		/// </summary>
		public const string XmlStandAlone= "yes";

		////////////////////////////////////
		// Delimiter Tags
		////////////////////////////////////
		public const string RsStr = "*RS*";
		/// <summary>
		/// Each marker is wrapped in asterisks and has a numeric twin below with the same base name
		/// (UsStr and US, RsStr and RS, and so on). Keep each pair in step when changing either
		/// one.
		/// </summary>
		public const string UsStr = "*US*";
		public const string FsStr = "*FS*";
		public const string NpStr = "*NP*";
		public const string SoStr = "*SO*";
		public const string LessStr = "*LESS*";
		public const string MoreStr = "*MORE*";
		/// <summary>
		/// The numeric twins are listed in a different order from the strings (US comes before RS
		/// here), so pair them by name, not by position.
		/// </summary>
		public const int US = 31;
		public const int RS = 30;
		public const int FS = 28;
		public const int NP = 12;
		public const int SO = 14;
		/// <summary>
		/// LESS and MORE complete the set: there are seven string markers and seven numbers, and
		/// each has exactly one partner.
		/// </summary>
		public const int LESS = 60;
		public const int MORE = 62;
	}

	/////////////////////////////////////////////////////////////////////////
	// XmlConstData
	/////////////////////////////////////////////////////////////////////////
	public class XmlConstData
	{


        //DFS13 general request and response tags
        public const string NetsRequest = "NetsRequest";
        /// <summary>
        /// XML names are case-sensitive, so these element names must be emitted and matched exactly
        /// as written.
        /// </summary>
        public const string NetsResponse = "NetsResponse";
        public const string MessageHeader = "MessageHeader";
        public const string Dfs13DisplayText = "Dfs13DisplayText";
        public const string Dfs13PrintText = "Dfs13PrintText";
        /// <summary>
        /// Dfs13 names come in send and received pairs where both exist, such as Dfs13SendTld with
        /// Dfs13TldReceived and Dfs13SendJson with Dfs13JsonReceived.
        /// </summary>
        public const string Dfs13SendTld = "Dfs13SendTld";
        public const string Dfs13TldReceived = "Dfs13TldReceived";
        public const string Dfs13SendJson = "Dfs13SendJson";
        public const string Dfs13JsonReceived = "Dfs13JsonReceived";
        public const string Dfs13ResetTimer = "Dfs13ResetTimer";
        public const string Dfs13LocalMode = "Dfs13LocalMode";
        public const string Dfs13LastFinancialResult = "Dfs13LastFinancialResult";
        public const string Dfs13TerminalReady = "Dfs13TerminalReady";
        public const string Dfs13BarcodeReader = "Dfs13BarcodeReader"; 
        public const string Dfs13ActivateBTCompanion = "Dfs13ActivateBTCompanion";
        public const string Text = "Text";
        public const string Source = "Source";
        public const string TextID = "TextID";
        public const string CVM = "CVM";
        public const string ClientID = "ClientID";
        /// <summary>
        /// ClientID and ECRID are upper-case names. The case must be kept exactly, because a name
        /// that differs only in case is a different XML name.
        /// </summary>
        public const string ECRID = "ECRID";


        //DFS13 administration specific request and response tags
        public const string Dfs13BibAdministration = "Dfs13BibAdministration";
        /// <summary>
        /// Amount here is a separate name from Amount1, Amount2 and Amount3 in the transfer-amount
        /// group, so the two groups cannot share a constant.
        /// </summary>
        public const string OperId = "OperId";
        public const string AdmCode = "AdmCode";
        public const string Amount = "Amount";
        public const string TransactionData = "TransactionData";

        //Dfs13 transaction
        public const string Dfs13BibTransaction = "Dfs13BibTransaction";


        //SRR TLD
        public const string Dfs13SrrTld = "Dfs13SrrTld";
        /// <summary>
        /// Tag is distinct from TldType, Tld and SrrTld defined later, since each string is matched
        /// exactly.
        /// </summary>
        public const string Tag = "Tag";
        

        public const string Dfs13StdRsp = "Dfs13StdRsp";
        public const string Code = "Code";
        public const string Info = "Info";
        public const string Block = "Block";
        /// <summary>
        /// The identifier DataTag has a Tag suffix, but the element name is just "Data".
        /// </summary>
        public const string DataTag = "Data";
        public const string Success = "Success";
        public const string TldType = "TldType";

		//Ean

		public const string ArticleTag = "Article";
		/// <summary>
		/// Most identifiers in this group end in Tag, but their values drop the suffix; for
		/// example, EanTag is "EAN" and ValueTag is "Value". Length has no suffix at all.
		/// </summary>
		public const string EanTag="EAN";
		public const string MnemonicTag="Mnemonic";
        public const string ActivationCodeTag = "ActivationCode";
		public const string SerialNumberTag="SerialNumber";
		public const string ValueTag="Value";
		public const string Length="Length";

        public const string  Tld = "Tld";

        //Json
        public const string Json = "Json";


        //Administration 
        public const string Dfs13Administration = "Dfs13Administration";

        //Gui command response
        public const string GuiCommandResponse = "GuiCommandResponse";




        //Sub
        public const string Sub = "Sub";


		//Media element
		public const string Media = "Media";
		//Mode attribute
		public const string Mode="Mode";
		//Line element
		public const string Line="Line";

		//Cut element
		public const string Cut="Cut";

        //Dfs13TransferAmount
        public const string Dfs13TransferAmount = "Dfs13TransferAmount";
        /// <summary>
        /// TransactionType is a different string from TransType and Type used in later groups, so
        /// each group must use its own constant.
        /// </summary>
        public const string TransactionType = "TransactionType";
        public const string PAR = "PAR";
        /// <summary>
        /// Amount1 to Amount3 and Type2, Type3 are separate fixed element names, not an indexed
        /// list; a further slot would need new constants.
        /// </summary>
        public const string Amount1 = "Amount1";
        public const string Type2 = "Type2";
        public const string Amount2 = "Amount2";
        public const string Type3 = "Type3";
        public const string Amount3 = "Amount3";

		//Host Request Data
        public const string HostData = "HostData";
        public const string ArticleNumber = "ArticleNumber";
        public const string PCC = "PCC";
        /// <summary>
        /// AuthorisationCode is spelled out in full and differs from AuthCode in the
        /// response-receipt group, so the two match different elements.
        /// </summary>
        public const string AuthorisationCode ="AuthorisationCode";
        public const string OptionalData = "OptionalData";
		
		//Results
        public const string XZCounter = "XZCounter";
		public const string Result = "Result";
        /// <summary>
        /// Result and ResultData are distinct from Response and TransactionResponse, which are
        /// defined further down.
        /// </summary>
        public const string ResultData = "ResultData";

		//Submitted Accumulator
		public const string Accumulator = "Accumulator";
        /// <summary>
        /// IssuerID here and IssuerId in the transaction group differ only in case. XML names are
        /// case-sensitive, so they match different elements.
        /// </summary>
        public const string IssuerID = "IssuerID";
        public const string TruncatedPAN = "TruncatedPAN";
        public const string TimeStamp = "TimeStamp";
        public const string SessionNumber = "SessionNumber";
        public const string StanAuth = "StanAuth";
        public const string SequenceNumber = "SequenceNumber";
        public const string TotalAmount = "TotalAmount";
        public const string RejectionSource = "RejectionSource";
        public const string RejectionReason = "RejectionReason";
        public const string TipAmount = "TipAmount";
        /// <summary>
        /// TerminalID differs in case from TerminalId in the transaction group; the two never match
        /// each other.
        /// </summary>
        public const string TerminalID = "TerminalID";
        /// <summary>
        /// The identifier reads AcquirerMerchantID, but the name written and matched is "SiteID",
        /// so search by the value when tracing this field.
        /// </summary>
        public const string AcquirerMerchantID = "SiteID";
        public const string CardIssuerName = "CardIssuerName";
        public const string ResponseCode = "ResponseCode";
		public const string TCC="TCC";
		public const string AID="AID";
		public const string TVR="TVR";
        public const string TSI = "TSI";
        public const string ATC = "ATC";
        public const string AED = "AED";
        public const string IAC = "IAC";
        public const string OrganisationNumber = "OrganisationNumber";
        public const string BankAgent = "BankAgent";
        /// <summary>
        /// EncryptedPAN, TruncatedPAN and PAN from the transaction group are three separate element
        /// names.
        /// </summary>
        public const string EncryptedPAN = "EncryptedPAN";
        public const string AccountType = "AccountType";

		//Response element
        public const string Response = "Response";

        /// <summary>
        /// ExtendedLocalMode is a different string from UseExtendedLocalMode in the property-key
        /// group.
        /// </summary>
        public const string ExtendedLocalMode = "ExtendedLocalMode";

        /// <summary>
        /// AutoCustomerInfo is distinct from the AutoGetCustomerInfo key further down.
        /// </summary>
        public const string AutoCustomerInfo = "AutoCustomerInfo";
        public const string IndicateEotTransaction = "IndicateEotTransaction";

        //Dfs13TerminalReady
        public const string TerminalReady = "TerminalReady";

        //Dfs13TerminalReady
        public const string DisplayTextId = "DisplayTextId";

        //Dfs13TransferCardData
        public const string EcrCutter = "EcrCutter";
        public const string JoinDisplayText = "JoinDisplayText";

        //Dfs13DeviceAttributes
        public const string Dfs13DeviceAttributes = "Dfs13DeviceAttributes";
        /// <summary>
        /// These constants supply only names; the units for PrinterWidth, DisplayWidth and
        /// ReceiveBufferSize come from whatever code fills them.
        /// </summary>
        public const string NetsData = "NetsData";
        public const string EcrData = "EcrData";
        public const string PrinterWidth = "PrinterWidth";
        public const string DisplayWidth = "DisplayWidth";
        public const string ReceiveBufferSize = "ReceiveBufferSize";


        /// <summary>
        /// SrrTld and Dfs13SrrTld both exist as separate strings, so the one a message uses has to
        /// be picked explicitly.
        /// </summary>
        public const string SrrTld = "SrrTld";
        public const string SurchargeAmount = "SurchargeAmount";
        public const string DuNo = "DuNo";
        public const string Type = "Type";
        public const string ItuHandshakeRequest = "ItuHandshakeRequest";

        //Dfs13Error
        public const string Dfs13Error = "Dfs13Error";
        /// <summary>
        /// Error fields come in two pairs, ErrorCode with ErrorString and RejectCode with
        /// RejectString. They sit apart from MethodRejectCode and MethodRejectInfo defined later.
        /// </summary>
        public const string ErrorCode = "ErrorCode";
        public const string ErrorString = "ErrorString";
        public const string RejectString = "RejectString";
        public const string RejectCode = "RejectCode";


        //Dfs13 transfer card data specific
        public const string Dfs13TransferCardData = "Dfs13TransferCardData";	
		/// <summary>
		/// Here too the identifiers differ from the values: TrackType is "Origin", Track2Data is
		/// "Track2" and Track3Data is "Track3".
		/// </summary>
		public const string TrackType="Origin";
		public const string Track2Data="Track2";
		public const string Track3Data="Track3";
        /// <summary>
        /// This id is held as the string "-1", so code that checks it against a client id must
        /// compare text, not an integer.
        /// </summary>
        public const string BroadCastClientId = "-1";

        //Mgt command
        public const string ControlCommandClientToServer = "ControlCommandClientToServer";
        public const string Command = "Command";
        /// <summary>
        /// MethodRejected is a different string from MethodRejectInfo and MethodRejectCode.
        /// </summary>
        public const string MethodRejected = "MethodRejected";
        public const string BaxiProperties = "BaxiProperties";
        public const string SetBaxiProperties = "SetBaxiProperties";
        public const string SetWProperties = "SetWProperties";
        public const string GetRWProperties = "GetRWProperties";
        public const string Dfs13IsBMStatus = "Dfs13IsBMStatus";

        //Version negotiation
        public const string VersionNumber = "VersionNumber";
        /// <summary>
        /// Version, VersionNumber and TerminalSwVersion are three separate names, so no one of them
        /// stands for another.
        /// </summary>
        public const string Version = "Version";
        public const string TerminalType = "TerminalType";
        public const string TerminalSwVersion = "TerminalSwVersion";
        public const string MethodRejectInfo = "MethodRejectInfo";

        //TerminalDevice data
        public const string TerminalDeviceData_TLD = "TerminalDeviceData_TLD";
        /// <summary>
        /// MethodRejectCode is placed under the device-data heading, but its name pairs with
        /// MethodRejectInfo from the version group.
        /// </summary>
        public const string MethodRejectCode = "MethodRejectCode";

        //BAXI Property File Names
        public const string LogFilePrefix = "LogFilePrefix";
        /// <summary>
        /// From here to UseMultiCurrency, each value equals its identifier. If such a key is read
        /// through IniHandler, the line must start with the exact name followed directly by "=".
        /// </summary>
        public const string LogFilePath = "LogFilePath";
        public const string HostIpAddress = "HostIpAddress";
        public const string VendorInfoExtended = "VendorInfoExtended";
        public const string DeviceString = "DeviceString";
        public const string MultiInstanceConfigFile = "MultiInstanceConfigFile";
        public const string TraceLevel = "TraceLevel";
        public const string BaudRate = "BaudRate";
        public const string ComPort = "ComPort";
        public const string HostPort = "HostPort";
        public const string CutterSupport = "CutterSupport";
        public const string PowerCycleCheck = "PowerCycleCheck";
        public const string TidSupervision = "TidSupervision";
        public const string AutoGetCustomerInfo = "AutoGetCustomerInfo";
        public const string UseDisplayTextID = "UseDisplayTextID";
        public const string UseExtendedLocalMode = "UseExtendedLocalMode";
        public const string SerialDriver = "SerialDriver";
        public const string MsgRouterOn = "MsgRouterOn";
        public const string MsgRouterIpAddress = "MsgRouterIpAddress";
        public const string MsgRouterPort = "MsgRouterPort";
        public const string UseSplitDisplayText = "UseSplitDisplayText";
        public const string Use2KBuffer = "Use2KBuffer";
        public const string SocketListener = "SocketListener";
        public const string SocketListenerAddress = "SocketListenerAddress";
        public const string SocketListenerPort = "SocketListenerPort";
        public const string LogAutoDeleteDays = "LogAutoDeleteDays";

        public const string AlwaysUseTotalAmountInExtendedLM = "AlwaysUseTotalAmountInExtendedLM";
        public const string UseMultiInstance = "UseMultiInstance";
        public const string BluetoothTunnel = "BluetoothTunnel";
        public const string PreventLoyaltyFromPurchase = "PreventLoyaltyFromPurchase";
        public const string EnableEcrForm = "EnableEcrForm";
        public const string EcrFormLanguage = "EcrFormLanguage";
        public const string PinByPass = "PinByPass";

        public const string UseMultiCurrency = "UseMultiCurrency";

        //Setting.ini
        public const string DelegateCommunication = "DelegateCommunication";

        //Mode
        public const string CurrencyMode = "CurrencyMode";
        /// <summary>
        /// CurrencyExponent is only a name; how many decimal places it stands for is set by the
        /// data that carries it.
        /// </summary>
        public const string CurrencyExponent = "CurrencyExponent";
        public const string LoginType = "LoginType";

        public const string SalesPoint = "SalesPoint";

        public const string StoreBoxAPIHost = "StoreBoxAPIHost";
        public const string StoreBoxAuthToken = "StoreBoxAuthToken";


        /// <summary>
        /// LinkControlTimeout is a name only, separate from the numeric LinkTimeout and
        /// LinkTimeoutPolling fields in Setting.
        /// </summary>
        public const string LinkControlTimeout = "LinkControlTimeout";

        //IM20T
        //Configuration file
        public const string SplitAcquiring = "SplitAcquiring";

        //BPOSReponse
        public const string XLiteResponse = "xLiteRs";
        /// <summary>
        /// XLiteResponse has the value "xLiteRs" and EftTime has "EFTTime", so both differ from
        /// their identifiers in spelling or case.
        /// </summary>
        public const string EftData = "EftData";
        public const string CustomerReceipt = "CustomerReceipt";
        public const string ControlReceipt = "ControlReceipt";
        public const string Status = "Status";
        public const string Message = "Message";
        public const string EftTime = "EFTTime";
        public const string CardNumber = "CardNumber";
        public const string UsageIsPayment = "UsageIsPayment";
        /// <summary>
        /// AuthCode here is a different string from AuthorisationCode in the host-data group.
        /// </summary>
        public const string AuthCode = "AuthCode";
        public const string EnableCheckPerson = "EnableCheckPerson";
        public const string EnableSignature = "EnableSignature";
        public const string ManisonFileID = "ManisonFileID";


        /// <summary>
        /// Several names in this group resemble earlier ones but are spelled differently (TransType
        /// vs TransactionType, RespCode vs ResponseCode, TerminalId vs TerminalID), so each group
        /// must keep to its own constants.
        /// </summary>
        public const string TransactionResponse = "TransactionResponse";
        public const string TransactionRequest = "TransactionRequest";
        public const string SequenceNo = "SequenceNo";
        public const string TransType = "TransType";
        public const string PAN = "PAN";
        public const string ExpiryDate = "ExpiryDate";
        public const string TransToken = "TransToken";
        public const string EntryMode = "EntryMode";
        public const string IssuerId = "IssuerId";
        public const string RespCode = "RespCode";
        public const string RespText = "RespText";
        public const string RRN = "RRN";
        public const string OfflineFlag = "OfflineFlag";
        public const string MerchantId = "MerchantId";
        public const string TerminalId = "TerminalId";
        public const string PrintData = "PrintData";
        public const string TransAmount = "TransAmount";
        public const string OtherAmount = "OtherAmount";
        public const string Id = "Id";
        /// <summary>
        /// ConnType differs from ConnectionType in the terminal-configuration group, so the two
        /// never match each other.
        /// </summary>
        public const string ConnType = "ConnType";
        public const string Name = "Name";



        //PosTerminalConfig
        public const string PosId = "PosId";
        /// <summary>
        /// This group mixes field names (PosId, ConnectionType, KeepAlive) with verb-named entries
        /// such as AddNewTerminal and RemoveTerminal.
        /// </summary>
        public const string ConnectionType = "ConnectionType";
        public const string KeepAlive = "KeepAlive";
        public const string MultiterminalConfigRequest = "MultiterminalConfigRequest";
        public const string MultiterminalConfigResponse = "MultiterminalConfigResponse";
        public const string GetListOfTerminalsFromXmlConfig = "GetListOfTerminalsFromXmlConfig";
        public const string AddNewTerminal = "AddNewTerminal";
        public const string EditTerminal = "EditTerminal";
        public const string RemoveTerminal = "RemoveTerminal";
        public const string TestConnectionTerminal = "TestConnectionTerminal";
        /// <summary>
        /// SendTLD ends in upper-case TLD, unlike Dfs13SendTld, so the two strings never match each
        /// other.
        /// </summary>
        public const string SendTLD = "SendTLD";
        public const string MultiConfigError = "MultiConfigError";


        //Link control
        public const string InBankMode = "InBankMode";
        /// <summary>
        /// ALREADY_OPEN uses upper case with an underscore, unlike its neighbours. NotConnected is
        /// its own string rather than a negated form of Connected, so each must be compared
        /// exactly.
        /// </summary>
        public const string Connected = "Connected";
        public const string ALREADY_OPEN = "ALREADY_OPEN";
        public const string NotConnected = "NotConnected";

        /// <summary>
        /// Each value in this final group equals its identifier.
        /// </summary>
        public const string DCCIndicator = "DCCIndicator";
        public const string BillingCurrency = "BillingCurrency";
        public const string BillingAmount = "BillingAmount";
        public const string DCCExchangeRate = "DCCExchangeRate";

	}
}
