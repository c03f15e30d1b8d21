/*
 * Base for the link-layer state handlers: it holds the owning LinkLayerApp and gives each state's
 * Process the operations it shares. ReadByte appends received bytes one at a time to the app's
 * InputMessage, and Valid turns them into a NetworkMessage; the sequence helpers compare and
 * update the per-endpoint counters in TargetEndP. ACK and NAK frames are built from the incoming
 * message and sent straight through the connection, bypassing OutputQueue. Notifications and log
 * writes are queued to the thread pool so the link thread does not wait for them, and the timer
 * helpers wrap the app's timers, where expiry means the timer has disabled itself.
 */
using System;
using System.Threading;
using System.Text;

namespace Belrirex.Connect2T
{
    internal abstract class LinkLayerState : DataElements
    {
        protected LinkLayerApp _LinkLayerApp;

        public virtual void Process() {}

        /// <summary>
        /// Clearing Connection first ends the inner loop in StartLinkLayer, so the outer loop goes
        /// back to reopening the connection.
        /// </summary>
        protected void ConnectionLost()
        {
            try
            {
                _LinkLayerApp.Connection = false;
                _LinkLayerApp.Conn.Close();
                ThreadPool.QueueUserWorkItem(_LinkLayerApp.ConnectionLost);
            }
            catch(Exception)
            {
                throw;
            }
        }
        protected void MessageNotDelivered()
        {
            try
            {
                ThreadPool.QueueUserWorkItem(_LinkLayerApp.MessageNotDelivered);
            }
            catch(Exception)
            {
                throw;
            }
        }
        protected void MessageDelivered()
        {
            ThreadPool.QueueUserWorkItem(_LinkLayerApp.MessageDelivered);
        }
        /// <summary>
        /// Prefixes the data with the sequence number as three digit characters: sequence 7 with
        /// data {0x41} gives the bytes of "007" followed by 0x41; only the first three characters
        /// are copied, so a longer number would be cut.
        /// </summary>
        protected void MessageReceived(byte[] ECRData, int sequenceNumber)
        {
            byte[] receivedData = new byte[3 + ECRData.Length]; 

            Buffer.BlockCopy(Encoding.GetEncoding("Latin1").GetBytes(sequenceNumber.ToString().PadLeft(3, '0')), 0, 
                receivedData, 0, 3);

            Buffer.BlockCopy(ECRData, 0, receivedData, 3, ECRData.Length);

            ThreadPool.QueueUserWorkItem(_LinkLayerApp.TerminalMessageReceived, receivedData);
        }
        protected void Log(string LogInfo)
        {
            ThreadPool.QueueUserWorkItem(_LinkLayerApp.Logger.Log, LogInfo);
        }
        /// <summary>
        /// Counts 0 to 998 and wraps: 997 becomes 998, and 998 becomes 999, which is reset to 0, so
        /// 999 is never used as an outgoing number.
        /// </summary>
        protected void IncrementOutSeq(NetworkMessage Msg)
        {
            try
            {
                TargetEndPoint targetEndpoint = _LinkLayerApp.TargetEndP[(int)Msg.Get(DataElements.Field.TargetEndPoint)];
                targetEndpoint.OutputSeqNr++;

                if (targetEndpoint.OutputSeqNr > 998)
                    targetEndpoint.OutputSeqNr = 0;
            }
            catch(Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// Records the sequence number of the last accepted message for its endpoint, which SeqIn
        /// compares against.
        /// </summary>
        protected void UpdateInSeq(NetworkMessage Msg)
        {
            try
            {
                _LinkLayerApp.TargetEndP[(int)Msg.Get(DataElements.Field.TargetEndPoint)].InputSeqNr = (int)Msg.Get(DataElements.Field.SequenceNumber);
            }
            catch(Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// True for a new message: with 5 recorded, an incoming 5 gives false and an incoming 6
        /// gives true, and 999 always counts as new.
        /// </summary>
        protected virtual bool SeqIn(NetworkMessage Msg)
        {
            try
            {
                int sequenceNumber = (int)Msg.Get(DataElements.Field.SequenceNumber);
                TargetEndPoint targetEndpoint = _LinkLayerApp.TargetEndP[(int)Msg.Get(DataElements.Field.TargetEndPoint)];

                return sequenceNumber != targetEndpoint.InputSeqNr || sequenceNumber == 999;
            }
            catch(Exception e)
            {
                Log("SeqIn Exception: " + e.Message.ToString());
                throw;
            }
        }
        /// <summary>
        /// True when the echoed number equals the counter the pending message was sent with, which
        /// holds only until IncrementOutSeq advances it.
        /// </summary>
        protected virtual bool SeqOut(NetworkMessage Msg)
        {
            try
            {
                int sequenceNumber = (int)Msg.Get(DataElements.Field.SequenceNumber);
                TargetEndPoint targetEndpoint = _LinkLayerApp.TargetEndP[(int)Msg.Get(DataElements.Field.TargetEndPoint)];

                return sequenceNumber == targetEndpoint.OutputSeqNr;
            }
            catch(Exception)
            {
                throw;
            }
        }
        protected virtual void SendACK(NetworkMessage IncomingMsg)
        {
            try
            {
                Send(DataElements.ACK, IncomingMsg);
            }
            catch(Exception)
            {
                throw;
            }
        }
        protected virtual void SendNAK(NetworkMessage IncomingMsg)
        {
            try
            {
                Send(DataElements.NAK, IncomingMsg);
            }
            catch(Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// Copies the sequence number and endpoint from the incoming message; Build writes content
        /// only for APDU messages, so these frames carry a length of 0.
        /// </summary>
        private void Send(byte MessageType, NetworkMessage IncomingMsg)
        {
            try
            {
                NetworkMessage Temp = new NetworkMessage();
                Temp.Set(DataElements.Field.MessageType, MessageType);
                Temp.Set(DataElements.Field.ProtocolVersion, _LinkLayerApp.ProtocolVersion);
                Temp.Set(DataElements.Field.SequenceNumber, (int)IncomingMsg.Get(DataElements.Field.SequenceNumber));
                Temp.Set(DataElements.Field.TargetEndPoint, (int)IncomingMsg.Get(DataElements.Field.TargetEndPoint));

                _LinkLayerApp.Conn.SendMessage(Temp.Build());
            }
            catch(Exception e)
            {
                Log("LinkLayerState.Send: " + e.ToString());
                throw;
            }
        }
        /// <summary>
        /// Returns 0x00 when no byte was read, and 0x00 can also be real data, so whether a byte
        /// arrived shows only in InputMessage.Count.
        /// </summary>
        protected byte ReadByte()
        {
            try
            {
                byte data = 0x00;

                if(_LinkLayerApp.Conn.DataAvailable() && _LinkLayerApp.isOperational() && _LinkLayerApp.Conn.ReadByte(ref data))
                    _LinkLayerApp.InputMessage.Add(data);

                return data;
            }
            catch(Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Checks in order: frame parse, known message type, LRC match, known endpoint; Msg is set
        /// even when false is returned, and InputMessage is copied but not cleared.
        /// </summary>
        protected bool Valid(out NetworkMessage Msg)
        {
            try
            {
                Msg = new NetworkMessage();

                byte[] InputData = new byte[_LinkLayerApp.InputMessage.Count];

                for (int i = 0; i < _LinkLayerApp.InputMessage.Count; i++)
                    InputData[i] = _LinkLayerApp.InputMessage[i];

                if (!Msg.Parse(InputData))
                    return false;

                byte messageType = (byte)Msg.Get(DataElements.Field.MessageType);

                if (messageType != DataElements.ACK &&
                    messageType != DataElements.APDUMessage &&
                    messageType != DataElements.NAK &&
                    messageType != DataElements.Ping)
                {
                    Console.WriteLine("Message validation failed");
                    return false;
                }

                if ((byte)Msg.Get(DataElements.Field.CalculatedLRC) != (byte)Msg.Get(DataElements.Field.MessageLRC))
                {
                    Console.WriteLine("LRC check failed");
                    return false;
                }

                if (!_LinkLayerApp.TargetEndP.ContainsKey((int)Msg.Get(DataElements.Field.TargetEndPoint)))
                {
                    Console.WriteLine("Target endpoint validation failed");
                    return false;
                }

                // Takes the peer's protocol version, so later outgoing frames echo it.
                _LinkLayerApp.ProtocolVersion = (string)Msg.Get(DataElements.Field.ProtocolVersion);

                return true;
            }
            catch (Exception e)
            {
                Console.WriteLine("Validate exception: " + e.ToString());
                throw;
            }
        }

        protected virtual void ResetCharacterTimer()
        {
            _LinkLayerApp.ResetTimer(_LinkLayerApp.CharacterTimer);
        }
        protected virtual void ResetMessageTimer()
        {
            _LinkLayerApp.ResetTimer(_LinkLayerApp.MessageTimer);
        }
        protected virtual void ResetAckTimer()
        {
            _LinkLayerApp.ResetTimer(_LinkLayerApp.AckTimer);
        }
        protected virtual void ResetPingTimer()
        {
            _LinkLayerApp.ResetTimer(_LinkLayerApp.PingTimer);
        }

        /// <summary>
        /// Each helper reports true when the timer is disabled, either because it elapsed or
        /// because it was never reset.
        /// </summary>
        protected bool CharacterTimeout()
        {
            return _LinkLayerApp.Timeout(_LinkLayerApp.CharacterTimer);
        }
        protected bool MessageTimeout()
        {
            return _LinkLayerApp.Timeout(_LinkLayerApp.MessageTimer);
        }
        protected bool AckTimeout()
        {
            return _LinkLayerApp.Timeout(_LinkLayerApp.AckTimer);
        }
        protected bool PingTimeout()
        {
            return _LinkLayerApp.Timeout(_LinkLayerApp.PingTimer);
        }
    }
}
