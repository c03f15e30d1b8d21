/*
 * Defines the byte constants, field widths and message-type codes used to frame Host2T messages,
 * and a catalogue that turns a numeric field id into a DataElement describing that field. A
 * DataElement records the field's data type, its bounds, whether it must be digits only, and its
 * list of permitted values. Callers go through GetDataElement, which forwards to the DataElement
 * constructor. That constructor switches on the id, fills in the definition once, and throws for
 * any id without a case. The nested DataValue<T> holds a field's runtime value and converts
 * implicitly to and from T, so StringValue reads and writes like a plain string. NetworkProcedure
 * is the job code that NetworkEndPoint stamps on queued messages and switches on.
 */
using System;
using System.Collections.Generic;

namespace Talnedor.Connect2T
{
    /// <summary>
    /// The members take their values from the DataElements constants, so the enum and the raw bytes
    /// stay identical. A byte read off the wire can be cast straight to ControlCharacters; any
    /// other byte still casts, but to an unnamed value.
    /// </summary>
    internal enum ControlCharacters : byte { STX = DataElements.STX, ETX = DataElements.ETX, DLE = DataElements.DLE }
    // The bytes that follow a DLE in place of STX and ETX are not given anywhere in the code: DC2 and DC1
    // are a chosen pair, the same as in BelrirexConnect2T (see README).
    internal enum DLESubstitution : byte { STX = DataElements.DC2, ETX = DataElements.DC1 }

    /// <summary>
    /// Data element definitions for Host2T
    /// </summary>
    public class DataElements
    {
        /// <summary>
        /// Six ASCII digit bytes spelling "020200", matching LProtocolVersion; the same text is one
        /// of the two values the ProtocolVersion field accepts. These arrays are instance fields,
        /// so each DataElements object has its own copies, and readonly fixes only the array
        /// reference, not the bytes inside it.
        /// </summary>
        readonly internal byte[] HOST2T_PROTOCOL_VERSION = new byte[] { (byte)'0', (byte)'2', (byte)'0', (byte)'2', (byte)'0', (byte)'0' }; // the actual version of the protocol
        /// <summary>
        /// Three ASCII digits each, matching LTargetEndPoint; "000" and "001" line up with
        /// TargetEndpoints.EndpointLocal (0) and EndpointInternet (1).
        /// </summary>
        readonly internal byte[] ENDPOINT_LOCAL = new byte[] { (byte)'0', (byte)'0', (byte)'0' };
        readonly internal byte[] ENDPOINT_INTERNET = new byte[] { (byte)'0', (byte)'0', (byte)'1' };
        /// <summary>
        /// STX, ETX and DLE also feed ControlCharacters, and DC2 and DC1 feed DLESubstitution, so
        /// changing a value here changes those enums too.
        /// </summary>
        internal const byte STX = 0x02;
        internal const byte ETX = 0x03;
        internal const byte DLE = 0x10;
        internal const byte RS = 0x1E;
        internal const byte US = 0x1F;
        internal const byte DC1 = 0x11;
        internal const byte DC2 = 0x12;
        /// <summary>
        /// One-byte codes, matching LMessageType = 1; the MessageType enum below names them, with
        /// ECR holding the data code.
        /// </summary>
        internal const byte MSGTYPE_DATA=0x30;
        internal const byte MSGTYPE_PING=0x31;
        internal const byte MSGTYPE_ACK = 0x32;
        internal const byte MSGTYPE_NAK = 0x33;
        /// <summary>
        /// Field widths in bytes. A three-digit sequence number can reach at most 999, the value
        /// TargetEndPoint starts its counters at.
        /// </summary>
        internal const int LProtocolVersion=6;
        internal const int LTargetEndPoint=3;
        internal const int LSequenceNumber=3;
        internal const int LMessageType=1;
        internal const int LContentLength=6;
        internal const int LLRC=3;
        /// <summary>
        /// LMessageType has no member here. TargetEndPoint, SequenceNumber and MessageLRC all equal
        /// 3, and ProtocolVersion and ContentLength both equal 6. Casting 3 or 6 back to Length
        /// therefore cannot tell these members apart, and ToString may return any of the matching
        /// names.
        /// </summary>
        internal enum Length { ProtocolVersion = LProtocolVersion, TargetEndPoint = LTargetEndPoint, SequenceNumber = LSequenceNumber, ContentLength = LContentLength, MessageLRC = LLRC }
        /// <summary>
        /// Casting a received type byte to MessageType gives a named member only for the four codes
        /// defined above; any other byte yields an unnamed value rather than an error.
        /// </summary>
        internal enum MessageType : byte { ECR = MSGTYPE_DATA, PING = MSGTYPE_PING, ACK = MSGTYPE_ACK, NAK = MSGTYPE_NAK }

