using System;
using System.Collections.Generic;
using System.Text;

namespace Talnedor.Connect2T
{
    // A NetworkMessageObj is a basic layer for the communication with and from the payment terminal.
    // It parses incoming messages and can build them so they can be sent aswell,
    // It makes it easier to build ECR-messages/jobjects and parse them as seen in ECRMessage.cs / EMessage

    internal sealed class NetworkMessage : MessageBase
    {
        /// <summary>
        /// Parse header for the Network Layer
        ///
        /// MessageData = the complete message( with first STX and last ETX ), iow, index 0 must be set to STX ( 0x02 ).
        /// NetLayer must be terminated with ETX ( 0x03 ).
        ///
        /// Returns true if parsing is ok.
        /// </summary>
        /// <param name="MessageData"></param>
        /// <returns></returns>
        internal bool Parse( byte[] MessageData )
        {
            try
            {
                // The frame layout is STX, protocol version, endpoint, sequence number, a 1-byte
                // type, content length, content, LRC and ETX, with the field widths taken from
                // DataElements.Length.
                int index = 0;

                // Always start with STX
                if ( !( MessageData[index] == ( byte )ControlCharacters.STX ) )	// Not start with STX, message rejected
                {
                    return false;
                }

                index++; // STX ok, next field

                // --- Protocol version ---
                string ProtocolVersion = Encoding.GetEncoding( "Latin1" ).GetString( MessageData, index, ( int )DataElements.Length.ProtocolVersion );
                index += ( int )DataElements.Length.ProtocolVersion;
                // The version is stored as received without being checked.
                Set( DataElements.Field.ProtocolVersion, ProtocolVersion );   // store field for eventually retransmit

                // --- Target endpoint ---
                string sEndpoint = Encoding.GetEncoding( "Latin1" ).GetString( MessageData, index, ( int )DataElements.Length.TargetEndPoint );
                int iEndpoint;
                if ( !int.TryParse( sEndpoint, out iEndpoint ) ) { return false; }
                index += ( int )DataElements.Length.TargetEndPoint;
                Set( DataElements.Field.TargetEndPoint, iEndpoint );

                // --- Sequence number ---
                string sSeqNbr = Encoding.GetEncoding( "Latin1" ).GetString( MessageData, index, ( int )DataElements.Length.SequenceNumber );
                int iSeqNbr;
                if ( !int.TryParse( sSeqNbr, out iSeqNbr ) ) { return false; }
                index += ( int )DataElements.Length.SequenceNumber;
                Set( DataElements.Field.SequenceNumber, iSeqNbr );

                // --- Message type ---
                byte MessageType = MessageData[index];
                index++;
                Set( DataElements.Field.MessageType, MessageType );   // store fields for eventually retransmit

                // --- Content length ---
                string sContentLength = Encoding.GetEncoding( "Latin1" ).GetString( MessageData, index, ( int )DataElements.Length.ContentLength );
                index += ( int )DataElements.Length.ContentLength;
                Set( DataElements.Field.ContentLength, sContentLength );

                int ContentLength;
                if ( !int.TryParse( sContentLength, out ContentLength ) ) { return false; }
                // ContentLength counts the bytes as they appear on the wire, after DLE escaping;
                // the escapes are removed only after the bytes are copied out.
                if ( ContentLength > 0 )
                {
                    byte[] MessageContent = new byte[ContentLength];
                    Buffer.BlockCopy( MessageData, index, MessageContent, 0, ContentLength );     // extract user-data
                    Set( DataElements.Field.ECRData, RemoveDLEsubstitution( MessageContent ) ); // Does not include STX, length, LRC or ETX. The content may contain substituted DLE chars
                    index += ContentLength;
                }

                // --- LRC calc'ing ---
                byte LRC = 0x00; // calc

                // The LRC is the XOR of every byte from STX through the end of the content, with
                // STX included. For example, the bytes 02 30 31 give 02^30^31 = 03.
                for ( int i = 0; i < index; i++ ) { LRC ^= MessageData[i]; }

                Set( DataElements.Field.CalculatedLRC, LRC );

                string sMessageLRC = Encoding.GetEncoding( "Latin1" ).GetString( MessageData, index, ( int )DataElements.Length.MessageLRC );
                index += ( int )DataElements.Length.MessageLRC;
                int iMessageLRC;
                // The LRC is sent as decimal text, so a value of 3 arrives as "3" padded to the
                // field width. Parse only stores it; the comparison with CalculatedLRC is done
                // elsewhere.
                if ( int.TryParse( sMessageLRC, out iMessageLRC ) ) { Set( DataElements.Field.MessageLRC, ( byte )iMessageLRC ); }
                else { return false; }

                // --- ETX ---
                if ( !( MessageData[index] == ( byte )ControlCharacters.ETX ) ) { return false; }   // Not ending with ETX
                return true;    // Message is OK
            }
            catch ( Exception ex )
            {
                Console.Write( "Parse : " + ex.ToString() );
                // A frame that is too short causes an index exception, which makes Parse return
                // false.
                return false;
            }
        }

