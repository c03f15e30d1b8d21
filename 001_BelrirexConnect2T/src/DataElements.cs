/*
 * Defines the names the Connect2T link layer shares: framing bytes, message-type codes, fixed
 * field widths, the state and procedure enums, and the Field numbering that keys each message's
 * values. MessageBase derives from DataElements, and the link-layer state classes use these names
 * without qualification. DataElement turns a Field number into a descriptor through one large
 * switch. The descriptor holds a numeric data type code, optional bounds and an optional list of
 * allowed strings. GetDataElement is the entry point, and any Field number the switch does not
 * list raises an exception instead of producing a descriptor.
 */
namespace Belrirex.Connect2T
{
	using System;
	using System.Collections.Generic;

	/// <summary>
	/// The class is not static because the protocol-version and endpoint arrays are instance
	/// fields, so they are reached through an instance such as a MessageBase.
	/// </summary>
	public class DataElements
	{
		#region Constants
		/// <summary>
		/// IdleWait starts collecting a frame when it reads STX, and IdleReceive closes and checks
		/// the frame when it reads ETX. DLE, DC1 and DC2 are used only through the C2T aliases
		/// below.
		/// </summary>
		internal const byte STX = 0x02;
		internal const byte ETX = 0x03;
		internal const byte DLE = 0x10;
		internal const byte RS = 0x1E;
		internal const byte US = 0x1F;
		internal const byte DC1 = 0x11;
		internal const byte DC2 = 0x12;

		//Message Type
		internal const byte MSGTYPE_DATA = (byte)'0';
		/// <summary>
		/// The four type codes are the characters '0' to '3' stored as bytes. IdleReceive casts the
		/// MessageType field of a received message to byte and compares it with these.
		/// </summary>
		internal const byte MSGTYPE_PING = (byte)'1';
		internal const byte MSGTYPE_ACK = (byte)'2';
		internal const byte MSGTYPE_NAK = (byte)'3';

		// Names the link layer uses for the values above. The substitutes for STX and ETX after a
		// DLE are not given anywhere in the code: DC2 and DC1 are a chosen pair (see README).
		internal const byte C2T_STX = STX, C2T_ETX = ETX, C2T_DLE = DLE;
		internal const byte C2T_DLESTX = DC2, C2T_DLEETX = DC1, C2T_DLEDLE = DLE;
		/// <summary>
		/// These are aliases of the MSGTYPE constants, so changing a MSGTYPE value changes its
		/// alias too.
		/// </summary>
		internal const byte APDUMessage = MSGTYPE_DATA, Ping = MSGTYPE_PING, ACK = MSGTYPE_ACK, NAK = MSGTYPE_NAK;
		/// <summary>
		/// This holds an encoding name as a string, not an Encoding instance.
		/// </summary>
		internal const string encoding = "Latin1";

		/// <summary>
		/// Wire data type codes, as in ECRDataTypes.
		/// </summary>
		internal static class DataTypes
		{
			/// <summary>
			/// Each code is a compile-time copy of the ECRDataTypes constant, so the two stay
			/// equal. DataElement below does not use these names and assigns its DataType as plain
			/// numbers.
			/// </summary>
			internal const byte NONE = ECRDataTypes.DATATYPE_NA, INT = ECRDataTypes.DATATYPE_INT, STRING = ECRDataTypes.DATATYPE_STRING,
				BOOL = ECRDataTypes.DATATYPE_BOOL, CHAR = ECRDataTypes.DATATYPE_CHAR, STRINGLIST = ECRDataTypes.DATATYPE_STRINGLIST,
				STRINGMAP = ECRDataTypes.DATATYPE_STRINGMAP, BINARY = ECRDataTypes.DATATYPE_BINARY;
		}
		internal enum Types { ByteArray = ECRDataTypes.DATATYPE_BINARY }
		internal enum Type { TypeString = ECRDataTypes.DATATYPE_STRING }
		#endregion

		#region LinkLayerConstants

