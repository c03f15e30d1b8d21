/*
 * Converts between a NetworkMessage's fields and a framed byte layout: STX, protocol version,
 * endpoint and sequence number as text, a one-byte message type, content length as text,
 * DLE-escaped content, an XOR check value as decimal text, and ETX. Parse reads the fields in that
 * order and stores them with Set, recording both the LRC it computes over the frame and the LRC
 * carried in it while leaving the comparison to the caller. Build reads the same fields with Get,
 * writes them in the same order and computes the check value over everything written before it.
 * Content is escaped in Build and unescaped in Parse, so the frame delimiters cannot appear inside
 * it.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace Belrirex.Connect2T
{
    internal sealed class NetworkMessage : MessageBase
    {
        internal bool Parse(byte[] MessageData)
        {
            try
            {
                int cnt = 0;

                // An empty array throws here, and the catch below turns that into false.
                if (MessageData[cnt] != DataElements.C2T_STX)
                    return false;

                cnt++;

                string ProtocolVersion = Encoding.GetEncoding(DataElements.encoding)
                    .GetString(MessageData, cnt, DataElements.lengthProtocolVersion);

                cnt += DataElements.lengthProtocolVersion;

                Set(DataElements.Field.ProtocolVersion, ProtocolVersion);

                int TargetEndpoint;

                // Endpoint and sequence number are digit text of fixed width; text that does not
                // parse rejects the frame.
                if(!Int32.TryParse(Encoding.GetEncoding(DataElements.encoding)
                    .GetString(MessageData, cnt, DataElements.lengthEndpoint), out TargetEndpoint))
                    return false;

                cnt += DataElements.lengthEndpoint;

                Set(DataElements.Field.TargetEndPoint, TargetEndpoint);

                int SequenceNumber;

                if (!Int32.TryParse(Encoding.GetEncoding(DataElements.encoding)
                    .GetString(MessageData, cnt, DataElements.lengthSequenceNumber), out SequenceNumber))
                    return false;

                cnt += DataElements.lengthSequenceNumber;

                Set(DataElements.Field.SequenceNumber, SequenceNumber);

                // The message type is a raw byte, not text.
                byte MessageType = MessageData[cnt];
                cnt++;

                Set(DataElements.Field.MessageType, MessageType);

                string MessageLength = Encoding.GetEncoding(DataElements.encoding)
                    .GetString(MessageData, cnt, DataElements.lengthMessageLength);

                cnt += DataElements.lengthMessageLength;

                Set(DataElements.Field.ContentLength, MessageLength);

                int nrMessageLength;

                if(!Int32.TryParse(MessageLength, out nrMessageLength))
                    return false;

                // The length counts the escaped bytes as they appear on the wire; a length past
                // the end of the array makes BlockCopy throw, which gives false.
                if (nrMessageLength > 0)
                {
                    byte[] data = new byte[nrMessageLength];

                    Buffer.BlockCopy(MessageData, cnt, data, 0, nrMessageLength);

                    Set(DataElements.Field.ECRData, RemoveDLEsubstitution(data));

                    cnt += nrMessageLength;
                }

                // The XOR covers every byte from STX through the content, but not the check field
                // or ETX; for example 0x41 XOR 0x42 gives 0x03.
                byte calculatedCRC = 0x00;

                for (int i = 0; i < cnt; i++)
                    calculatedCRC ^= MessageData[i];

                Set(DataElements.Field.CalculatedLRC, calculatedCRC);

                string MessageCRCString = Encoding.GetEncoding(DataElements.encoding)
                    .GetString(MessageData, cnt, DataElements.lengthCRC);

                cnt += DataElements.lengthCRC;

                int MessageCRC;

                // The check value is decimal text, so "42" becomes 0x2A.
                if (Int32.TryParse(MessageCRCString, out MessageCRC))
                {
                    Set(DataElements.Field.MessageLRC, (byte)MessageCRC);
                }
                else
                {
                    return false;
                }
                // The byte right after the check field must be ETX; bytes beyond it are not
                // examined.
                if (MessageData[cnt] != DataElements.C2T_ETX)
                    return false;

                return true;
            }
            catch (Exception e)
            {
                Console.Write("Parse : " + e.ToString());
                return false;
            }
        }
        internal byte[] Build()
        {

            using (ByteStream ByteMessage = new ByteStream(Encoding.GetEncoding(DataElements.encoding)))
            {
                ByteMessage.WriteByte(DataElements.C2T_STX);

                ByteMessage.Write((string)Get(DataElements.Field.ProtocolVersion),
                    DataElements.lengthProtocolVersion);

                ByteMessage.Write(((int)Get(DataElements.Field.TargetEndPoint)).ToString(),
                    DataElements.lengthEndpoint);

                string SequenceNumber = ((int)Get(DataElements.Field.SequenceNumber)).ToString();
                ByteMessage.Write(SequenceNumber, DataElements.lengthSequenceNumber);

                byte MessageType = (byte)Get(DataElements.Field.MessageType);

                ByteMessage.WriteByte(MessageType);
                
                long MessageLength = 0;

                byte[] MessageContentDLE = null;

                // Only APDU messages carry content; for other types the length written is 0.
                if (MessageType == DataElements.APDUMessage)
                {
                    MessageContentDLE = AddDLEsubstitution((byte[])Get(DataElements.Field.ECRData));
                    MessageLength = MessageContentDLE.Length;
                }

                ByteMessage.Write(MessageLength.ToString(), DataElements.lengthMessageLength);

                if (MessageLength != 0 && MessageContentDLE != null)
                    ByteMessage.Write(MessageContentDLE);

                // Rewinds and XORs every byte written so far, from STX through the content, then
                // appends the result after them.
                ByteMessage.SeekTo(0);

                int counter = 0;
                byte calulatedCRC = 0x00;

                while (counter < ByteMessage.Length)
                {
                    calulatedCRC ^= ByteMessage.ReadByte();
                    counter++;
                }

                // Written as decimal text, so 0x2A becomes "42", which is the form Parse reads
                // back.
                ByteMessage.Write(calulatedCRC.ToString(), DataElements.lengthCRC);

                ByteMessage.WriteByte(DataElements.C2T_ETX);

                return ByteMessage.ByteStreamData.ToArray();
            }
        }
        /// <summary>
        /// Each STX, ETX or DLE in the content becomes DLE followed by its substitute byte, and
        /// other bytes are copied, so the output grows by one byte per special byte.
        /// </summary>
        private byte[] AddDLEsubstitution(byte[] MessageData)
        {
            List<byte> tmpDLESubstitutedData = new List<byte>();

            foreach(byte nextByte in MessageData)
            {
                switch(nextByte)
                {
                    case DataElements.C2T_STX:
                        tmpDLESubstitutedData.Add(DataElements.C2T_DLE);
                        tmpDLESubstitutedData.Add(DataElements.C2T_DLESTX);
                        break;
                    case DataElements.C2T_ETX:
                        tmpDLESubstitutedData.Add(DataElements.C2T_DLE);
                        tmpDLESubstitutedData.Add(DataElements.C2T_DLEETX);
                        break;
                    case DataElements.C2T_DLE:
                        tmpDLESubstitutedData.Add(DataElements.C2T_DLE);
                        tmpDLESubstitutedData.Add(DataElements.C2T_DLEDLE);
                        break;
                    default:
                        tmpDLESubstitutedData.Add(nextByte);
                        break;
                }
            }

            return tmpDLESubstitutedData.ToArray();
        }
        /// <summary>
        /// DLE followed by one of the three substitute bytes becomes the original byte and both are
        /// consumed; DLE followed by anything else is kept, and the next byte is handled on the
        /// next pass, as is a DLE at the very end.
        /// </summary>
        private byte[] RemoveDLEsubstitution(byte[] MessageContentDLE)
        {
            List<byte> tmp = new List<byte>();

            for (int i = 0; i < MessageContentDLE.Length; i++)
            {
                if (MessageContentDLE[i] == DataElements.C2T_DLE && i + 1 < MessageContentDLE.Length)
                {
                    switch (MessageContentDLE[i + 1])
                    {
                        case DataElements.C2T_DLESTX:
                            tmp.Add(DataElements.C2T_STX);
                            i++;
                            break;
                        case DataElements.C2T_DLEETX:
                            tmp.Add(DataElements.C2T_ETX);
                            i++;
                            break;
                        case DataElements.C2T_DLEDLE:
                            tmp.Add(DataElements.C2T_DLE);
                            i++;
                            break;
                        default:
                            tmp.Add(MessageContentDLE[i]);
                            break;
                    }

                    continue;
                }

                tmp.Add(MessageContentDLE[i]);
            }

            return tmp.ToArray();
        }
    }
}