        /// <summary>
        /// Field Definition
        /// </summary>
        internal DataElement GetDataElement(int DataElementType, string ProtocolVersion)
        {
            // Builds a new DataElement on every call and caches nothing. Two calls for the same id
            // therefore give separate objects whose AcceptableValues lists and StringValue change
            // independently. An id with no case in the constructor makes this call throw.
            return new DataElement(DataElementType, ProtocolVersion);
        }
        /// <summary>
        /// Ids used as DataElement.Id and as the switch key in the DataElement constructor. Every
        /// member carries an explicit number; an added member without one would take the previous
        /// value plus one and could clash with an existing id.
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
            TalnedorReference = 22,
            RetrievalReference = 23,
            ReversalReference = 24,
            SettleReference = 25,
            InternalReferenceList = 26,
            Timestamp = 27,
            EntryMode = 28,
            VerificationMethod = 29,
            VerificationOption = 30,
            Onboard = 31,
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
            /// <summary>
            /// Reserved ids still get a definition in the constructor, with type NULL, so asking
            /// for them does not throw.
            /// </summary>
            Reserved44 = 44,
            Reserved45 = 45,
            CustomData = 46,
            Reserved47 = 47,
            Reserved48 = 48,
            TerminalInfoRequest = 49,
            TerminalInfo = 50,
            Host=51,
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
            DialogTitle = 70,
            DialogType = 71,
            DialogOptions = 72,
            CardDataRequest = 73,
            CardData = 74,
            EntryOption = 75,
            ClosingReference = 76,
            Bonus = 77,
            ProtocolVersion = 78,
            PreferredProtocolVersion = 79,
            Key = 80,

            /// <summary>
            /// The numbering jumps from Key (80) to 85; ids 81 to 84 have no name, so casting them
            /// to Field gives an unnamed value and the constructor throws for them.
            /// </summary>
            SoftwareVersion = 85,
            SoftwareCompatibility = 86,
            TargetSoftwareVersion = 87,
            TargetSoftwareCompatibility = 88,
            UnmaskedPAN = 89,

            /// <summary>
            /// Ids from 90 upward have no case in the DataElement constructor, so GetDataElement
            /// throws "Missing element" for them. NetworkEndPoint still uses Message and
            /// NetworkProcedure as keys in ECRMessage Get and Set calls.
            /// </summary>
            Message = 90,
            Socket = 91,
            WaitCallback = 92,
            TargetEndPoint = 93,
            TargetEndPointValue = 94,
            ContentLength=95,
            MessageLRC=96,
            CalculatedLRC=97,
            SequenceNumber=98,
            MessageType=99,
            ECRData=100,
            NetworkProcedure=101
        }

        /// <summary>
        /// The values 0 and 1 correspond to the digit strings in ENDPOINT_LOCAL ("000") and
        /// ENDPOINT_INTERNET ("001"); NetworkEndPoint hands every response to EndpointInternet.
        /// </summary>
        internal enum TargetEndpoints
        {
            EndpointLocal    = 0,
            EndpointInternet = 1,
        }