		/// <summary>
		/// These are fixed field widths. The 6 and 3 match the element counts of the
		/// protocol-version array and the endpoint arrays below.
		/// </summary>
		internal const int LProtocolVersion = 6;
		internal const int LTargetEndPoint = 3;
		internal const int LSequenceNumber = 3;
		internal const int LMessageType = 1;
		internal const int LContentLength = 6;
		internal const int LLRC = 3;
		/// <summary>
		/// The length* names are aliases of the L* widths. lengthCRC carries the LLRC value of 3.
		/// </summary>
		internal const int lengthProtocolVersion = LProtocolVersion, lengthEndpoint = LTargetEndPoint, lengthSequenceNumber = LSequenceNumber,
			lengthMessageLength = LContentLength, lengthCRC = LLRC;

		/// <summary>
		/// The array has six elements, matching LProtocolVersion. Readonly only fixes the
		/// reference: the contents can still be changed, and each instance allocates its own array.
		/// </summary>
		internal readonly byte[] HOST2T_PROTOCOL_VERSION = new byte[] { 0x30, 0x32, 0x31, 0x30, 0x30, 0x30 };

		/// <summary>
		/// Both endpoint arrays have three elements, matching LTargetEndPoint, and they differ only
		/// in their last element.
		/// </summary>
		internal readonly byte[] ENDPOINT_LOCAL = new byte[] { 0x30, 0x30, 0x30 };
		internal readonly byte[] ENDPOINT_INTERNET = new byte[] { 0x30, 0x30, 0x31 };

		#endregion

		/// <summary>
		/// Each call builds a new descriptor. The call throws for any Field number the
		/// constructor's switch does not list.
		/// </summary>
		internal DataElement GetDataElement(int DataElementType, string ProtocolVersion)
		{
			return new DataElement(DataElementType, ProtocolVersion);
		}

