/*
 * Converts between ECR network message bytes and the field store inherited from MessageBase,
 * logging each part at levels set by the logger's mode. Parse reads a fixed header of sequence
 * number, type, separator and element count. CheckElements then walks each element's 3-digit id,
 * 6-digit length and content, dispatching on the data type to a Check method that validates and
 * stores the value with Set. ErrorData takes its data type from the id held in ErrorField, which
 * StoreField fetches first when needed. Build writes the stored fields back in the same element
 * layout.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Linq;
using System.Text;

namespace Belrirex.Connect2T
{
    /// <summary>
    /// Class for handling network messages, derived from base message
    /// </summary>
    internal sealed class ECRMessage : MessageBase
    {
        /// <summary>
        /// Message Types
        /// </summary>
        public Transaction.Types Type;

        /// <summary>
        /// Protocol version
        /// </summary>
        public String ProtocolVersion;

        /// <summary>
        /// Logger
        /// </summary>
        public C2TLog Logger;

        /// <summary>
        /// True if error field is loaded
        /// </summary>
        private bool isErrorFieldLoaded = false;

        /// <summary>
        /// Constructr for this class
        /// </summary>
        /// <param name="ProtocolVer">Protocol version</param>
        /// <param name="C2TLogger">Logger</param>
        internal ECRMessage(String ProtocolVer, C2TLog C2TLogger)
        {
            // ProtocolVersion picks the element definitions that GetDataElement returns for each
            // id during every later parse and check.
            ProtocolVersion = ProtocolVer;
            Logger = C2TLogger;
        }

        /// <summary>
        /// Parses a message
        /// </summary>
        /// <param name="IncomingMessage">Incoming message</param>
        /// <param name="ErrorMessage">Error message</param>
        /// <returns>True if successfully</returns>

        internal Boolean Parse(byte[] IncomingMessage,out string ErrorMessage)
        {
            try
            {
                int index=0;
                byte[] data;
                int sequenceNumber;
                int messageType;
                int numberOfElements;

                // The fixed header is 10 bytes: 3 for the sequence number, 3 for the type, 1
                // separator and 3 for the element count. Anything shorter is rejected before any
                // indexing.
                if (IncomingMessage == null || IncomingMessage.Length < 10)
                {
                    ErrorMessage = "Aborting: Incoming message is too short!";
                    return false;
                }

                //Get sequence number
                data = new byte[3];
                // Bytes 0 to 2 hold the sequence number as Latin1 digits; for example, 005 parses
                // to 5.
                for (int i = index; i < index + 3; i++) data[i - index] = IncomingMessage[i];
                index += 3;

                sequenceNumber = -1;
                // An unparsable sequence number is not an error: it stays -1, which only stops it
                // being logged below.
                if (!Int32.TryParse(Encoding.GetEncoding("Latin1").GetString(data), out sequenceNumber))
                {
                    //Do nothing if sequence number couldn't be parsed
                    sequenceNumber = -1;
                }

                //Get message type
                for (int i = index; i < index + 3; i++) data[i - index] = IncomingMessage[i];
                index += 3;
                // The 3-byte buffer is reused for the type in bytes 3 to 5. A type that isn't a
                // number, or that Transaction.ValidateResponseType rejects, ends the parse.
                if (!Int32.TryParse(Encoding.GetEncoding("Latin1").GetString(data), out messageType))
                {
                    ErrorMessage = "Incoming message type couldn't be parsed!";
                    return false;
                }
                if (!CheckResponseType(messageType))
                {
                    ErrorMessage = "Incoming message type is not recognised.";
                    return false;
                }

                // The type is stored as a field and also converted to Transaction.Types.
                // Enum.ToObject accepts any int, so only the check above limits what reaches Type.
                Set(DataElements.Field.MessageType, messageType);
                Type = (Transaction.Types)Enum.ToObject(typeof(Transaction.Types), messageType);

                LogMessageType(Type);

                if (sequenceNumber >= 0)
                {
                    LogSequenceNumber(sequenceNumber);
                }

                // Byte 6 is skipped without looking at its value; the element count sits in bytes
                // 7 to 9.
                index++; //Skip separator 

                //Get number of elements
                data = new byte[3];
                // The count goes into a fresh 3-byte buffer, and index moves past it only after it
                // has parsed.
                for (int i = index; i < index + 3; i++)
                    data[i - index] = IncomingMessage[i];
                if (!Int32.TryParse(Encoding.GetEncoding("Latin1").GetString(data), out numberOfElements))
                {
                    ErrorMessage = "Aborting: Number of elements in incoming message couldn't be parsed!";
                    return false;
                }
                index += 3;

                // Elements start at byte 10. Any message from the Check methods, a warning as well
                // as an abort, makes the whole parse return false.
                if (!CheckElements(numberOfElements, IncomingMessage, index, out ErrorMessage))
                {
                    return false;
                }

                return true;
            }
            catch (System.Exception)
            {
                throw;
            }
        }


        /// <summary>
        /// Creates a message
        /// </summary>
        /// <param name="sequenceNumber">Sequence number</param>
        /// <returns>ECR Network message</returns>
        internal Byte[] Build(int sequenceNumber)
        {
            try
            {
                using (ByteStream NetworkMessage = new ByteStream(Encoding.GetEncoding("Latin1")))
                {
                    int i;

                    //Message Type
                    i = (int)Type;
                    // The header written here is the 3-wide message type, a single 0x00 byte and
                    // the 3-wide element count; the sequence number is only logged.
                    NetworkMessage.Write(i.ToString(), 3); //Message Type
                    LogMessageType(Type);

                    //Seq in/out
                    LogSequenceNumber(sequenceNumber);
                    NetworkMessage.WriteByte(0x00);   //Start at zero always

                    //NumberOfElements
                    int numberOfElements = GetNumberOfElements();
                    // A parser such as CheckElements reads exactly this many elements, so this
                    // count has to match the fields the loop below writes.
                    NetworkMessage.Write(numberOfElements.ToString(), 3); //Number of elements in the message

                    //Data element
                    IEnumerator<DataElements.Field> Enumerator = this.GetEnumerator();
                    Enumerator.Reset();

                    // Each field becomes a 3-wide id, a 6-wide content length and then the
                    // content, the layout CheckElements reads back.
                    while (Enumerator.MoveNext())
                    {
                        i = (int)Enumerator.Current;
                        NetworkMessage.Write(i.ToString(), 3);

                        ECRData ThisElement = this.Get(Enumerator.Current) as ECRData;
                        // Every stored field has to be an ECRData; any other object stops the
                        // build with an exception.
                        if (ThisElement == null)
                        {
                            throw new Exception("Unable to get internal data from ECRData");
                        }

                        // Content comes from the stored value's ToString for every type except
                        // BINARY, which writes the byte array itself.
                        String Value = ThisElement._DataValue.ToString();

                        // INT always declares length 12 and writes the value into a 12-wide field,
                        // the length CheckInt expects without a warning.
                        if (ThisElement._Type == DataElements.DataTypes.INT)
                        {
                            NetworkMessage.Write("12", 6);
                            NetworkMessage.Write(Value, 12);

                            LogDataElement(Enumerator.Current, 12, ThisElement._DataValue, DataElements.DataTypes.INT);
                        }
                        else if (ThisElement._Type == DataElements.DataTypes.BOOL)
                        {
                            // BOOL declares length 1. The value's text must parse as a Boolean,
                            // such as True or False, and is written as a single 1 or 0.
                            NetworkMessage.Write("1", 6);
                            bool boolValue;
                            if (Boolean.TryParse(Value, out boolValue))
                            {
                                NetworkMessage.Write(boolValue ? "1" : "0", 1);
                                LogDataElement(Enumerator.Current, 1, boolValue ? 1 : 0, DataElements.DataTypes.BOOL);
                            }
                            else
                            {
                                throw new Exception("Unable to generate bool value");
                            }
                        }
                        else if (ThisElement._Type == DataElements.DataTypes.BINARY)
                        {
                            // Binary content is written raw, with its byte count as the declared
                            // length.
                            byte[] temp = (byte[])ThisElement._DataValue;
                            NetworkMessage.Write(temp.Length.ToString(), 6);
                            NetworkMessage.Write(temp);
                            LogDataElement(Enumerator.Current, temp.Length, ThisElement._DataValue, DataElements.DataTypes.BINARY);
                        }
                        else if (ThisElement._Type == DataElements.DataTypes.STRINGLIST)
                        {
                            NetworkMessage.Write(Value.Length.ToString(), 6);
                            NetworkMessage.Write(Value);

                            // Character 31 is the same 0x1F separator SplitBytes splits on when
                            // lists are parsed; here the split only feeds the log.
                            List<String> logValue = new List<String>(Value.Split(Convert.ToChar(31)));
                            LogDataElement(Enumerator.Current, Value.Length, logValue, DataElements.DataTypes.STRINGLIST);
                        }
                        else if (ThisElement._Type == DataElements.DataTypes.STRINGMAP)
                        {
                            NetworkMessage.Write(Value.Length.ToString(), 6);
                            NetworkMessage.Write(Value);

                            String[] temp = Value.Split(Convert.ToChar(31));
                            // A STRINGMAP text with an odd number of parts is still written, but
                            // it is not logged.
                            if (temp.Length % 2 == 0)
                            {
                                List<StringMap> logValue = new List<StringMap>();
                                for (int j = 0; j < temp.Length; j += 2)
                                {
                                    StringMap temp2 = new StringMap();
                                    temp2.key = temp[j];
                                    temp2.value = temp[j + 1];
                                    logValue.Add(temp2);
                                }
                                LogDataElement(Enumerator.Current, Value.Length, logValue, DataElements.DataTypes.STRINGMAP);
                            }
                        }
                        else if (ThisElement._Type == DataElements.DataTypes.CHAR)
                        {
                            // CHAR declares its text length, 1 for a single character, which is
                            // the length CheckChar accepts without a warning.
                            NetworkMessage.Write(Value.Length.ToString(), 6);
                            NetworkMessage.Write(Value);

                            LogDataElement(Enumerator.Current, Value.Length, ThisElement._DataValue, DataElements.DataTypes.CHAR);

                        }
                        else
                        {
                            // Any remaining type, STRING included, is written as its text with the
                            // text's length.
                            NetworkMessage.Write(Value.Length.ToString(), 6);
                            NetworkMessage.Write(Value);

                            LogDataElement(Enumerator.Current, Value.Length, ThisElement._DataValue, DataElements.DataTypes.STRING);
                        }
                    }

                    // The bytes are copied out before the using block disposes the stream.
                    return NetworkMessage.ByteStreamData.ToArray();
                }
            }
            catch (System.Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Authenticates the message type
        /// </summary>
        /// <param name="Type">Response type of the message</param>
        /// <returns>True if message type is valid</returns>
        internal Boolean CheckResponseType(int Type)
        {
            return Transaction.ValidateResponseType(Type);
        }

        /// <summary>
        /// Basically just needed to create the ECR_Data type
        /// </summary>
        /// <param name="DataElementType">Incoming dataElement type</param>
        /// <returns>ECRData</returns>
        internal DataElements.DataElement GetDataType(int DataElementType)
        {
            return GetDataElement(DataElementType, ProtocolVersion);
        }

        /// <summary>
        /// Sends content to the Check method for its data type and turns the returned message into
        /// the result. Any non-null message, warning or abort alike, gives false. NONE stores
        /// nothing and gives true, and an unknown type fails with its own message.
        /// </summary>
        private Boolean ReadAndStoreDataSwitch(byte dataType, int dataElementContentLength, int index, byte[] data, int DataElementType, out String ErrorMessage)
        {
            switch (dataType)
            {

                    //BOOLEAN
                case DataElements.DataTypes.BOOL:
                    ErrorMessage = CheckBool(dataElementContentLength, index, data, DataElementType);
                    break;

                    //CHAR
                case DataElements.DataTypes.CHAR:
                    ErrorMessage = CheckChar(dataElementContentLength, index, data, DataElementType);
                    break;

                    //INT
                case DataElements.DataTypes.INT:
                    ErrorMessage = CheckInt(dataElementContentLength, index, data, DataElementType);
                    break;

                    //STRING
                case DataElements.DataTypes.STRING:
                    ErrorMessage = CheckString(dataElementContentLength, index, data, DataElementType);
                    break;

                    //STRINGLIST
                case DataElements.DataTypes.STRINGLIST:
                    ErrorMessage = CheckStringList(dataElementContentLength, index, data, DataElementType);
                    break;

                    //STRINGMAP
                case DataElements.DataTypes.STRINGMAP:
                    ErrorMessage = CheckStringMap(dataElementContentLength, index, data, DataElementType);
                    break;

                    //BINARY
                case DataElements.DataTypes.BINARY:
                    ErrorMessage = CheckBinary(dataElementContentLength, index, data, DataElementType);
                    break;

                case DataElements.DataTypes.NONE:
                    ErrorMessage = null;
                    break;

                default:
                    ErrorMessage = "Invalid Datatype!";
                    return false;

            }
            if (ErrorMessage != null)
                return false;

            return true;
        }


        /// <summary>
        /// Store an individual field in the message data and return its error message
        /// </summary>
        /// <param name="theField">Field to set</param>
        /// <param name="NumberOfElements">Number of data elements in the message</param>
        /// <param name="data">Array of data</param>
        /// <param name="index">Start index</param>
        /// <param name="ErrorMessage">Out paramater error message</param>
        /// <returns>False if a data element header couldn't be parsed</returns>
        private Boolean StoreField(DataElements.Field theField, int NumberOfElements, byte[] data, int index, out String ErrorMessage)
        {
            ErrorMessage = null;
            byte[] temp;

            // Walks elements from the given start with the same header checks as CheckElements,
            // but stores only the first element named theField and then stops. If that field is
            // absent, it returns true with ErrorMessage null and nothing stored.
            for (int counter = 0; counter < NumberOfElements; counter++)
            {
                // Each header needs 9 bytes, so a rescan that runs short fails instead of reading
                // past the array.
                if (index < 0 || data.Length - index < 9)
                {
                    ErrorMessage = "Aborting: Incoming message is shorter than its number of elements!";
                    return false;
                }

                //Get id    
                temp = new byte[3];
                for (int i = index; i < index + 3; i++) temp[i - index] = data[i];
                int dataElementType;
                if (!Int32.TryParse(Encoding.GetEncoding("Latin1").GetString(temp), out dataElementType))
                {
                    ErrorMessage = "Aborting: Incoming dataElement type couldn't be parsed!";
                    return false;
                }
                index += 3;

                //Get length of content
                temp = new byte[6];
                for (int i = index; i < index + 6; i++) temp[i - index] = data[i];
                int dataElementContentLength;
                if (!Int32.TryParse(Encoding.GetEncoding("Latin1").GetString(temp), out dataElementContentLength))
                {
                    ErrorMessage = "Aborting: Incoming dataElement content length couldn't be parsed!";
                    return false;
                }
                index += 6;

                if (dataElementContentLength < 0 || dataElementContentLength > data.Length - index)
                {
                    ErrorMessage = "Aborting: Incoming dataElement content length exceeds the message!";
                    return false;
                }

                //Verify Known Id and Datatype...
                DataElements.DataElement dataElement = GetDataElement(dataElementType, ProtocolVersion);

                //If this is the requested field, store it and stop reading the incoming message
                //This is so the error content can be used to check subsequent datatypes
                if (dataElement.Name == theField)
                {
                    // A zero-length match stores nothing. A Check message from storing reaches the
                    // caller through ErrorMessage while the method still returns true.
                    if (dataElementContentLength > 0)
                        ReadAndStoreDataSwitch(dataElement.DataType, dataElementContentLength, index, data, dataElementType, out ErrorMessage);
                    return true;
                }
                else
                {
                    // Elements other than the requested one are skipped by their declared length.
                    index += dataElementContentLength;
                }
            }
            return true;
        }

        /// <summary>
        /// Checks the message elements
        /// </summary>
        /// <param name="NumberOfElements">Number of data elements in the message</param>
        /// <param name="data">Message</param>
        /// <param name="index">Start index of where to start at</param>
        /// <param name="ErrorMessage">Error Message</param>
        /// <returns>True if successfull</returns>
        internal Boolean CheckElements(int NumberOfElements, byte[] data, int index, out String ErrorMessage)
        {
            byte[] temp;
            // previousIndex keeps the start of the first element, so StoreField can rescan from
            // there for ErrorField.
            int previousIndex = index;
            ErrorMessage = null;

            //Get all the data elements in order
            //  this allows error check before processing the message
            for (int Counter = 0; Counter < NumberOfElements; Counter++)
            {
                // Each header takes 9 bytes: a 3-digit id and a 6-digit length. For example, 012
                // followed by 000004 declares id 12 with 4 content bytes, and the next header
                // starts 13 bytes later.
                if (index < 0 || data.Length - index < 9)
                {
                    ErrorMessage = "Aborting: Incoming message is shorter than its number of elements!";
                    return false;
                }

                //Get id    
                temp = new byte[3];
                for (int i = index; i < index + 3; i++) temp[i - index] = data[i];
                int dataElementType;
                if (!Int32.TryParse(Encoding.GetEncoding("Latin1").GetString(temp), out dataElementType))
                {
                    ErrorMessage = "Aborting: Incoming dataElement type couldn't be parsed!";
                    return false;
                }
                index += 3;

                //Get length of content
                temp = new byte[6];
                for (int i = index; i < index + 6; i++) temp[i - index] = data[i];
                int dataElementContentLength;
                if (!Int32.TryParse(Encoding.GetEncoding("Latin1").GetString(temp), out dataElementContentLength))
                {
                    ErrorMessage = "Aborting: Incoming dataElement content length couldn't be parsed!";
                    return false;
                }
                index += 6;

                // A negative length, or one running past the array's end, is rejected, which keeps
                // every content copy in the Check methods inside the array.
                if (dataElementContentLength < 0 || dataElementContentLength > data.Length - index)
                {
                    ErrorMessage = "Aborting: Incoming dataElement content length exceeds the message!";
                    return false;
                }

                //Verify Known Id and Datatype...
                DataElements.DataElement dataElement = GetDataElement(dataElementType, ProtocolVersion);
                byte fieldType = dataElement.DataType;

                //Record that the message has an error field
                //this is so that the error data element can be handled first, if found
                //or second, if not.
                if ((dataElement.Name == DataElements.Field.ErrorField))
                {
                    isErrorFieldLoaded = true;
                }
                else if ((dataElement.Name == DataElements.Field.ErrorData))
                {
                    // When ErrorData comes before ErrorField, StoreField looks ahead from the
                    // first element and stores ErrorField early, so its value is known here.
                    if (!isErrorFieldLoaded)
                    {
                        if (!StoreField(DataElements.Field.ErrorField, NumberOfElements, data, previousIndex, out ErrorMessage))
                        {
                            return false;
                        }
                    }
                    // ErrorField's value is taken as an element id, and that element's data type
                    // decodes ErrorData. When the cast yields no value, ErrorData keeps its own
                    // data type.
                    int? ErrorId = (int?)Get(DataElements.Field.ErrorField);
                    if (ErrorId.HasValue)
                    {
                        fieldType = GetDataType(ErrorId.Value).DataType;
                    }
                }

                //Now store the data element in its 'native' datatype

                //  Instead of switching on ElementId, use the type of the ERR (error) field to determine the
                //  DataType of the content. If ERR hasn't been sent, then switch on the elementid
                //  To add error/fail tolerance.
                if (dataElementContentLength > 0) //Added because some Implementations are sending empty fields - currently we just ignore them
                {
                    // Only non-empty content reaches the Check methods; an element of length 0
                    // stores nothing and cannot fail.
                    if (!ReadAndStoreDataSwitch(fieldType, dataElementContentLength, index, data, dataElementType, out ErrorMessage))
                        return false;
                }

                // The index moves by the declared length whether the content was empty, stored, or
                // decoded with ErrorField's type.
                index += dataElementContentLength;
            }
            // A message left by StoreField that no later element replaced still makes the check
            // fail here.
            if (ErrorMessage != null)
                return false;

            return true;

        }



        /// <summary>
        /// Splits a byte array by a certain byte value
        /// </summary>
        /// <param name="data">Byte array</param>
        /// <param name="b">Byte to split on</param>
        /// <returns>Split bytes in an array</returns>
        private String[] SplitBytes(byte[] data, byte b)
        {
            List<String> returnData = new List<string>();
            List<byte> dataItemData = new List<byte>();

            // Every occurrence of b ends a segment, and the remainder is always added, so n
            // separators give n+1 strings. For example, a,1F,b gives two strings; a trailing 1F
            // gives a final empty string; empty input gives one empty string; and null gives an
            // empty array.
            if (data != null)
            {
                for (int i = 0; i < data.Length; i++)
                {
                    if (data[i] == b)
                    {
                        returnData.Add(Encoding.GetEncoding("Latin1").GetString(dataItemData.ToArray()));

                        dataItemData.Clear();
                    }
                    else
                    {
                        dataItemData.Add(data[i]);
                    }
                }
                returnData.Add(Encoding.GetEncoding("Latin1").GetString(dataItemData.ToArray()));
            }
            return returnData.ToArray();
        }

        /// <summary>
        /// Reads and parses a bool
        /// </summary>
        /// <param name="dataElementContentLength">Content length</param>
        /// <param name="index">Start index in elementdata</param>
        /// <param name="data">Element data</param>
        /// <param name="DataElementType">Type of the dataElement</param>
        /// <returns>Error message, null if successfull</returns>
        internal String CheckBool(int dataElementContentLength, int index, byte[] data, int DataElementType)
        {
            //Check data
            String error = null;
            int value;

            // A length other than 1 is only a warning: the content is still parsed and stored, but
            // the returned message makes ReadAndStoreDataSwitch report failure.
            if (dataElementContentLength != 1)
            {
                error = "Warning: Content length is incorrect in data element (bool)";
            }
            byte[] temp = new byte[dataElementContentLength];
            for (int i = index; i < index + dataElementContentLength; i++) temp[i - index] = data[i];

            if (!Int32.TryParse(Encoding.GetEncoding("Latin1").GetString(temp), out value))
            {
                return "Aborting: Content in dataelement couldn't be parsed!";
            }
            // Only the number 1 stores true; 0, 2 or any other parsed number stores false. Content
            // that isn't a number returns before anything is stored.
            if (value == 1)
            {
                Set((DataElements.Field)DataElementType, true);
            }
            else
            {
                Set((DataElements.Field)DataElementType, false);
            }

            index += dataElementContentLength;

            // The parsed int is logged rather than the stored bool, which fits LogBool's Int32
            // parameter.
            LogDataElement((DataElements.Field)DataElementType, dataElementContentLength, value, DataElements.DataTypes.BOOL);

            return error;
        }

        /// <summary>
        /// Reads and parses a char
        /// </summary>
        /// <param name="dataElementContentLength">Content length</param>
        /// <param name="index">Start index in elementdata</param>
        /// <param name="data">Element data</param>
        /// <param name="DataElementType">Type of the dataElement</param>
        /// <returns>Error message, null if successfull</returns>
        internal String CheckChar(int dataElementContentLength, int index, byte[] data, int DataElementType)
        {
            //Check data
            String error = null;

            DataElements.DataElement dataELement = GetDataElement(DataElementType, ProtocolVersion);
            // A null Id for this protocol version is reported as a wrong protocol version, and
            // nothing is read or stored.
            if (dataELement.Id != null)
            {
                if (dataElementContentLength != 1)
                {
                    error = "Warning: Content length is incorrect";
                }
                byte[] temp = new byte[dataElementContentLength];
                for (int i = index; i < index + dataElementContentLength; i++) temp[i - index] = data[i];

                // Acceptable values are compared with the whole content as a Latin1 string. A
                // mismatch only warns, and the value is still stored.
                if (dataELement.AcceptableValues.Count > 0)
                {
                    bool found = false;
                    foreach (String acceptableValue in dataELement.AcceptableValues)
                    {
                        if (acceptableValue == Encoding.GetEncoding("Latin1").GetString(temp))
                        {
                            found = true;
                            break;
                        }
                    }
                    if (!found)
                    {
                        error = "Warning: Content in dataelement is not one of the acceptable values!";
                    }
                }

                // Only the first byte is kept, cast straight to the char with the same code; bytes
                // after it are dropped.
                Char value = (Char)temp[0];

                Set((DataElements.Field)DataElementType, value);

                index += dataElementContentLength;

                LogDataElement((DataElements.Field)DataElementType, dataElementContentLength, value, DataElements.DataTypes.CHAR);
            }
            else
            {
                error = "Wrong Protocol Version!";
            }

            return error;
        }

        /// <summary>
        /// Reads and parses a int
        /// </summary>
        /// <param name="dataElementContentLength">Content length</param>
        /// <param name="index">Start index in elementdata</param>
        /// <param name="data">Element data</param>        
        /// <param name="DataElementType">Type of the dataElement</param>
        /// <returns>Error message, null if successfull</returns>
        internal String CheckInt(int dataElementContentLength, int index, byte[] data, int DataElementType)
        {
            //Check data
            String error = null;

            DataElements.DataElement dataElement = GetDataElement(DataElementType, ProtocolVersion);
            if (dataElement.Id != null)
            {
                if (dataElementContentLength != 12)
                {
                    error = "Warning: Content length is incorrect at data element (int)";
                }
                byte[] temp = new byte[dataElementContentLength];
                int intValue;
                bool hasMinus = false;
                // Every '-' is replaced by '0' and remembered, and the sign is applied after
                // parsing. For example, -00000000042 becomes 000000000042, parses to 42 and ends
                // as -42. A '-' in any position makes the result negative.
                for (int i = index; i < index + dataElementContentLength; i++)
                {
                       //Change eventual minus so that we can use TryParse...
                       if (data[i] == '-')
                       {
                           temp[i - index] = (byte)'0';
                           hasMinus = true;
                       }
                       else
                        temp[i - index] = data[i];
                }
                
                // Twelve digits parse only while the value fits Int32, up to 2147483647; larger
                // content aborts the element without storing it.
                if (!Int32.TryParse(Encoding.GetEncoding("Latin1").GetString(temp), out intValue))
                {
                    return "Aborting: Content in dataelement couldn't be parsed!";
                }
                if(hasMinus)
                    intValue *= -1;

                // MinValue and MaxValue both 0 means no range check. Otherwise, an out-of-range
                // value, such as 15 against 1 to 10, only warns and is still stored.
                if (dataElement.MinValue != 0 || dataElement.MaxValue != 0)
                {
                    if (intValue < dataElement.MinValue || intValue > dataElement.MaxValue)
                    {
                        error = "Warning: Content in dataelement " + dataElement.Name.ToString() + " is not within the range (" + dataElement.MinValue.ToString() + "-" + dataElement.MaxValue.ToString() + ")";
                    }
                }

                // Acceptable values are matched against the parsed number's text, so leading zeros
                // don't matter: 000000000003 matches 3. A mismatch replaces any earlier range
                // warning, so only the last message is returned.
                if (dataElement.AcceptableValues.Count > 0)
                {
                    bool found = false;
                    foreach (String acceptableValue in dataElement.AcceptableValues)
                    {
                        if (acceptableValue == intValue.ToString())
                        {
                            found = true;
                            break;
                        }
                    }
                    if (!found)
                    {
                        error = "Warning: Content in dataelement is not one of the acceptable values!";
                    }
                }

                Set((DataElements.Field)DataElementType, intValue);

                index += dataElementContentLength;

                LogDataElement((DataElements.Field)DataElementType, dataElementContentLength, intValue, DataElements.DataTypes.INT);
            }
            else
            {
                error = "Wrong Protocol Version!";
            }

            return error;
        }

        /// <summary>
        /// Reads and parses a string
        /// </summary>
        /// <param name="dataElementContentLength">Content length</param>
        /// <param name="index">Start index in elementdata</param>
        /// <param name="data">Element data</param>
        /// <param name="DataElementType">Type of the dataElement</param>
        /// <returns>Error message, null if successfull</returns>
        internal String CheckString(int dataElementContentLength, int index, byte[] data, int DataElementType)
        {
            //Check data
            String error = null;

            DataElements.DataElement dataElement = GetDataElement(DataElementType, ProtocolVersion);
            if (dataElement.Id != null)
            {
                // For strings, MinValue and MaxValue bound the content length rather than a value.
                // With a range of 1 to 20, 25 bytes give a warning but are still stored.
                if (dataElement.MinValue != 0 || dataElement.MaxValue != 0)
                {
                    if (dataElementContentLength < dataElement.MinValue || dataElementContentLength > dataElement.MaxValue)
                    {
                        error = "Warning: Content length in dataelement " + dataElement.Name.ToString() + " is not within the range (" + dataElement.MinValue.ToString() + "-" + dataElement.MaxValue.ToString() + ")";
                    }
                }
                byte[] temp = new byte[dataElementContentLength];
                for (int i = index; i < index + dataElementContentLength; i++) temp[i - index] = data[i];

                // A digit string must parse as Int64, so values above Int64's maximum also abort.
                // A failure returns before storing, whereas acceptable-value mismatches only warn.
                if (dataElement.IsDigitString)
                {
                    Int64 value;
                    if (!Int64.TryParse(Encoding.GetEncoding("Latin1").GetString(temp), out value))
                    {
                        return "Aborting: Content in dataelement " + dataElement.Name.ToString() + " couldn't be parsed! Should be a digitstring!";
                    }
                }
                if (dataElement.AcceptableValues.Count > 0)
                {
                    bool found = false;
                    foreach (String acceptableValue in dataElement.AcceptableValues)
                    {
                        if (acceptableValue == Encoding.GetEncoding("Latin1").GetString(temp))
                        {
                            found = true;
                            break;
                        }
                    }
                    if (!found)
                    {
                        error = "Warning: Content in dataelement is not one of the acceptable values!";
                    }
                }

                // The content is stored as a Latin1 string, one character per byte.
                Set((DataElements.Field)DataElementType, Encoding.GetEncoding("Latin1").GetString(temp));

                index += dataElementContentLength;

                LogDataElement((DataElements.Field)DataElementType, dataElementContentLength, Encoding.GetEncoding("Latin1").GetString(temp), DataElements.DataTypes.STRING);
            }
            else
            {
                error = "Wrong Protocol Version!";
            }


            return error;
        }


        /// <summary>
        /// Reads and parses a stringlist
        /// </summary>
        /// <param name="dataElementContentLength">Content length</param>
        /// <param name="index">Start index in elementdata</param>
        /// <param name="data">Element data</param>
        /// <param name="DataElementType">Type of the dataElement</param>
        /// <returns>Error message, null if successfull</returns>
        internal String CheckStringList(int dataElementContentLength, int index, byte[] data, int DataElementType)
        {
            //Check data
            String error = null;
            byte[] temp;

            DataElements.DataElement dataElement = GetDataElement(DataElementType, ProtocolVersion);

            List<string> goodStrings = new List<string>();

            if (dataElement.Id != null)
            {
                temp = new byte[dataElementContentLength];
                for (int i = index; i < index + dataElementContentLength; i++) temp[i - index] = data[i];

                // Items are separated by byte 0x1F. SplitBytes always yields at least one item, so
                // content without a separator becomes a one-item list.
                String[] strings = SplitBytes(temp, 0x1F);

                foreach (String dataItem in strings)
                {
                    // Range, digit and acceptable-value rules apply to each item on its own. A
                    // range or value mismatch only warns and keeps the item, but a non-digit item
                    // aborts and the list is not stored.
                    if (dataElement.MinValue != 0 || dataElement.MaxValue != 0)
                    {
                        if (dataItem.Length < dataElement.MinValue || dataItem.Length > dataElement.MaxValue)
                        {
                            error = "Warning: Stringlength is not within the accepted range";
                        }
                    }

                    if (dataElement.IsDigitString)
                    {
                        Int64 value;
                        if (!Int64.TryParse(dataItem, out value))
                        {
                            return "Aborting: Content in dataelement " + dataElement.Name.ToString() + " couldn't be parsed! Should be a digitstring!";
                        }
                    }

                    if (dataElement.AcceptableValues.Count > 0)
                    {
                        bool found = false;
                        foreach (String acceptableValue in dataElement.AcceptableValues)
                        {
                            if (acceptableValue == dataItem)
                            {
                                found = true;
                                break;
                            }
                        }
                        if (!found)
                        {
                            error = "Warning: Content in dataelement is not one of the acceptable values!";
                        }
                    }
                    goodStrings.Add(dataItem);
                }
                Set((DataElements.Field)DataElementType, goodStrings);

                index += dataElementContentLength;
                LogDataElement((DataElements.Field)DataElementType, dataElementContentLength, goodStrings, DataElements.DataTypes.STRINGLIST);
            }
            else
            {
                error = "Wrong Protocol Version!";
            }

            return error;
        }

        /// <summary>
        /// Reads and parses a stringmap 
        /// </summary>
        /// <param name="dataElementContentLength">Content length</param>
        /// <param name="index">Start index in elementdata</param>
        /// <param name="data">Element data</param>
        /// <param name="DataElementType">Type of the dataElement</param>
        /// <returns>Error message, null if successfull</returns>
        internal String CheckStringMap(int dataElementContentLength, int index, byte[] data, int DataElementType)
        {
            //Check data
            String error = null;
            byte[] temp;

            DataElements.DataElement dataElement = GetDataElement(DataElementType, ProtocolVersion);

            List<StringMap> goodStrings = new List<StringMap>();

            if (dataElement.Id != null)
            {
                temp = new byte[dataElementContentLength];
                for (int i = index; i < index + dataElementContentLength; i++) temp[i - index] = data[i];

                String[] strings = SplitBytes(temp, 0x1F);

                // The parts must pair up into keys and values; an odd count, such as k1,v1,k2,
                // returns a warning before anything is stored.
                if (strings.Length % 2 != 0)
                {
                    error = "Warning: Stringmap doesn't have an even number of data!";
                    return error;
                }
                for (int counter = 0; counter < strings.Length; counter += 2)
                {
                    // Only keys, at even positions, are checked against the acceptable values; the
                    // values beside them are not checked.
                    if (dataElement.AcceptableValues.Count > 0)
                    {
                        bool found = false;
                        for (int counter2 = 0; counter2 < dataElement.AcceptableValues.Count; counter2++)
                        {
                            if (strings[counter] == dataElement.AcceptableValues[counter2])
                            {
                                found = true;
                                break;
                            }
                        }
                        if (!found)
                        {
                            error = "Warning: Content in dataelement is not one of the acceptable values!";
                        }
                    }
                    // Parts are paired in order, so k1,v1,k2,v2 gives the pairs k1:v1 and k2:v2.
                    StringMap temp2 = new StringMap();
                    temp2.key = strings[counter];
                    temp2.value = strings[counter + 1];
                    goodStrings.Add(temp2);
                }
                Set((DataElements.Field)DataElementType, goodStrings);

                index += dataElementContentLength;

                LogDataElement((DataElements.Field)DataElementType, dataElementContentLength, goodStrings, DataElements.DataTypes.STRINGMAP);
            }
            else
            {
                error = "Wrong Protocol Version!";
            }

            return error;
        }

        /// <summary>
        /// Reads and stores binary content
        /// </summary>
        /// <param name="dataElementContentLength">Content length</param>
        /// <param name="index">Start index in elementdata</param>
        /// <param name="data">Element data</param>
        /// <param name="DataElementType">Type of the dataElement</param>
        /// <returns>Error message, null if successfull</returns>
        internal String CheckBinary(int dataElementContentLength, int index, byte[] data, int DataElementType)
        {
            //Check data
            String error = null;
            // Binary content is copied with no checks, so this method returns null for any content
            // it is given.
            byte[] temp = new byte[dataElementContentLength];
            for (int i = index; i < index + dataElementContentLength; i++) temp[i - index] = data[i];

            Set((DataElements.Field)DataElementType, temp);

            index += dataElementContentLength;

            LogDataElement((DataElements.Field)DataElementType, dataElementContentLength, temp, DataElements.DataTypes.BINARY);

            return error;
        }



        /// <summary>
        /// Logs the sequence number for networking messages
        /// </summary>
        /// <param name="sequenceNumber">Sequencenumber that will be logged</param>
        internal void LogSequenceNumber(int sequenceNumber)
        {
            try
            {
                // The sequence number is logged only above mode 2 and padded to 3 digits, so 7 is
                // logged as 007.
                if (Logger != null && Logger._LogMode > 2)
                {
                    Logger.Log("\tSequence number");
                    Logger.Log("\t\t" + sequenceNumber.ToString().PadLeft(3, '0'));
                }
            }
            catch
            {
                Logger.Log("Error in logging Sequence number");
            }
        }

        /// <summary>
        /// Logs the transactiontype for networking messages
        /// </summary>
        /// <param name="transactionType">Transactiontype that will be logged</param>
        internal void LogMessageType(Transaction.Types transactionType)
        {
            try
            {
                // Message types are logged from mode 1 upwards.
                if (Logger != null && Logger._LogMode > 0)
                {
                    Logger.Log("Message type " + transactionType.ToString());
                }
            }
            catch
            {
                Logger.Log("Error in logging Message Type");
            }
        }

        /// <summary>
        /// Logs data elements for networking messages
        /// </summary>
        /// <param name="dataElement">ECR Field that will be logged</param>
        /// <param name="length">Length of dataelement</param>
        /// <param name="value">Value of the dataelement will be logged</param>
        /// <param name="dataType">Type of the dataelement will be logged</param>
        internal void LogDataElement(DataElements.Field dataElement, int length, Object value, byte dataType)
        {
            try
            {
                // Mode 2 adds each element's name; mode 3 and above also log its content.
                if (Logger != null && Logger._LogMode > 1)
                {
                    Logger.Log("\t" + dataElement.ToString());
                }
                if (Logger != null && Logger._LogMode > 2) //log with contents...
                {
                    // For these four fields only the length is logged, not the content.
                    if (dataElement == DataElements.Field.Data ||
                                    dataElement == DataElements.Field.EncryptedInformation ||
                                    dataElement == DataElements.Field.ReceiptData ||
                                    dataElement == DataElements.Field.UnmaskedPAN)
                    {
                        Logger.Log("\t\tlength: " + length.ToString());
                    }
                    else
                    {
                        LogContent(value, dataType);
                    }
                }
            }
            catch
            {
                // A failure while logging is caught here and replaced by a fixed log line, rather
                // than being passed on to the parse or build that called it.
                Logger.Log("Error in logging Data Element");
            }
        }


        /// <summary>
        /// Logs the content for networking messages
        /// </summary>
        /// <param name="value">Value to be logged</param>
        /// <param name="dataType">Type of the value</param>
        internal void LogContent(Object value, byte dataType)
        {
            try
            {
                //Depending on datatype...
                switch (dataType)
                {
                    // The value is cast to the type each Log method takes. A value of another
                    // runtime type throws, and the catch logs a fixed line instead.
                    case DataElements.DataTypes.BOOL: LogBool((Int32)value); break;

                    case DataElements.DataTypes.CHAR: LogChar((Char)value); break;

                    case DataElements.DataTypes.INT: LogInt((Int32)value); break;

                    case DataElements.DataTypes.STRING: LogString((String)value); break;

                    case DataElements.DataTypes.STRINGLIST: LogStringList((List<String>)value); break;

                    case DataElements.DataTypes.STRINGMAP: LogStringMap((List<StringMap>)value); break;

                    case DataElements.DataTypes.BINARY: LogBinary((Byte)value); break;
                }
            }
            catch
            {
                Logger.Log("Error in logging content");
            }
        }

        /// <summary>
        /// Logs a bool for networking messages
        /// </summary>
        /// <param name="value">Value to be logged</param>
        internal void LogBool(Int32 value)
        {
            if (value == 1)
                Logger.Log("\t\ttrue");
            else
                Logger.Log("\t\tfalse");
        }

        /// <summary>
        /// Logs a char for networking messages
        /// </summary>
        /// <param name="value">Value to be logged</param>
        internal void LogChar(Char value)
        {
            Logger.Log("\t\t" + value.ToString());
        }

        /// <summary>
        /// Logs a integer for networking messages
        /// </summary>
        /// <param name="value">Value to be logged</param>
        internal void LogInt(Int32 value)
        {
            Logger.Log("\t\t" + value.ToString());
        }

        /// <summary>
        /// Logs a string for networking messages
        /// </summary>
        /// <param name="value">Value to be logged</param>
        internal void LogString(String value)
        {
            // Strings are split at line feeds, so each line of a multi-line value gets its own
            // indented log entry.
            String[] printValues = value.Split(Convert.ToChar(0x0A));
            foreach (String s in printValues)
            {
                Logger.Log("\t\t" + s.ToString());
            }
        }

        /// <summary>
        /// Logs a StringList for networking messages
        /// </summary>
        /// <param name="value">Value to be logged</param>
        internal void LogStringList(List<String> value)
        {
            foreach (String s in value)
            {
                Logger.Log("\t\t" + s.ToString());
            }
        }
        /// <summary>
        /// Logs a StringMap for networking message
        /// </summary>
        /// <param name="value">Value to be logged</param>
        /// 
        internal void LogStringMap(List<StringMap> value)
        {
            foreach (StringMap s in value)
            {
                // Each pair is logged as key: value on its own line.
                Logger.Log("\t\t" + s.key.ToString() + ": " + s.value.ToString());
            }
        }

        /// <summary>
        /// Logs a Binary value for networking message
        /// </summary>
        /// <param name="value">Value to be logged</param>
        internal void LogBinary(Byte value)
        {
            Logger.Log("\t\t" + value.ToString());
        }

    }
}