        /// <summary>
        /// NetworkEndPoint.EnqueueMessage stamps one of these on each queued message, and its
        /// worker loop switches on it. A member without a case there would be dequeued and dropped
        /// without a response.
        /// </summary>
        internal enum NetworkProcedure
        {
            CONNECT,
            DISCONNECT,
            SEND,
            RECEIVE
        }
        internal enum State
        {
            IDLE,
            IDLEREC,
            ACK,
            ACKREC
        }

        /// <summary>
        /// Every property except StringValue has a private setter, so only the constructor fills in
        /// the field definition. The AcceptableValues list can still be changed through the
        /// reference it returns.
        /// </summary>
        internal class DataElement
        {
            /// <summary>
            /// Data type
            /// </summary>
            public byte DataType
            {
                get;
                private set;
            }

            /// <summary>
            /// Name of the file used as key in dictionary
            /// </summary>
            public Field Name
            {
                get;
                private set;
            }

            /// <summary>
            /// 2 digit identifier of the field, null for fields not part of the protocol standard
            /// </summary>
            public int? Id
            {
                // Null is assigned first in the constructor, but every case that completes sets it
                // to the field's number. A constructed element therefore always has a non-null Id
                // equal to its Field value.
                get;
                private set;
            }

            /// <summary>
            /// The min value (or length) of the field, 0 for no value
            /// </summary>
            public int MinValue
            {
                // Stays 0 unless a case sets it. Because 0 also means "no value", the explicit
                // lower bound of 0 given to TransactionResult and TransactionType cannot be told
                // apart from having no bound.
                get;
                private set;
            }

            /// <summary>
            /// The max value (or length) of the field, 0 for no value
            /// </summary>
            public int MaxValue
            {
                get;
                private set;
            }

            /// <summary>
            /// Is this a digit string or a print-able string?
            /// </summary>
            public bool IsDigitString
            {
                get;
                private set;
            }

            /// <summary>
            /// List of those values of the data element that can be accepted as valid(according to protocol standard)
            /// </summary>
            public List<string> AcceptableValues
            {
                // Created before the switch, so it is never null; it stays empty for every field
                // whose case adds nothing.
                get;
                private set;
            }

            /// <summary>
            /// Value of the string data type
            /// </summary>
            public DataValue<string> StringValue
            {
                // Not set by the constructor, so it is null until assigned. Through DataValue's
                // implicit conversion a plain string can be assigned directly, which wraps it in a
                // new DataValue each time.
                get;
                set;
            }
            