		/// <summary>
		/// The numbers are explicit and have gaps at 31, 77, 81–84, 90–96 and 123. Casting such an
		/// int to Field still succeeds, but it reaches the constructor's default case and the
		/// exception text shows the bare number.
		/// </summary>
		internal enum Field
		{
			Result = 0,
			Status = 1,
			TransactionResult = 2,
			PrintReceipt = 3,
			CardholderLanguage = 4,
			MerchantLanguage = 5,
			CashierId = 6,
			RegisterId = 7,
			TransactionType = 8,
			CurrencyCode = 9,
			CurrencySymbol = 10,
			BaseAmount = 11,
			VATAmount = 12,
			SurchargeAmount = 13,
			CashbackAmount = 14,
			ExtraAmount = 15,
			TotalAmount = 16,
			InternalReference = 17,
			ExternalReference = 18,
			OriginalInternalReference = 19,
			OriginalExternalReference = 20,
			BatchReference = 21,
			TransactionReference = 22,
			RetrievalReference = 23,
			ReversalReference = 24,
			SettleReference = 25,
			InternalReferenceList = 26,
			Timestamp = 27,
			EntryMode = 28,
			VerificationMethod = 29,
			VerificationOption = 30,
			AuthorizationMethod = 32,
			AuthorizationOption = 33,
			AuthorizationResponder = 34,
			AccountType = 35,
			FinancialInstitution = 36,
			SPDHResponseCode = 37,
			ApprovalCode = 38,
			MaskedPAN = 39,
			EMVData = 40,
			EncryptedInformation = 41,
			MerchantInformation = 42,
			MaintenanceStatus = 43,
			Reserved44 = 44,
			Reserved45 = 45,
			CustomData = 46,
			MerchantReceipt = 47,
			CustomerReceipt = 48,
			TerminalInfoRequest = 49,
			TerminalInfo = 50,
			Host = 51,
			Data = 52,
			DialogId = 53,
			DialogText = 54,
			DialogResult = 55,
			EnableDialog = 56,
			CardInsertionTimeout = 57,
			EchoData = 58,
			TerminalId = 59,
			AcquirerId = 60,
			MerchantId = 61,
			EnableExternalNetworking = 62,
			Token = 63,
			ProductName = 64,
			CardholderName = 65,
			ISOResponseCode = 66,
			Timeout = 67,
			MaxLength = 68,
			ReceiptData = 69,
			/// <summary>
			/// IdleReceive reads MessageType, SequenceNumber and ECRData under these keys. No value
			/// from Message through NetworkProcedure has a case in DataElement, so GetDataElement
			/// throws for all of them.
			/// </summary>
			DialogTitle = 70,
			DialogType = 71,
			DialogOptions = 72,
			CardDataRequest = 73,
			CardData = 74,
			EntryOption = 75,
			ClosingReference = 76,
			ProtocolVersion = 78,
			PreferredProtocolVersion = 79,
			IntegrationKey = 80,
			SoftwareVersion = 85,
			SoftwareCompatibility = 86,
			TargetSoftwareVersion = 87,
			TargetSoftwareCompatibility = 88,
			UnmaskedPAN = 89,
			Balance = 97,
			Uptime = 98,
			ErrorField = 99,
			ErrorData = 100,
			CardTotals = 101,
			CashierTotals = 102,
			ExtraSettleInformation = 103,
			UseDcc = 104,
			DccAmount = 105,
			DccCurrencyCode = 106,
			DccCurrencyExponent = 107,
			DccCurrencySymbol = 108,
			DccExchangeRate = 109,
			DccMarginRate = 110,
			DccMerchantDisclaimer = 111,
			DccCardholderDisclaimer = 112,
			ReceiptType = 113,
			SendReceipt = 114,
			CurrencyExponent = 115,
			BatchTimestamp = 116,
			InvoiceCustomerName = 117,
			InvoiceCustomerAddress = 118,
			InvoiceCustomerZipCode = 119,
			InvoiceCustomerCity = 120,
			InvoiceCustomerCountry = 121,
			InvoiceSupplier = 122,
			InvoiceReference = 124,
			InvoiceFeeAmount = 125,
			SalesLocationID = 126,
			InvoiceMaskedSSN = 127,
			DccEnabled = 128,
			InvoiceEnabled = 129,
			MultiUserEnabled = 130,
			SalesLocations = 131,
			MobilePayReference = 132,
			MobilePayEnabled = 133,
			TimeUntilReboot = 134,
			CurrentAcquirerId = 135,
			CardToken = 136,
			Bin = 137,
			Message = 138,
			Socket = 139,
			WaitCallback = 140,
			TargetEndPoint = 141,
			TargetEndPointValue = 142,
			ContentLength = 143,
			MessageLRC = 144,
			CalculatedLRC = 145,
			SequenceNumber = 146,
			MessageType = 147,
			ECRData = 148,
			NetworkProcedure = 149
		}

		/// <summary>
		/// These are the states handed to EnterState. IdleWait and IdleReceive move among IDLE,
		/// IDLEREC and ACK.
		/// </summary>
		internal enum State
		{
			IDLE,
			IDLEREC,
			ACK,
			ACKREC
		}

		/// <summary>
		/// This enum has the same name as Field.NetworkProcedure (149). Inside DataElements the
		/// bare name means this enum, so the field value needs the Field prefix.
		/// </summary>
		internal enum NetworkProcedure
		{
			CONNECT,
			DISCONNECT,
			SEND,
			RECEIVE
		}

		internal enum TargetEndpoints
		{
			EndpointLocal,
			EndpointInternet
		}

		/// <summary>
		/// Apart from StringValue, every property has a private setter, so a descriptor is fixed
		/// once the constructor returns.
		/// </summary>
		internal class DataElement
		{
			/// <summary>
			/// The switch sets this with the literals 0 to 8, and the cases are grouped by that
			/// number. Only Reserved44 and Reserved45 get 0, only Data gets 7 and only ErrorData
			/// gets 8.
			/// </summary>
			public byte DataType { get; private set; }
			public Field Name { get; private set; }
			/// <summary>
			/// The property is nullable, but every case that completes sets it to the Field number
			/// and the default case throws. A constructed element therefore always has a value
			/// here.
			/// </summary>
			public int? Id { get; private set; }
			/// <summary>
			/// MinValue and MaxValue stay 0 unless a case sets them. The constructor only records
			/// them and checks no value against them. For example, CashierId gets 1 and 6, and
			/// TransactionResult gets 0 and 2.
			/// </summary>
			public int MinValue { get; private set; }
			public int MaxValue { get; private set; }
			public bool IsDigitString { get; private set; }
			/// <summary>
			/// An empty list means the case gives no fixed set of values. A filled list holds exact
			/// strings, including upper- and lower-case letters as separate entries and a single
			/// space.
			/// </summary>
			public List<string> AcceptableValues { get; private set; }
			/// <summary>
			/// The constructor leaves this null, so only an assignment after construction fills it.
			/// A plain string can be assigned directly through DataValue's implicit conversion.
			/// </summary>
			public DataValue<string> StringValue { get; set; }