        /// <summary>
        /// Builds the contents of the NetworkMessage
        /// 
        /// Header+user-data => MessageContent
        /// DLE inserted in MessageContent if control-characters are present in MessageContent
        /// </summary>
        /// <returns></returns>
        internal byte[] Build()
        {
            using ( ByteStream Msg = new ByteStream( Encoding.GetEncoding( "Latin1" ) ) )
            {
                Msg.WriteByte( ( byte )ControlCharacters.STX );

                Msg.Write( Get( DataElements.Field.ProtocolVersion ).ToString(), ( int )DataElements.Length.ProtocolVersion );
                Msg.Write( ( ( int )Get( DataElements.Field.TargetEndPoint ) ).ToString(), ( int )DataElements.Length.TargetEndPoint );

                string SequenceNumberString = Get( DataElements.Field.SequenceNumber ).ToString();
                Msg.Write( SequenceNumberString, ( int )DataElements.Length.SequenceNumber );

                byte messageType = ( byte )Get( DataElements.Field.MessageType );
                Msg.WriteByte( messageType );

                long contentLength = 0;
                byte[] contentOut = null; // data to copy after length has been written
                if ( messageType == ( byte )DataElements.MessageType.ECR )
                {
                    // Only ECR messages carry content; other types are sent with a length of 0.
                    contentOut = AddDLEsubstitution( ( byte[] )Get( DataElements.Field.ECRData ) );
                    contentLength = contentOut.Length;
                }

                Msg.Write( contentLength.ToString(), ( int )DataElements.Length.ContentLength );

                if ( contentLength > 0 && contentOut != null )
                {
                    Msg.Write( contentOut );
                }

                //Calculate LRC
                Msg.SeekTo( 0 );
                int index = 0;
                byte lrc = 0;
                while ( index < Msg.Length )
                {
                    lrc ^= Msg.ReadByte();
                    index++;
                }
                // The LRC goes in as decimal text, so 0x0F becomes "15" in the LRC field.
                Msg.Write( lrc.ToString(), ( int )DataElements.Length.MessageLRC );

                Msg.WriteByte( ( byte )ControlCharacters.ETX );

                return Msg.ByteStreamData.ToArray();
            }
        }

        /// <summary>
        /// Each STX, ETX or DLE byte in the content becomes DLE plus a substitute byte, so the
        /// frame markers never appear inside a message. Each such byte makes the content 1 byte
        /// longer.
        /// </summary>
        private byte[] AddDLEsubstitution( byte[] MessageData )
        {
            List<byte> OutList = new List<byte>();

            foreach ( var Byte in MessageData )
            {
                switch ( Byte )
                {
                    case ( byte )ControlCharacters.STX:
                        OutList.Add( ( byte )ControlCharacters.DLE );
                        OutList.Add( ( byte )DLESubstitution.STX );
                        break;
                    case ( byte )ControlCharacters.ETX:
                        OutList.Add( ( byte )ControlCharacters.DLE );
                        OutList.Add( ( byte )DLESubstitution.ETX );
                        break;
                    case ( byte )ControlCharacters.DLE:
                        OutList.Add( ( byte )ControlCharacters.DLE );
                        OutList.Add( ( byte )ControlCharacters.DLE );
                        break;
                    default:
                        OutList.Add( Byte );
                        break;
                }
            }
            return OutList.ToArray();
        }

        private byte[] RemoveDLEsubstitution( byte[] MessageContentDLE )
        {
            List<byte> MessageContent = new List<byte>();
            for ( int i = 0; i < MessageContentDLE.Length; i++ )
            {
                // A DLE in the last position, or a DLE followed by an unknown byte, is kept as it
                // is and the next byte is not skipped.
                if ( MessageContentDLE[i] == ( byte )ControlCharacters.DLE && ( i + 1 ) < MessageContentDLE.Length )
                {
                    switch ( MessageContentDLE[i + 1] )
                    {
                        case ( byte )DLESubstitution.STX:
                            MessageContent.Add( ( byte )ControlCharacters.STX );
                            i++;
                            break;
                        case ( byte )DLESubstitution.ETX:
                            MessageContent.Add( ( byte )ControlCharacters.ETX );
                            i++;
                            break;
                        case ( byte )ControlCharacters.DLE:
                            MessageContent.Add( ( byte )ControlCharacters.DLE );
                            i++;
                            break;
                        default:
                            MessageContent.Add( MessageContentDLE[i] );
                            break;
                    }
                }
                else MessageContent.Add( MessageContentDLE[i] );
            }
            return MessageContent.ToArray();
        }
    }
}