            /// <summary>
            /// Sets the optional properties to their empty defaults first, so a case only has to
            /// set what differs. The switch then picks the case for the id.
            /// </summary>
            internal DataElement(int Id, string ProtocolVersion)
            {
                AcceptableValues = new List<string>();
                this.Id = null;
                this.MinValue = 0;
                this.MaxValue = 0;
                this.IsDigitString = false;

                // Every case sets DataType, Name and Id, plus any bounds, digit flag or permitted
                // values it needs. An id with no case, whether a named Field from 90 up or an
                // undefined number, reaches default and throws, so no half-built element is
                // returned.
                switch ((DataElements.Field)Id)
                {
                    #region Dataelements in protocol standard

                    case DataElements.Field.Result:
                        this.DataType = ECRData.DATATYPE_NUMERIC;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // Permitted codes come from four loops with exclusive upper bounds: 0
                        // alone (i < 1), 100–106, 200–218 and 300–301, 29 strings in all. For
                        // example, "218" is listed but "107", "219" and "302" are not.
                        for (int i = 0; i < 1; i++)
                            AcceptableValues.Add(i.ToString());
                        for (int i = 100; i < 107; i++)
                            AcceptableValues.Add(i.ToString());
                        for (int i = 200; i < 219; i++)
                            AcceptableValues.Add(i.ToString());
                        for (int i = 300; i < 302; i++)
                            AcceptableValues.Add(i.ToString());
                        break;


                    case DataElements.Field.ProtocolVersion:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // These are the two accepted version strings; "020200" is also the text
                        // held in HOST2T_PROTOCOL_VERSION.
                        this.AcceptableValues.Add("020100");
                        this.AcceptableValues.Add("020200");
                        break;

                    // Unlike ProtocolVersion, its permitted-value list stays empty.
                    case DataElements.Field.PreferredProtocolVersion:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        break;


                    case DataElements.Field.Status:
                    case DataElements.Field.BaseAmount:
                    case DataElements.Field.VATAmount:
                    case DataElements.Field.SurchargeAmount:
                    case DataElements.Field.CashbackAmount:
                    case DataElements.Field.ExtraAmount:
                    case DataElements.Field.TotalAmount:
                    case DataElements.Field.DialogId:
                    case DataElements.Field.CardInsertionTimeout:
                    case DataElements.Field.Timeout:
                    case DataElements.Field.MaxLength:
                    case DataElements.Field.DialogType:
                    case DataElements.Field.Bonus:
                        // Numeric fields with neither bounds nor a permitted-value list; MinValue
                        // and MaxValue keep their default of 0.
                        this.DataType = ECRData.DATATYPE_NUMERIC;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        break;


                    case DataElements.Field.TransactionResult:
                        this.DataType = ECRData.DATATYPE_NUMERIC;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // Assigning 0 repeats the default set before the switch, so only MaxValue
                        // = 2 changes anything here.
                        this.MinValue = 0;
                        this.MaxValue = 2;
                        break;

                    case DataElements.Field.PrintReceipt:
                        this.DataType = ECRData.DATATYPE_BOOLEAN;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        break;

                    case DataElements.Field.CardholderLanguage:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // CardholderLanguage and MerchantLanguage build identical eight-entry
                        // lists of two-letter lowercase codes, so adding a language means editing
                        // both cases.
                        this.AcceptableValues.Add("en");
                        this.AcceptableValues.Add("sv");
                        this.AcceptableValues.Add("no");
                        this.AcceptableValues.Add("da");
                        this.AcceptableValues.Add("fi");
                        this.AcceptableValues.Add("de");
                        this.AcceptableValues.Add("es");
                        this.AcceptableValues.Add("fr");
                        break;

                    case DataElements.Field.MerchantLanguage:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.AcceptableValues.Add("en");
                        this.AcceptableValues.Add("sv");
                        this.AcceptableValues.Add("no");
                        this.AcceptableValues.Add("da");
                        this.AcceptableValues.Add("fi");
                        this.AcceptableValues.Add("de");
                        this.AcceptableValues.Add("es");
                        this.AcceptableValues.Add("fr");
                        break;

                    case DataElements.Field.CashierId:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // CashierId and RegisterId have identical settings: a digit-only string
                        // with bounds 1 and 6.
                        this.IsDigitString = true;
                        this.MinValue = 1;
                        this.MaxValue = 6;
                        break;

                    case DataElements.Field.RegisterId:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.IsDigitString = true;
                        this.MinValue = 1;
                        this.MaxValue = 6;
                        break;

                    case DataElements.Field.TransactionType:
                        this.DataType = ECRData.DATATYPE_NUMERIC;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.MinValue = 0;
                        this.MaxValue = 8;
                        break;

                    case DataElements.Field.CurrencyCode:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.IsDigitString = true;
                        // Equal MinValue and MaxValue of 4 give a single fixed size rather than a
                        // range.
                        this.MinValue = 4;
                        this.MaxValue = 4;
                        break;


                    case DataElements.Field.InternalReference:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // The reference fields that follow use equal MinValue and MaxValue: 6 for
                        // the internal and external references and their originals, 3 for the
                        // batch, and 12 for the Talnedor and retrieval references. All of them are
                        // digit strings except ExternalReference and OriginalExternalReference,
                        // which keep IsDigitString false.
                        this.IsDigitString = true;
                        this.MinValue = 6;
                        this.MaxValue = 6;
                        break;

                    case DataElements.Field.ExternalReference:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.MinValue = 6;
                        this.MaxValue = 6;
                        break;

                    case DataElements.Field.OriginalInternalReference:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.IsDigitString = true;
                        this.MinValue = 6;
                        this.MaxValue = 6;
                        break;

                    case DataElements.Field.OriginalExternalReference:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.MinValue = 6;
                        this.MaxValue = 6;
                        break;

                    case DataElements.Field.BatchReference:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.IsDigitString = true;
                        this.MinValue = 3;
                        this.MaxValue = 3;
                        break;

                    case DataElements.Field.TalnedorReference:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.IsDigitString = true;
                        this.MinValue = 12;
                        this.MaxValue = 12;
                        break;

                    case DataElements.Field.RetrievalReference:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.IsDigitString = true;
                        this.MinValue = 12;
                        this.MaxValue = 12;
                        break;

                    case DataElements.Field.ReversalReference:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        // Unlike the other references, this one has no bounds, no digit flag and
                        // no permitted values.
                        this.Id = Id;
                        /* Alpha-numeric */
                        break;

                    case DataElements.Field.InternalReferenceList:
                        this.DataType = ECRData.DATATYPE_STRING_ARRAY;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // A string array carrying the same digit flag and 6/6 bounds as
                        // InternalReference.
                        this.IsDigitString = true;
                        this.MinValue = 6;
                        this.MaxValue = 6;
                        break;


                    case DataElements.Field.EntryMode:
                        this.DataType = ECRData.DATATYPE_ALPHA;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // The ALPHA fields below each permit a small set of one-character codes.
                        this.AcceptableValues.Add("C");
                        this.AcceptableValues.Add("D");
                        this.AcceptableValues.Add("T");
                        break;

                    case DataElements.Field.VerificationMethod:
                        this.DataType = ECRData.DATATYPE_ALPHA;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // Upper- and lower-case A and B are separate entries, as are the three
                        // symbols and a single space, eight strings in all.
                        this.AcceptableValues.Add("A");
                        this.AcceptableValues.Add("a");
                        this.AcceptableValues.Add("B");
                        this.AcceptableValues.Add("b");
                        this.AcceptableValues.Add("/");
                        this.AcceptableValues.Add("-");
                        this.AcceptableValues.Add("@");
                        this.AcceptableValues.Add(" ");
                        break;

                    case DataElements.Field.VerificationOption:
                        this.DataType = ECRData.DATATYPE_ALPHA;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.AcceptableValues.Add("1");
                        this.AcceptableValues.Add("2");
                        break;

                    case DataElements.Field.Onboard:
                    case DataElements.Field.EnableExternalNetworking:
                        // Two boolean flags share one case; PrintReceipt uses the same type in its
                        // own case.
                        this.DataType = ECRData.DATATYPE_BOOLEAN;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        break;

                    case DataElements.Field.AuthorizationMethod:
                        this.DataType = ECRData.DATATYPE_ALPHA;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // The permitted codes skip a digit: 1, 2, 4 and 5, with no 3.
                        this.AcceptableValues.Add("1");
                        this.AcceptableValues.Add("2");
                        this.AcceptableValues.Add("4");
                        this.AcceptableValues.Add("5");
                        break;

                    case DataElements.Field.AuthorizationOption:
                        this.DataType = ECRData.DATATYPE_ALPHA;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.AcceptableValues.Add("1");
                        this.AcceptableValues.Add("2");
                        this.AcceptableValues.Add("3");
                        break;

                    case DataElements.Field.AuthorizationResponder:
                        this.DataType = ECRData.DATATYPE_ALPHA;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // Eight codes: 1, 3 to 7, 9 and the letter M.
                        this.AcceptableValues.Add("1");
                        this.AcceptableValues.Add("3");
                        this.AcceptableValues.Add("4");
                        this.AcceptableValues.Add("5");
                        this.AcceptableValues.Add("6");
                        this.AcceptableValues.Add("7");
                        this.AcceptableValues.Add("9");
                        this.AcceptableValues.Add("M");
                        break;

                    case DataElements.Field.AccountType:
                        this.DataType = ECRData.DATATYPE_ALPHA;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.AcceptableValues.Add("C");
                        this.AcceptableValues.Add("D");
                        break;

                    case DataElements.Field.FinancialInstitution:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // A fixed size of 3 without the digit flag, unlike SPDHResponseCode below,
                        // which is also 3 but digit-only.
                        this.MinValue = 3;
                        this.MaxValue = 3;
                        break;

                    case DataElements.Field.SPDHResponseCode:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.IsDigitString = true;
                        this.MinValue = 3;
                        this.MaxValue = 3;
                        break;

                    case DataElements.Field.ApprovalCode:
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // Bounds of 2 and 6 with no digit flag.
                        this.MinValue = 2;
                        this.MaxValue = 6;
                        break;

                    case DataElements.Field.EMVData:
                        this.DataType = ECRData.DATATYPE_INDEXED_ARRAY;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // The list for this indexed array holds eight three-letter names instead
                        // of numeric codes.
                        this.AcceptableValues.Add("AID");
                        this.AcceptableValues.Add("TVR");
                        this.AcceptableValues.Add("TSI");
                        this.AcceptableValues.Add("IAD");
                        this.AcceptableValues.Add("ARC");
                        this.AcceptableValues.Add("ATC");
                        this.AcceptableValues.Add("PSN");
                        this.AcceptableValues.Add("AED");
                        break;

                    case DataElements.Field.MerchantInformation:
                    case DataElements.Field.DialogOptions:
                        // Indexed arrays with no permitted-value list.
                        this.DataType = ECRData.DATATYPE_INDEXED_ARRAY;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        break;


                    case DataElements.Field.EncryptedInformation:
                        this.DataType = ECRData.DATATYPE_STRING_ARRAY;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        break;

                    case DataElements.Field.CurrencySymbol:
                    case DataElements.Field.SettleReference:
                    case DataElements.Field.Timestamp:
                    case DataElements.Field.MaskedPAN:
                    case DataElements.Field.Host:
                    case DataElements.Field.DialogText:
                    case DataElements.Field.DialogResult:
                    case DataElements.Field.EchoData:
                    case DataElements.Field.TerminalId:
                    case DataElements.Field.AcquirerId:
                    case DataElements.Field.MerchantId:
                    case DataElements.Field.Token:
                    case DataElements.Field.ProductName:
                    case DataElements.Field.CardholderName:
                    case DataElements.Field.ISOResponseCode:
                    case DataElements.Field.ReceiptData:
                    case DataElements.Field.DialogTitle:
                    case DataElements.Field.ClosingReference:
                    case DataElements.Field.Key:
                    case DataElements.Field.SoftwareVersion:
                    case DataElements.Field.TargetSoftwareVersion:
                    case DataElements.Field.UnmaskedPAN:
                        // A shared case for strings with no bounds, no digit flag and no permitted
                        // values. It includes Host, which NetworkEndPoint splits into an address
                        // and a port.
                        this.DataType = ECRData.DATATYPE_STRING;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        /* Alpha-numeric */
                        break;

                    case DataElements.Field.Data:
                        // Data is the only BINARY field. NetworkEndPoint reads it as a byte[] for
                        // SEND and fills it with the bytes it receives.
                        this.DataType = ECRData.DATATYPE_BINARY;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        break;

                    case DataElements.Field.MaintenanceStatus:
                        this.DataType = ECRData.DATATYPE_NUMERIC;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // The loop bound is inclusive (i <= 6), so it yields "0" to "6", seven
                        // codes, unlike the exclusive bounds used for Result.
                        for (int i = 0; i <= 6; i++)
                            this.AcceptableValues.Add(i.ToString());
                        break;

                    case DataElements.Field.CustomData:
                    case DataElements.Field.CardData:
                        this.DataType = ECRData.DATATYPE_INDEXED_ARRAY;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        break;

                    case DataElements.Field.TerminalInfoRequest:
                        this.DataType = ECRData.DATATYPE_STRING_ARRAY;
                        this.Name = (DataElements.Field)Id;
                        // The three request names form a subset of TerminalInfo's list, which adds
                        // externalNetworkingEnabled.
                        this.Id = Id;
                        /* shortnames */
                        this.AcceptableValues.Add("terminalId");
                        this.AcceptableValues.Add("orgNumber");
                        this.AcceptableValues.Add("merchantId");
                        break;

                    case DataElements.Field.TerminalInfo:
                        this.DataType = ECRData.DATATYPE_INDEXED_ARRAY;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.AcceptableValues.Add("terminalId");
                        this.AcceptableValues.Add("orgNumber");
                        this.AcceptableValues.Add("merchantId");
                        this.AcceptableValues.Add("externalNetworkingEnabled");
                        break;

                    case DataElements.Field.Reserved44:
                    case DataElements.Field.Reserved45:
                    case DataElements.Field.Reserved47:
                    case DataElements.Field.Reserved48:
                        // Reserved ids get type NULL but still receive a Name and Id, so
                        // GetDataElement succeeds for them.
                        this.DataType = ECRData.DATATYPE_NULL;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        break;

                    case DataElements.Field.EnableDialog:
                        this.DataType = ECRData.DATATYPE_INDEXED_ARRAY;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // An indexed array whose permitted values are the digit strings 0, 1 and
                        // 2.
                        this.AcceptableValues.Add("0");
                        this.AcceptableValues.Add("1");
                        this.AcceptableValues.Add("2");
                        break;

                    case DataElements.Field.SoftwareCompatibility:
                    case DataElements.Field.TargetSoftwareCompatibility:
                        this.DataType = ECRData.DATATYPE_STRING_ARRAY;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        break;

                    case DataElements.Field.CardDataRequest:
                        this.DataType = ECRData.DATATYPE_STRING_ARRAY;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        this.AcceptableValues.Add("track2");
                        this.AcceptableValues.Add("uid");
                        break;

                    case DataElements.Field.EntryOption:
                        this.DataType = ECRData.DATATYPE_ALPHA;
                        this.Name = (DataElements.Field)Id;
                        this.Id = Id;
                        // Only T is permitted; it is also one of EntryMode's three codes.
                        this.AcceptableValues.Add("T");
                        break;


                    #endregion

                    default:
                        // Reached for ids 81–84, 90–101 or any other number without a case. An
                        // undefined number shows as its digits in the text, for example "Missing
                        // element: 83".
                        throw new Exception("Missing element: " + (DataElements.Field)Id);
                }
            }


            /// <summary>
            /// A template class for the values of the fields
            /// </summary>
            /// <typeparam name="T">The data type of the field</typeparam>
            internal class DataValue<T>
            {
                /// <summary>
                /// The property around this field adds no checks, so any T is stored exactly as
                /// given, including null for reference types.
                /// </summary>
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

                public static implicit operator T(DataValue<T> value)
                {
                    // Unwrapping reads value.Value, so converting a null DataValue reference, such
                    // as a StringValue never assigned, throws NullReferenceException rather than
                    // yielding null.
                    return value.Value;
                }

                public static implicit operator DataValue<T>(T value)
                {
                    // Wrapping always allocates a new DataValue, so assigning a string to
                    // StringValue replaces the wrapper instead of updating the existing one.
                    // Another reference to the old wrapper keeps the old value.
                    return new DataValue<T>() { Value = value };
                }
            }
        }
    }
}
