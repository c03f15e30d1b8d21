/*
 * Converts ECR application messages between bytes and named data elements, using the protocol
 * version given at construction. Parse reads a 3-digit message type, skips one separator byte and
 * reads a 3-digit element count. CheckElements then walks each element header (3-digit id, 6-digit
 * length) and dispatches on the element's defined data type to one Check method. Each Check method
 * validates the content, stores the value with Set, and returns null, a 'Warning' text that lets
 * parsing go on, or an 'Aborting' text that stops it. Build writes stored elements back in that
 * layout, all as Latin1.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace Talnedor.Connect2T
{
    /// <summary>
    /// An ECR message. Parses an incoming byte message into its data elements,
    /// validating each element against the protocol specification, and builds
    /// the byte representation of an outgoing message.
    /// </summary>
    internal sealed class ECRMessage : MessageBase
    {
        /// <summary>
        /// This property contains the message-type of the incoming message. Useful for programs build upon
        /// Connect2T that they can easily extract the type of message that is received.
        /// </summary>
        public Transaction.Types Type;

        /// <summary>
        /// The protocol version of this message
        /// </summary>
        public string ProtocolVersion;

        /// <summary>
        /// ProtocolVersion selects which element definitions GetDataElement returns for every check
        /// below.
        /// </summary>
        internal ECRMessage(string ProtocolVer) { ProtocolVersion = ProtocolVer; }

        // Validate and parse the incoming message
        internal bool Parse(byte[] IncomingMessage, out string ErrorMessage)
        {
            try
            {
                int index = 0;
                byte[] destinationArray = new byte[3];

                // The header is 3 type bytes + 1 separator + 3 count bytes, so 7 is the shortest
                // message Parse accepts.
                if (IncomingMessage == null || IncomingMessage.Length < 7)
                {
                    ErrorMessage = "Aborting: Incoming message is too short!";
                    return false;
                }

                // Get the 3-character message type
                Array.Copy(IncomingMessage, index, destinationArray, 0, 3);
                index += 3;
                // The type must be decimal text, e.g. bytes '1','0','0' give 100; int.TryParse
                // also accepts surrounding spaces and a leading sign.
                if (!int.TryParse(System.Text.Encoding.GetEncoding("Latin1").GetString(destinationArray), out int t))
                {
                    ErrorMessage = "Incoming message type couldn't be parsed!";
                    return false;
                }

                // Only types that Transaction.ValidateResponseType accepts get past here and are
                // cast to Transaction.Types below.
                if (!CheckResponseType(t))
                {
                    ErrorMessage = "Incoming message type is not recognised.";
                    return false;
                }

                // The type is kept both as a data element and in the Type field.
                Set(DataElements.Field.MessageType, t);

                // Cast the type to an type int (for interface)
                this.Type = (Transaction.Types)t;

                // The separator's value is not checked.
                index++; // Skip one separator byte

                // Get the 3-byte dataelement-counter (number of data elements in the message
                destinationArray = new byte[3];
                // Safe to copy: the length check above guarantees that bytes 4 to 6 exist.
                Array.Copy(IncomingMessage, index, destinationArray, 0, 3);
                if (!int.TryParse(System.Text.Encoding.GetEncoding("Latin1").GetString(destinationArray), out int ne))
                {
                    ErrorMessage = "Aborting: Number of elements in incoming message couldn't be parsed!";
                    return false;
                }
                index += 3;
                // Element records start at offset 7; on failure CheckElements has already set
                // ErrorMessage.
                if (!this.CheckElements(ne, IncomingMessage, index, out ErrorMessage))
                {
                    return false;
                }
                return true;
            } 
            catch (Exception)
            {
                throw;
            }
        }

        // Build the message from its parts - fill it with data elements
        internal byte[] Build()
        {
            try
            {
                // The output layout mirrors Parse: type, separator byte 0, element count, then for
                // each element a 3-character id, a 6-character length and the content. The second
                // argument to ByteStream.Write is the field width the comments give in bytes.
                using (ByteStream bs = new ByteStream(System.Text.Encoding.GetEncoding("Latin1")))
                {
                    int type = (int)Type;
                    bs.Write(type.ToString(), 3); // Write 3-bytes message type
                    bs.WriteByte(0); // Write one separator byte
                    // The count comes from GetNumberOfElements while the elements come from the
                    // enumerator, so both must describe the same set of elements.
                    int itemCount = GetNumberOfElements();
                    bs.Write(itemCount.ToString(), 3); // write 3-bytes element count
                    IEnumerator<DataElements.Field> modifiedEnumerator = this.GetEnumerator();
                    // Reset starts from the first element; elements are written in enumeration
                    // order.
                    modifiedEnumerator.Reset();
                    while (modifiedEnumerator.MoveNext())
                    {
                        // Each id goes out as 3-character decimal text, the form CheckElements
                        // parses.
                        int fieldId = (int)modifiedEnumerator.Current;
                        bs.Write(fieldId.ToString(), 3); // write 3-bytes element type
                        ECRData data = Get(modifiedEnumerator.Current) as ECRData;
                        // Every stored value must be an ECRData, whose _Type picks one of the
                        // encodings below.
                        if (data == null) throw new Exception("Unable to get internal data from ECRData");
                        string value = data._DataValue.ToString();
                        // Integers always go out with a length of 12 and a 12-wide field, the
                        // width CheckInt expects when reading.
                        if (data._Type == 1) // Integer values with 6-bytes length
                        {
                            bs.Write("12", 6); // Write 6-bytes data element length
                            bs.Write(value, 12); // Write 12-bytes content
                        }
                        else if (data._Type == 3) // Boolean values with 1 byte length
                        {
                            bs.Write("1", 6); // Write 6-bytes data element length
                            // bool.ToString gives 'True' or 'False', which TryParse accepts; the
                            // value goes out as a single '1' or '0', the form CheckBool reads
                            // back.
                            if (bool.TryParse(value, out bool b))
                            {
                                bs.Write((b == true ? "1" : "0"), 1); // Write 1-byte content
                            }
                            else { throw new Exception("Unable to generate bool value"); }
                        }
                        else if (data._Type == 7) // Binary values with no encoding
                        {
                            // Binary content is written byte for byte, and its length is the byte
                            // count.
                            byte[] b = (byte[])data._DataValue;
                            bs.Write(b.Length.ToString(), 6); // Write 6-bytes data element length
                            bs.Write(b); // Write x-byte content
                        }
                        else // All other data elements have fixed length
                        {
                            // The length is the character count, which equals the byte count for
                            // text in the Latin1 range, e.g. 'ABC' goes out with length 3 and
                            // content 'ABC'.
                            bs.Write(value.Length.ToString(), 6); // Write 6-bytes data element length
                            bs.Write(value); // Write x-byte content
                        }
                    }
                    return bs.ByteStreamData.ToArray();
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        // Check the response type parsed from respons string
        internal bool CheckResponseType(int Type)
        {
            return Transaction.ValidateResponseType(Type);
        }

        internal byte GetDataType(int DataElementType)
        {
            // Looks up the element definition for the current protocol version; its DataType
            // selects the Check method in CheckElements.
            return GetDataElement(DataElementType, ProtocolVersion).DataType;
        }
        /// <summary>
        /// Walks NumberOfElements element records starting at index, validating and storing each
        /// one; a count of zero returns true at once with ErrorMessage null.
        /// </summary>
        internal bool CheckElements(int NumberOfElements, byte[] data, int index, out string ErrorMessage)
        {
            ErrorMessage = null;
            for (int i = 0; i < NumberOfElements; i++)
            {
                // Each record needs 9 header bytes (3 id + 6 length); testing Length - index
                // avoids overflow in the addition, e.g. 12 bytes left pass, 8 abort.
                if (data == null || index < 0 || data.Length - index < 9)
                {
                    ErrorMessage = "Aborting: Incoming message is shorter than its number of data elements!";
                    return false;
                }
                byte[] destinationArray = new byte[3];
                Array.Copy(data, index, destinationArray, 0, 3);
                if (!int.TryParse(System.Text.Encoding.GetEncoding("Latin1").GetString(destinationArray), out int DataElementType))
                {
                    ErrorMessage = "Aborting: Incoming dataElement type couldn't be parsed!";
                    return false;
                }
                index += 3;
                destinationArray = new byte[6];
                Array.Copy(data, index, destinationArray, 0, 6);
                // Six length digits allow values up to 999999, so the next check keeps the content
                // inside the array.
                if (!int.TryParse(System.Text.Encoding.GetEncoding("Latin1").GetString(destinationArray), out int dataElementContentLength))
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

                // The Check methods receive index by value, so each case advances index here by
                // the declared length, whatever the method did with the content.
                switch (GetDataType(DataElementType))
                {
                    case 3: // Boolean
                        ErrorMessage = CheckBool(dataElementContentLength, index, data, DataElementType);
                        index += dataElementContentLength;
                        break;

                    case 4: // Char
                        ErrorMessage = CheckChar(dataElementContentLength, index, data, DataElementType);
                        index += dataElementContentLength;
                        break;

                    case 1: // integer
                        ErrorMessage = CheckInt(dataElementContentLength, index, data, DataElementType);
                        index += dataElementContentLength;
                        break;
                    case 2: // String
                        ErrorMessage = CheckString(dataElementContentLength, index, data, DataElementType);
                        index += dataElementContentLength;
                        break;

                    case 5: // StringList
                        ErrorMessage = CheckStringList(dataElementContentLength, index, data, DataElementType);
                        index += dataElementContentLength;
                        break;

                    case 6: // StringMap
                        ErrorMessage = CheckStringMap(dataElementContentLength, index, data, DataElementType);
                        index += dataElementContentLength;
                        break;

                    case 7: // Binary
                        ErrorMessage = CheckBinary(dataElementContentLength, index, data, DataElementType);
                        index += dataElementContentLength;
                        break;

                    // A data type outside 1 to 7 stops parsing at once.
                    default: // Wrong Data Type!!!!!
                        ErrorMessage = "Invalid Datatype!";
                        return false;
                        
                }
                // Only 'Aborting' results stop the walk; warnings and 'Wrong Protocol Version!' go
                // on to the next element.
                if (ErrorMessage != null && ErrorMessage.StartsWith("Aborting", StringComparison.Ordinal))
                    return false;
            }
            // ErrorMessage holds only the last element's result, so an earlier warning is
            // replaced: if element 1 warns and element 2 returns null, the result is true with
            // ErrorMessage null; if the last element warns, the result is false with that warning.
            return ErrorMessage == null ? true : false;
        }

        // Split bytes using a delimiter
        private string[] SplitBytes(byte[] data, byte b)
        {
            // Returns one more string than there are delimiter bytes, so empty input gives one
            // empty string and a trailing delimiter gives an empty last item, e.g. 'A',31,'B'
            // gives ['A','B']; null input gives an empty array.
            List<string> strings = new List<string>();
            List<byte> temp = new List<byte>();
            if (data != null)
            {
                for (int i = 0; i < data.Length; i++)
                {
                    if (data[i] == b)
                    {
                        strings.Add(System.Text.Encoding.GetEncoding("Latin1").GetString(temp.ToArray()));
                        temp.Clear();
                    }
                    else
                        temp.Add(data[i]);
                }
                strings.Add(System.Text.Encoding.GetEncoding("Latin1").GetString(temp.ToArray()));
            }
            return strings.ToArray();
        }

        // Check if the bytes in the data element content is a bool value
        internal string CheckBool(int dataElementContentLength, int index, byte[] data, int DataElementType)
        {
            // Unlike the other Check methods, this one does not look up the element definition, so
            // it makes no protocol-version check.
            string ret = null;
            
            // Validate length of value
            if (dataElementContentLength != 1)
                ret = "Warning: Content length is incorrect in data element (bool)";

            // A length other than 1 only warns; this bounds test then aborts if the content would
            // run past the array.
            if (dataElementContentLength < 0 || data == null || index < 0 || dataElementContentLength > data.Length - index)
                return "Aborting: Content length exceeds the message!";
            
            byte[] destinationArray = new byte[dataElementContentLength];
            Array.Copy(data, index, destinationArray, 0, dataElementContentLength);
            // Content is read as an integer: exactly 1 gives true and any other number false, e.g.
            // '1' gives true, '0' or '2' give false, and '01' gives true with the length warning;
            // empty or non-numeric content aborts.
            if (!int.TryParse(System.Text.Encoding.GetEncoding("Latin1").GetString(destinationArray), out int b))
            {
                return "Aborting: Content in dataelement couldn't be parsed!";
            }
            // Insert value into message
            if (b == 1)
                Set((DataElements.Field)DataElementType, true);
            else
                Set((DataElements.Field)DataElementType, false);
            
            index += dataElementContentLength;
            
            return ret;
        }
        
        // Check if the bytes in the data element content is a char value
        internal string CheckChar(int dataElementContentLength, int index, byte[] data, int DataElementType)
        {
            string ret = null;
            
            // An Id of null means the element has no definition for this protocol version, which
            // yields 'Wrong Protocol Version!' without storing anything.
            if (this.GetDataElement(DataElementType, this.ProtocolVersion).Id != null)
            {
                // Validate length of value
                if (dataElementContentLength != 1)
                ret = "Warning: Content length is incorrect";

                // Here a zero length also aborts, because the first content byte is read below.
                if (dataElementContentLength < 1 || data == null || index < 0 || dataElementContentLength > data.Length - index)
                    return "Aborting: Content length exceeds the message!";
                
                byte[] destinationArray = new byte[dataElementContentLength];
                for (int i = index; i < index + dataElementContentLength; i++)
                    destinationArray[i - index] = data[i];
                if (this.GetDataElement(DataElementType, this.ProtocolVersion).AcceptableValues.Count > 0)
                {
                    bool flag = false;
                    using (List<string>.Enumerator modifiedEnumerator = this.GetDataElement(DataElementType, this.ProtocolVersion).AcceptableValues.GetEnumerator())
                    {
                        while (modifiedEnumerator.MoveNext())
                        {
                            // The whole content, not just its first byte, is compared with each
                            // acceptable value, and a mismatch only warns.
                            if (modifiedEnumerator.Current == System.Text.Encoding.GetEncoding("Latin1").GetString(destinationArray))
                            {
                                flag = true;
                                break;
                            }
                        }
                    }
                    if (!flag)
                        ret = "Warning: Content in dataelement is not one of the acceptable values!";
                }
                // Only the first byte is stored, cast straight to char, which matches Latin1
                // decoding; e.g. content 'AB' stores 'A' with a length warning.
                char c = (char)destinationArray[0];

                // Insert value into message
                this.Set((DataElements.Field)DataElementType, c);
                index += dataElementContentLength;
            }
            else
                ret = "Wrong Protocol Version!";
            return ret;
        }

        // Check if the bytes in the data element content is an int value
        internal string CheckInt(int dataElementContentLength, int index, byte[] data, int DataElementType)
        {
            string ret = null;

            if (this.GetDataElement(DataElementType, this.ProtocolVersion).Id != null)
            {
                // Validate length of value
                if (dataElementContentLength != 12)
                    ret = "Warning: Content length is incorrect at data element (int)";

                if (dataElementContentLength < 0 || data == null || index < 0 || dataElementContentLength > data.Length - index)
                    return "Aborting: Content length exceeds the message!";

                byte[] destinationArray = new byte[dataElementContentLength];
                bool negative = false;
                for (int i = index; i < index + dataElementContentLength; i++)
                {
                    // Every '-' byte, wherever it sits, becomes '0' and makes the result negative:
                    // '-00000000042' becomes '000000000042', which parses to 42 and ends as -42.
                    if (data[i] == (byte)45) // 45 == /-/
                    {
                        destinationArray[i - index] = (byte)48;
                        negative = true;
                    }
                    else
                    {
                        destinationArray[i - index] = data[i];
                    }
                }
                // Twelve digits can exceed the int range, and such content aborts here, e.g.
                // '999999999999'.
                if (!int.TryParse(System.Text.Encoding.GetEncoding("Latin1").GetString(destinationArray), out int r))
                {
                    return "Aborting: Content in dataelement couldn't be parsed!";
                }
                if (negative)
                    r *= -1;
                // A MinValue and MaxValue of 0 and 0 mean no range is defined; otherwise a value
                // outside MinValue..MaxValue only warns.
                if (this.GetDataElement(DataElementType, this.ProtocolVersion).MinValue != 0 || this.GetDataElement(DataElementType, this.ProtocolVersion).MaxValue != 0)
                {
                    if (r < this.GetDataElement(DataElementType, this.ProtocolVersion).MinValue || r > this.GetDataElement(DataElementType, this.ProtocolVersion).MaxValue)
                        ret = "Warning: Content in dataelement " + this.GetDataElement(DataElementType, this.ProtocolVersion).Name + " is not within the range (" + this.GetDataElement(DataElementType, this.ProtocolVersion).MinValue + "-" + this.GetDataElement(DataElementType, this.ProtocolVersion).MaxValue + ")";
                }
                if (this.GetDataElement(DataElementType, this.ProtocolVersion).AcceptableValues.Count > 0)
                {
                    bool flag = false;
                    using (List<string>.Enumerator modifiedEnumerator = this.GetDataElement(DataElementType, this.ProtocolVersion).AcceptableValues.GetEnumerator())
                    {
                        while (modifiedEnumerator.MoveNext())
                        {
                            // Acceptable values are matched against the parsed number's text, so
                            // leading zeros are gone: content '000000000005' matches '5', not
                            // '000000000005'.
                            if (modifiedEnumerator.Current == r.ToString())
                            {
                                flag = true;
                                break;
                            }
                        }
                    }
                    if (!flag)
                        ret = "Warning: Content in dataelement is not one of the acceptable values!";
                }

                // Insert value into message
                this.Set((DataElements.Field)DataElementType, r);
                index += dataElementContentLength;
            }
            else
                ret = "Wrong Protocol Version!";
            return ret;
        }
        
        // Check if the bytes in the data element content is a string value
        internal string CheckString(int dataElementContentLength, int index, byte[] data, int DataElementType)
        {            
           string ret = null;

            if (this.GetDataElement(DataElementType, this.ProtocolVersion).Id != null)
            {
                // Validate length of value
                if (this.GetDataElement(DataElementType, this.ProtocolVersion).MinValue != 0 || this.GetDataElement(DataElementType, this.ProtocolVersion).MaxValue != 0)
                {
                    if (dataElementContentLength < this.GetDataElement(DataElementType, this.ProtocolVersion).MinValue || dataElementContentLength > this.GetDataElement(DataElementType, this.ProtocolVersion).MaxValue)
                        ret = "Warning: Content length in dataelement " + this.GetDataElement(DataElementType, this.ProtocolVersion).Name + " is not within the range (" + this.GetDataElement(DataElementType, this.ProtocolVersion).MinValue + "-" + this.GetDataElement(DataElementType, this.ProtocolVersion).MaxValue + ")";
                }
                if (dataElementContentLength < 0 || data == null || index < 0 || dataElementContentLength > data.Length - index)
                    return "Aborting: Content length exceeds the message!";
                byte[] destinationArray = new byte[dataElementContentLength];
                for (int i = index; i < index + dataElementContentLength; i++)
                    destinationArray[i - index] = data[i];
                
                // Validate digit string content
                if (this.GetDataElement(DataElementType, this.ProtocolVersion).IsDigitString && !long.TryParse(System.Text.Encoding.GetEncoding("Latin1").GetString(destinationArray), out long r))
                        return "Aborting: Content in dataelement " + this.GetDataElement(DataElementType, this.ProtocolVersion).Name + " couldn't be parsed! Should be a digitstring!";
                
                if (this.GetDataElement(DataElementType, this.ProtocolVersion).AcceptableValues.Count > 0)
                {
                    bool flag = false;
                    using (List<string>.Enumerator modifiedEnumerator = this.GetDataElement(DataElementType, this.ProtocolVersion).AcceptableValues.GetEnumerator())
                    {
                        while (modifiedEnumerator.MoveNext())
                        {
                            if (modifiedEnumerator.Current == System.Text.Encoding.GetEncoding("Latin1").GetString(destinationArray))
                            {
                                flag = true;
                                break;
                            }
                        }
                    }
                    if (!flag)
                        ret = "Warning: Content in dataelement is not one of the acceptable values!";
                }
                // The value is stored even when a warning was raised.
                this.Set((DataElements.Field)DataElementType, System.Text.Encoding.GetEncoding("Latin1").GetString(destinationArray));
                index += dataElementContentLength;
            }
            else
                ret = "Wrong Protocol Version!";
            return ret;
        }
        
        // Check if the bytes in the data element content is a string list value
        internal string CheckStringList(int dataElementContentLength, int index, byte[] data, int DataElementType)
        {
            string ret = null;
            
            if (this.GetDataElement(DataElementType, this.ProtocolVersion).Id != null)
            {
                if (dataElementContentLength < 0 || data == null || index < 0 || dataElementContentLength > data.Length - index)
                    return "Aborting: Content length exceeds the message!";
                byte[] destinationArray = new byte[dataElementContentLength];
                for (int i = index; i < index + dataElementContentLength; i++)
                    destinationArray[i - index] = data[i];
                List<string> stringList = new List<string>();
                // Items are split on byte 31, e.g. 'AB',31,'C' gives ['AB','C'], and empty content
                // gives one empty item.
                string[] strArray = this.SplitBytes(destinationArray, (byte)31);
                
                // Validate length and content of each value
                foreach (string _value in strArray)
                {
                    // Here MinValue and MaxValue bound each item's length; once any item warns,
                    // ret stays set to a warning for the rest of the list.
                    if (this.GetDataElement(DataElementType, this.ProtocolVersion).MinValue != 0 || this.GetDataElement(DataElementType, this.ProtocolVersion).MaxValue != 0)
                    {
                        if (_value.Length < this.GetDataElement(DataElementType, this.ProtocolVersion).MinValue || _value.Length > this.GetDataElement(DataElementType, this.ProtocolVersion).MaxValue)
                            ret = "Warning: Stringlength is not within the accepted range";
                    }
                    
                    // One item that long.TryParse rejects aborts the whole element, and nothing is
                    // stored.
                    if (this.GetDataElement(DataElementType, this.ProtocolVersion).IsDigitString && !long.TryParse(_value, out long r))
                            return "Aborting: Content in dataelement " + this.GetDataElement(DataElementType, this.ProtocolVersion).Name + " couldn't be parsed! Should be a digitstring!";
                    
                    if (this.GetDataElement(DataElementType, this.ProtocolVersion).AcceptableValues.Count > 0)
                    {
                        bool flag = false;
                        foreach (string str in this.GetDataElement(DataElementType, this.ProtocolVersion).AcceptableValues)
                        {
                            if (str == _value)
                            {
                                flag = true;
                                break;
                            }
                        }
                        if (!flag)
                            ret = "Warning: Content in dataelement is not one of the acceptable values!";
                    }
                    stringList.Add(_value);
                }
                // Stored as a List<string> with the items in their received order.
                this.Set((DataElements.Field)DataElementType, stringList);
                index += dataElementContentLength;
            }
            else
                ret = "Wrong Protocol Version!";

            return ret;
        }

        // Check if the bytes in the data element content is a stringmap value
        internal string CheckStringMap(int dataElementContentLength, int index, byte[] data, int DataElementType)
        {
            string ret = null;

            if (this.GetDataElement(DataElementType, this.ProtocolVersion).Id != null)
            {
                if (dataElementContentLength < 0 || data == null || index < 0 || dataElementContentLength > data.Length - index)
                    return "Aborting: Content length exceeds the message!";
                byte[] destinationArray = new byte[dataElementContentLength];
                for (int i = index; i < index + dataElementContentLength; i++)
                {
                    destinationArray[i - index] = data[i];
                }
                // Items alternate key, value, key, value, e.g. 'k1',31,'v1',31,'k2',31,'v2' gives
                // two pairs.
                string[] results = SplitBytes(destinationArray, (byte)31);
                List<StringMap> stringMap = new List<StringMap>();

                // Validate length of value
                if ((results.Length % 2) != 0)
                {
                    ret = "Warning: Stringmap doesn't have an even number of data!";
                    return ret;
                }
                for (int j = 0; j < (results.Length); j = j + 2)
                {
                    // Only keys are checked against the acceptable values; values are taken as
                    // they come.
                    if (this.GetDataElement(DataElementType, this.ProtocolVersion).AcceptableValues.Count > 0)
                    {
                        bool flag = false;
                        for (int i = 0; i < (this.GetDataElement(DataElementType, this.ProtocolVersion).AcceptableValues.Count); i++)
                        {
                            if (results[j] == this.GetDataElement(DataElementType, this.ProtocolVersion).AcceptableValues[i])
                            {
                                flag = true;
                                break;
                            }
                        }
                        if (!flag)
                            ret = "Warning: Content in dataelement is not one of the acceptable values!";
                    }
                    StringMap sm = new StringMap();
                    sm.key = results[j];
                    sm.value = results[j + 1];
                    stringMap.Add(sm);
                }
                // Stored as a List<StringMap> in pair order.
                this.Set((DataElements.Field)DataElementType, stringMap);
                index += dataElementContentLength;
            }
            else
            {
                ret = "Wrong Protocol Version!";
            }
            return ret;
        }

        // Check if the bytes in the data element content is a binary value
        internal string CheckBinary(int dataElementContentLength, int index, byte[] data, int DataElementType)
        {
            string ret = null;

            // Binary content is copied as raw bytes, with no definition lookup, length rule or
            // Latin1 decoding; a zero length stores an empty array.
            if (dataElementContentLength < 0 || data == null || index < 0 || dataElementContentLength > data.Length - index)
                return "Aborting: Content length exceeds the message!";

            byte[] b = new byte[dataElementContentLength];
            for (int i = index; i < index + dataElementContentLength; i++)
            {
                b[i - index] = data[i];
            }
            this.Set((DataElements.Field)DataElementType, b);
            index += dataElementContentLength;

            return ret;
        }
    }
}