			/// <summary>
			/// The wrapper converts implicitly to and from T, so code can pass it where a plain T
			/// is expected and the reverse.
			/// </summary>
			internal class DataValue<T>
			{
				private T _value;
				internal T Value
				{
					get
					{
						return _value;
					}
					set
					{
						_value = value;
					}
				}

				/// <summary>
				/// This reads value.Value, so converting a null wrapper throws
				/// NullReferenceException.
				/// </summary>
				public static implicit operator T(DataValue<T> value)
				{
					return value.Value;
				}

				/// <summary>
				/// Every conversion from T creates a new wrapper. Assigning a string to StringValue
				/// therefore replaces the wrapper object rather than changing the old one.
				/// </summary>
				public static implicit operator DataValue<T>(T value)
				{
					return new DataValue<T>() { Value = value };
				}
			}

			/// <summary>
			/// The constructor first clears Id, the bounds and the digit flag, and then the switch
			/// fills in type, name, Id and any limits. Name and Id come from the same cast, so they
			/// always agree.
			/// </summary>
			internal DataElement(int Id, string ProtocolVersion)
			{
				AcceptableValues = new List<string>();
				this.Id = null;

				MinValue = 0;
				MaxValue = 0;

				IsDigitString = false;

				// Field values with identical descriptors share one case. A number with no case
				// falls to default and throws, so 31 gives the message "Missing element: 31".
				switch ((Field)Id)
				{

					#region DataType 1
					case Field.Result:
						DataType = 1;
						Name = (Field)Id;
						this.Id = Id;

						AcceptableValues.Add("0");
						// The loops add the codes as decimal strings: "0", then 100–108 (9
						// entries), 200–231 (32) and 300–301 (2), giving 44 entries in all.
						for (int i = 100; i <= 108; i++)
							AcceptableValues.Add(i.ToString());
						for (int i = 200; i <= 231; i++)
							AcceptableValues.Add(i.ToString());
						for (int i = 300; i <= 301; i++)
							AcceptableValues.Add(i.ToString());
						break;
					#endregion

					#region DataType 2
					// Each accepted version is a six-character string, the same width as
					// LProtocolVersion.
					case Field.ProtocolVersion:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						AcceptableValues.Add("020100");
						AcceptableValues.Add("020200");
						AcceptableValues.Add("020300");
						AcceptableValues.Add("020400");
						AcceptableValues.Add("020500");
						AcceptableValues.Add("020600");
						AcceptableValues.Add("020700");
						AcceptableValues.Add("020800");
						AcceptableValues.Add("020900");
						AcceptableValues.Add("021000");
						break;
					// Unlike ProtocolVersion, this case adds no list, so AcceptableValues stays
					// empty.
					case Field.PreferredProtocolVersion:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 1
					case Field.Status:
					case Field.BaseAmount:
					case Field.VATAmount:
					case Field.SurchargeAmount:
					case Field.CashbackAmount:
					case Field.ExtraAmount:
					case Field.TotalAmount:
					case Field.DialogId:
					case Field.CardInsertionTimeout:
					case Field.Timeout:
					case Field.MaxLength:
					case Field.DialogType:
					case Field.Balance:
					case Field.DccAmount:
					case Field.DccCurrencyExponent:
					case Field.ReceiptType:
					case Field.CurrencyExponent:
					case Field.InvoiceFeeAmount:
						DataType = 1;
						Name = (Field)Id;
						this.Id = Id;
						break;
					// Among DataType 1 cases, only TransactionResult (0 to 2) and TransactionType
					// (0 to 16) carry bounds. Result and MaintenanceStatus use lists instead, and
					// the others carry neither.
					case Field.TransactionResult:
						DataType = 1;
						Name = (Field)Id;
						this.Id = Id;
						MinValue = 0;
						MaxValue = 2;
						break;
					#endregion

					#region DataType 3
					case Field.PrintReceipt:
					case Field.UseDcc:
					case Field.SendReceipt:
						DataType = 3;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 2
					// CardholderLanguage and MerchantLanguage build the same eight codes in
					// separate cases, so editing one list does not change the other.
					case Field.CardholderLanguage:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						AcceptableValues.Add("en");
						AcceptableValues.Add("sv");
						AcceptableValues.Add("no");
						AcceptableValues.Add("da");
						AcceptableValues.Add("fi");
						AcceptableValues.Add("de");
						AcceptableValues.Add("es");
						AcceptableValues.Add("fr");
						break;
					case Field.MerchantLanguage:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						AcceptableValues.Add("en");
						AcceptableValues.Add("sv");
						AcceptableValues.Add("no");
						AcceptableValues.Add("da");
						AcceptableValues.Add("fi");
						AcceptableValues.Add("de");
						AcceptableValues.Add("es");
						AcceptableValues.Add("fr");
						break;
					// CashierId and RegisterId are the only digit-string cases whose bounds
					// differ, at 1 and 6. Every other case with IsDigitString has equal bounds.
					case Field.CashierId:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						IsDigitString = true;
						MinValue = 1;
						MaxValue = 6;
						break;
					case Field.RegisterId:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						IsDigitString = true;
						MinValue = 1;
						MaxValue = 6;
						break;
					#endregion

					#region DataType 1
					case Field.TransactionType:
						DataType = 1;
						Name = (Field)Id;
						this.Id = Id;
						MinValue = 0;
						MaxValue = 16;
						break;
					#endregion

					#region DataType 2
					// Both currency-code cases get equal bounds of 4 and 4 and set IsDigitString.
					case Field.CurrencyCode:
					case Field.DccCurrencyCode:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						IsDigitString = true;
						MinValue = 4;
						MaxValue = 4;
						break;
					case Field.InternalReference:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						IsDigitString = true;
						MinValue = 6;
						MaxValue = 6;
						break;
					// ExternalReference and OriginalExternalReference share the 6 and 6 bounds of
					// the internal references but leave IsDigitString false.
					case Field.ExternalReference:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						MinValue = 6;
						MaxValue = 6;
						break;
					case Field.OriginalInternalReference:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						IsDigitString = true;
						MinValue = 6;
						MaxValue = 6;
						break;
					case Field.OriginalExternalReference:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						MinValue = 6;
						MaxValue = 6;
						break;
					case Field.BatchReference:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						IsDigitString = true;
						MinValue = 3;
						MaxValue = 3;
						break;
					// RetrievalReference, in its own case below, gets exactly the same settings as
					// this group.
					case Field.TransactionReference:
					case Field.InvoiceReference:
					case Field.MobilePayReference:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						IsDigitString = true;
						MinValue = 12;
						MaxValue = 12;
						break;
					case Field.RetrievalReference:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						IsDigitString = true;
						MinValue = 12;
						MaxValue = 12;
						break;
					// Unlike the other reference fields, ReversalReference gets no bounds and no
					// digit flag.
					case Field.ReversalReference:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 5
					// This is the only DataType 5 case with bounds or a digit flag, with 6 and 6.
					case Field.InternalReferenceList:
						DataType = 5;
						Name = (Field)Id;
						this.Id = Id;
						IsDigitString = true;
						MinValue = 6;
						MaxValue = 6;
						break;
					#endregion

					#region DataType 4
					// Every DataType 4 case, this one included, lists single-character strings.
					case Field.EntryMode:
						DataType = 4;
						Name = (Field)Id;
						this.Id = Id;
						AcceptableValues.Add("C");
						AcceptableValues.Add("D");
						AcceptableValues.Add("T");
						AcceptableValues.Add("K");
						AcceptableValues.Add("L");
						AcceptableValues.Add("S");
						AcceptableValues.Add("M");
						break;
					// Upper- and lower-case A and B are separate entries, and a single space is
					// one of the listed values.
					case Field.VerificationMethod:
						DataType = 4;
						Name = (Field)Id;
						this.Id = Id;
						AcceptableValues.Add("A");
						AcceptableValues.Add("a");
						AcceptableValues.Add("B");
						AcceptableValues.Add("b");
						AcceptableValues.Add("F");
						AcceptableValues.Add("/");
						AcceptableValues.Add("-");
						AcceptableValues.Add("@");
						AcceptableValues.Add(" ");
						AcceptableValues.Add("I");
						break;
					case Field.VerificationOption:
						DataType = 4;
						Name = (Field)Id;
						this.Id = Id;
						AcceptableValues.Add("1");
						AcceptableValues.Add("2");
						break;
					#endregion

					#region DataType 3
					case Field.EnableExternalNetworking:
						DataType = 3;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 4
					case Field.AuthorizationMethod:
						DataType = 4;
						Name = (Field)Id;
						this.Id = Id;
						AcceptableValues.Add("1");
						AcceptableValues.Add("2");
						AcceptableValues.Add("4");
						AcceptableValues.Add("5");
						break;
					case Field.AuthorizationOption:
						DataType = 4;
						Name = (Field)Id;
						this.Id = Id;
						AcceptableValues.Add("1");
						AcceptableValues.Add("2");
						break;
					case Field.AuthorizationResponder:
						DataType = 4;
						Name = (Field)Id;
						this.Id = Id;
						AcceptableValues.Add("1");
						AcceptableValues.Add("3");
						AcceptableValues.Add("4");
						AcceptableValues.Add("5");
						AcceptableValues.Add("6");
						AcceptableValues.Add("7");
						AcceptableValues.Add("9");
						AcceptableValues.Add("M");
						break;
					case Field.AccountType:
						DataType = 4;
						Name = (Field)Id;
						this.Id = Id;
						AcceptableValues.Add("C");
						AcceptableValues.Add("D");
						break;
					#endregion

					#region DataType 2
					case Field.FinancialInstitution:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						MinValue = 3;
						MaxValue = 3;
						break;
					case Field.SPDHResponseCode:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						IsDigitString = true;
						MinValue = 3;
						MaxValue = 3;
						break;
					case Field.ApprovalCode:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						MinValue = 2;
						MaxValue = 6;
						break;
					#endregion

					#region DataType 6
					case Field.EMVData:
						DataType = 6;
						Name = (Field)Id;
						this.Id = Id;
						break;
					case Field.MerchantInformation:
					case Field.DialogOptions:
						DataType = 6;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 5
					case Field.EncryptedInformation:
						DataType = 5;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 2
					case Field.CurrencySymbol:
					case Field.SettleReference:
					case Field.Timestamp:
					case Field.MaskedPAN:
					case Field.Host:
					case Field.DialogText:
					case Field.DialogResult:
					case Field.EchoData:
					case Field.TerminalId:
					case Field.AcquirerId:
					case Field.MerchantId:
					case Field.Token:
					case Field.ProductName:
					case Field.CardholderName:
					case Field.ISOResponseCode:
					case Field.ReceiptData:
					case Field.DialogTitle:
					case Field.ClosingReference:
					case Field.IntegrationKey:
					case Field.SoftwareVersion:
					case Field.TargetSoftwareVersion:
					case Field.UnmaskedPAN:
					case Field.DccCurrencySymbol:
					case Field.DccExchangeRate:
					case Field.DccMarginRate:
					case Field.DccMerchantDisclaimer:
					case Field.DccCardholderDisclaimer:
					case Field.BatchTimestamp:
					case Field.InvoiceCustomerName:
					case Field.InvoiceCustomerAddress:
					case Field.InvoiceCustomerZipCode:
					case Field.InvoiceCustomerCity:
					case Field.InvoiceCustomerCountry:
					case Field.InvoiceSupplier:
					case Field.InvoiceMaskedSSN:
					case Field.CurrentAcquirerId:
					case Field.CardToken:
					case Field.Bin:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 7
					case Field.Data:
						DataType = 7;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 1
					// The loop adds "0" to "7", eight entries.
					case Field.MaintenanceStatus:
						DataType = 1;
						Name = (Field)Id;
						this.Id = Id;

						for (int i = 0; i <= 7; i++)
						{
							AcceptableValues.Add(i.ToString());
						}
						break;
					#endregion

					#region DataType 6
					case Field.CustomData:
					case Field.CardData:
						DataType = 6;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 5
					case Field.TerminalInfoRequest:
						DataType = 5;
						Name = (Field)Id;
						this.Id = Id;

						AcceptableValues.Add("terminalId");
						AcceptableValues.Add("orgNumber");
						AcceptableValues.Add("merchantId");
						break;
					#endregion

					#region DataType 6
					// TerminalInfo lists the three keys of TerminalInfoRequest plus
					// externalNetworkingEnabled, with DataType 6 instead of 5.
					case Field.TerminalInfo:
						DataType = 6;
						Name = (Field)Id;
						this.Id = Id;

						AcceptableValues.Add("terminalId");
						AcceptableValues.Add("orgNumber");
						AcceptableValues.Add("merchantId");
						AcceptableValues.Add("externalNetworkingEnabled");
						break;
					#endregion

					#region DataType 0
					// These are the only cases that set DataType to 0.
					case Field.Reserved44:
					case Field.Reserved45:
						DataType = 0;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 6
					// This is the only DataType 6 case with a list, "0" to "2".
					case Field.EnableDialog:
						DataType = 6;
						Name = (Field)Id;
						this.Id = Id;

						AcceptableValues.Add("0");
						AcceptableValues.Add("1");
						AcceptableValues.Add("2");
						break;
					#endregion

					#region DataType 5
					case Field.SoftwareCompatibility:
					case Field.TargetSoftwareCompatibility:
						DataType = 5;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 5
					// The three allowed entries are lower-case words, unlike the single characters
					// of the DataType 4 lists.
					case Field.CardDataRequest:
						DataType = 5;
						Name = (Field)Id;
						this.Id = Id;

						AcceptableValues.Add("track2");
						AcceptableValues.Add("uid");
						AcceptableValues.Add("sjprio");
						break;
					#endregion

					#region DataType 4
					case Field.EntryOption:
						DataType = 4;
						Name = (Field)Id;
						this.Id = Id;

						AcceptableValues.Add("T");
						AcceptableValues.Add("I");
						AcceptableValues.Add("M");
						break;
					#endregion

					#region DataType 2
					case Field.Uptime:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 1
					case Field.ErrorField:
						DataType = 1;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 8
					// This is the only case with DataType 8.
					case Field.ErrorData:
						DataType = 8;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 5
					case Field.CardTotals:
						DataType = 5;
						Name = (Field)Id;
						this.Id = Id;
						break;
					case Field.CashierTotals:
						DataType = 5;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 3
					case Field.ExtraSettleInformation:
						DataType = 3;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 2
					case Field.MerchantReceipt:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						break;
					case Field.CustomerReceipt:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 6
					case Field.SalesLocations:
						DataType = 6;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 2
					case Field.SalesLocationID:
						DataType = 2;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 3
					case Field.DccEnabled:
						DataType = 3;
						Name = (Field)Id;
						this.Id = Id;
						break;
					case Field.InvoiceEnabled:
						DataType = 3;
						Name = (Field)Id;
						this.Id = Id;
						break;
					case Field.MultiUserEnabled:
						DataType = 3;
						Name = (Field)Id;
						this.Id = Id;
						break;
					case Field.MobilePayEnabled:
						DataType = 3;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					#region DataType 1
					case Field.TimeUntilReboot:
						DataType = 1;
						Name = (Field)Id;
						this.Id = Id;
						break;
					#endregion

					// The default case is reached by Field.Message through Field.NetworkProcedure
					// (138–149) and by numbers missing from the enum. It throws a plain Exception,
					// so callers cannot catch it by a narrower type.
					default:
						throw new Exception("Missing element: " + ((Field)Id).ToString());
				}
			}
		}
	}
}
