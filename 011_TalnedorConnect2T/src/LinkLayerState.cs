/*
 * Serves as the base for the link-layer states: each subclass's Process runs one step and picks
 * the next state through LinkLayerApp.EnterState. The base supplies single-byte reads into
 * LinkLayerApp.InputMessage, message validation, ACK/NAK replies, per-endpoint sequence numbers
 * and timer checks, all kept on the shared LinkLayerApp. AckWait waits after a send for a reply to
 * start. AckReceive collects that reply and acts on it by delivering, re-acknowledging, retrying
 * or giving up. Notifications to the application are queued on the thread pool, so a state step
 * does not run application code itself.
 */
using System;
using System.Collections.Generic;
using System.Threading;

namespace Talnedor.Connect2T
{
    /// <summary>
    /// This is the linklayers statemachine from the specification
    /// </summary>
    internal abstract class LinkLayerState
    {
        protected LinkLayerApp _LinkLayerApp;

        public virtual void Process()
        {
        }

        // Root for messages from the linklayer
        protected void ConnectionLost() { try { _LinkLayerApp.Connection = false; _LinkLayerApp.Conn.Close(); ThreadPool.QueueUserWorkItem(new WaitCallback(_LinkLayerApp.ConnectionLost), null); } catch (Exception) { throw; } }
        protected void MessageNotDelivered() { try { ThreadPool.QueueUserWorkItem(new WaitCallback(_LinkLayerApp.MessageNotDelivered), null); } catch (Exception) { throw; } }
        protected void MessageDelivered() { ThreadPool.QueueUserWorkItem(new WaitCallback(_LinkLayerApp.MessageDelivered), null); }
        /// <summary>
        /// Callbacks run on thread-pool threads, so their order relative to each other and to this
        /// state machine is not guaranteed.
        /// </summary>
        protected void MessageReceived(byte[] ECRData) { ThreadPool.QueueUserWorkItem(new WaitCallback(_LinkLayerApp.TerminalMessageReceived), ECRData); }
        protected void Log(string LogInfo) { ThreadPool.QueueUserWorkItem(new WaitCallback(_LinkLayerApp.Log), LogInfo); }

        protected void IncrementOutSeq(NetworkMessage Msg)
        {
            try
            {
                // Sequence numbers are kept per target endpoint, looked up by the message's
                // TargetEndPoint value; they run from 0 to 999 and wrap, e.g. 999 becomes 0.
                TargetEndPoint IncTargetEP = _LinkLayerApp.TargetEndP[(int)Msg.Get(DataElements.Field.TargetEndPoint)];
                IncTargetEP.OutputSeqNr++;
                if (IncTargetEP.OutputSeqNr > 999)
                    IncTargetEP.OutputSeqNr = 0;
            }
            catch (Exception)
            {
                throw;
            }
        }

        protected void UpdateInSeq(NetworkMessage Msg)
        {
            try
            {
                TargetEndPoint UpdInSeqTargetEP = _LinkLayerApp.TargetEndP[(int)Msg.Get(DataElements.Field.TargetEndPoint)];
                // Records the last accepted incoming number, so SeqIn can recognise a
                // retransmission of the same message.
                UpdInSeqTargetEP.InputSeqNr = (int)Msg.Get(DataElements.Field.SequenceNumber);
            }
            catch (Exception)
            {
                throw;
            }
        }

        protected virtual bool SeqIn(NetworkMessage Msg)
        {
            try
            {
                int MsgNr = (int)Msg.Get(DataElements.Field.SequenceNumber);
                TargetEndPoint SeqInTargetEP = _LinkLayerApp.TargetEndP[(int)Msg.Get(DataElements.Field.TargetEndPoint)];
                // True means a new message: its number differs from the last accepted one, e.g.
                // with 7 stored, an incoming 8 is new and an incoming 7 is a repeat; number 999
                // always counts as new.
                return MsgNr != SeqInTargetEP.InputSeqNr || MsgNr == 999;
            }
            catch (Exception exp)
            {
                Log("SeqIn Exception: " + exp.Message.ToString());
                throw;
            }
        }

        protected virtual bool SeqOut(NetworkMessage Msg)
        {
            try
            {
                int MsgNr = (int)Msg.Get(DataElements.Field.SequenceNumber);
                TargetEndPoint SeqOutTargetEP = _LinkLayerApp.TargetEndP[(int)Msg.Get(DataElements.Field.TargetEndPoint)];
                // An ACK or NAK matches only if it carries the current outgoing number of that
                // endpoint.
                return MsgNr == SeqOutTargetEP.OutputSeqNr;
            }
            catch (Exception)
            {
                throw;
            }
        }

        protected virtual void SendACK(NetworkMessage IncomingMsg)
        {
            try
            {
                // Sends type 50 for an acknowledgement and 51 for a negative one; Valid accepts
                // these alongside 48 and 49.
                Send(50, IncomingMsg);
            }
            catch (Exception)
            {
                throw;
            }
        }

        protected virtual void SendNAK(NetworkMessage IncomingMsg)
        {
            try
            {
                Send(51, IncomingMsg);
            }
            catch (Exception)
            {
                throw;
            }
        }

        private void Send(byte MessageType, NetworkMessage IncomingMsg)
        {
            try
            {
                NetworkMessage Msg = new NetworkMessage();

                Msg.Set(DataElements.Field.MessageType, MessageType);
                // Uses the protocol version that Valid last took from a valid incoming message.
                Msg.Set(DataElements.Field.ProtocolVersion, _LinkLayerApp.ProtocolVersion);
                // The reply echoes the incoming sequence number and endpoint, so the peer can
                // match it to its own message.
                Msg.Set(DataElements.Field.SequenceNumber, (int)IncomingMsg.Get(DataElements.Field.SequenceNumber));
                Msg.Set(DataElements.Field.TargetEndPoint, (int)IncomingMsg.Get(DataElements.Field.TargetEndPoint));

                _LinkLayerApp.Conn.SendMessage(Msg.Build());
            }
            catch (Exception exp)
            {
                Log("LinkLayerState.Send: " + exp.ToString());
                throw;
            }
        }

        // Read one byte
        protected byte ReadByte()
        {
            try
            {
                byte B = 0;
                // Checks DataAvailable first so the read does not wait; when nothing is read the
                // result is 0, which no state treats as a start or end byte.
                if (_LinkLayerApp.Conn.DataAvailable())
                {
                    if (_LinkLayerApp.Conn.ReadByte(ref B))
                    {
                        _LinkLayerApp.InputMessage.Add(B);
                    }
                }
                return B;
            }
            catch (Exception)
            {
                throw;
            }
        }

        // Validate incoming message
        protected bool Valid(out NetworkMessage Msg)
        {
            try
            {
                Msg = new NetworkMessage();

                // Convert List<> to array

                byte[] test = new byte[_LinkLayerApp.InputMessage.Count];
                int i = 0;
                foreach (byte B in _LinkLayerApp.InputMessage)
                {
                    test[i] = B;
                    i++;
                }
                if (!Msg.Parse(test))
                    return false;
                byte MessageType = (byte)Msg.Get(DataElements.Field.MessageType);
                // Only the four link-layer types 48 to 51 are accepted; anything else is rejected
                // before the LRC check.
                if (MessageType != 50 && MessageType != 48 && MessageType != 51 && MessageType != 49)
                {
                    System.Console.WriteLine("Message validation failed");
                    return false;
                }

                // The CalculatedLRC field must equal the MessageLRC field carried in the message.
                if ((byte)Msg.Get(DataElements.Field.CalculatedLRC) != (byte)Msg.Get(DataElements.Field.MessageLRC))
                {
                    System.Console.WriteLine("LRC check failed");
                    return false;
                }

               // A valid message updates the shared protocol version, which Send copies into later
               // ACK and NAK replies.
               _LinkLayerApp.ProtocolVersion = (string)Msg.Get(DataElements.Field.ProtocolVersion);
                return true;
            }
            catch (Exception exp)
            {
                System.Console.WriteLine("Validate exception: " + exp.ToString());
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

        protected bool CharacterTimeout()
        {
            // Each timeout check asks LinkLayerApp about the named timer; the matching Reset
            // method above restarts it.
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

    /// <summary>
    /// Linklayer acknowledgement wait
    /// </summary>
    internal sealed class AckWait : LinkLayerState
    {
        public AckWait(LinkLayerApp linkLayerApp)
        {
            _LinkLayerApp = linkLayerApp;
        }
        public override void Process()
        {
            try
            {
                // Input is cleared each pass, so only a start byte is kept, as the first byte of a
                // new reply.
                _LinkLayerApp.InputMessage.Clear();
                if (ReadByte() == 2) // STX received, start receiving
                {
                    ResetMessageTimer();
                    _LinkLayerApp.EnterState(DataElements.State.ACKREC);
                }

                // Timeout
                else if (AckTimeout())
                {
                    // Retries counts resends; IdleWait sets it to 0 on the first send, so with the
                    // limit of 5 a message goes out at most six times before delivery fails.
                    if (_LinkLayerApp.Retries < 5)
                    {
                        _LinkLayerApp.Retries++;
                        _LinkLayerApp.SendMessage();
                        ResetAckTimer();
                        _LinkLayerApp.EnterState(DataElements.State.ACK);
                    }
                    else
                    {
                        // On giving up, the outgoing number still advances so the next message
                        // gets a fresh one, the link is dropped, and the message leaves the queue
                        // under its lock.
                        IncrementOutSeq(_LinkLayerApp.OutputMessage);
                        MessageNotDelivered();
                        ConnectionLost();
                        lock (_LinkLayerApp.OutputQueue) _LinkLayerApp.OutputQueue.Remove(_LinkLayerApp.OutputMessage);
                        MessageNotDelivered();
                        _LinkLayerApp.EnterState(DataElements.State.IDLE);
                    }
                }
                else
                {
                    // Nothing has arrived and the ack timer is still running, so the pass waits 20
                    // ms and polls again.
                    Thread.Sleep(20);
                    _LinkLayerApp.EnterState(DataElements.State.ACK);
                }
            }
            catch (Exception exp)
            {
                Log("Error, LinkLayer AckWait: " + exp.Message.ToString());
            }
        }
    }

    /// <summary>
    /// Linklayer AckReceive state
    /// </summary>
    internal sealed class AckReceive : LinkLayerState
    {
        public AckReceive(LinkLayerApp linkLayerApp)
        {
            _LinkLayerApp = linkLayerApp;
        }
        public override void Process()
        {
            try
            {
                byte B = ReadByte();
                ResetCharacterTimer();
                // A second start byte discards the partial input and begins the message again.
                if (B == 2) // Start character
                {
                    ResetMessageTimer();
                    _LinkLayerApp.InputMessage.Clear(); // OK start a new input message
                    _LinkLayerApp.EnterState(DataElements.State.ACKREC);
                }

                // ETX==OK, Check LRC
                else if (B == 3)
                {
                    NetworkMessage Msg;
                    if (Valid(out Msg))
                    {
                        ResetPingTimer();
                        byte MessageType = (byte)Msg.Get(DataElements.Field.MessageType); // Control message
                        // A new end-of-transmission message is recorded and acknowledged; the
                        // outgoing message is still awaiting its acknowledgement, so the state
                        // returns to ACK.
                        if (MessageType == 49 && SeqIn(Msg)) // eot && new message
                        {
                            UpdateInSeq(Msg);
                            SendACK(Msg);
                            _LinkLayerApp.EnterState(DataElements.State.ACK);
                        }
                        else if (MessageType == 48 && SeqIn(Msg)) // enq && new message
                        { // This is our new message
                            // Delivered to the application before the ACK goes out; the sequence
                            // number is then updated, so a retransmission is only re-acknowledged.
                            MessageReceived((byte[])Msg.Get(DataElements.Field.ECRData));
                            UpdateInSeq(Msg);
                            SendACK(Msg);
                            _LinkLayerApp.EnterState(DataElements.State.ACK);
                        }
                        else if (MessageType == 49 || MessageType == 48) 
                        {
                            // A repeat of an already accepted 48 or 49 message is acknowledged
                            // again without being redelivered, so the peer can stop resending.
                            SendACK(Msg);
                            _LinkLayerApp.EnterState(DataElements.State.ACK);
                        }
                        else if (MessageType == 50 && SeqOut(Msg)) // ACK
                        {
                            // Only an ACK carrying the current outgoing number completes the send:
                            // the number advances, the message leaves the queue, and the state
                            // returns to IDLE.
                            MessageDelivered();
                            IncrementOutSeq(_LinkLayerApp.OutputMessage);
                            lock (_LinkLayerApp.OutputQueue) _LinkLayerApp.OutputQueue.Remove(_LinkLayerApp.OutputMessage);
                            _LinkLayerApp.EnterState(DataElements.State.IDLE);
                        }
                        else if (MessageType == 51 && SeqIn(Msg)) // NAK
                        {
                            // A NAK triggers a resend under the same retry limit as an ack
                            // timeout.
                            if (_LinkLayerApp.Retries < 5)
                            {
                                _LinkLayerApp.Retries++;
                                _LinkLayerApp.SendMessage();
                                ResetAckTimer();
                                _LinkLayerApp.EnterState(DataElements.State.ACK);
                            }
                            else
                            {
                                MessageNotDelivered();
                                IncrementOutSeq(_LinkLayerApp.OutputMessage);
                                lock (_LinkLayerApp.OutputQueue) _LinkLayerApp.OutputQueue.Remove(_LinkLayerApp.OutputMessage);
                                _LinkLayerApp.EnterState(DataElements.State.IDLE);
                            }
                        }
                        else if (MessageType == 50 || MessageType == 51) // ack nak old
                        {
                            // An ACK or NAK that does not match is ignored, and waiting continues.
                            _LinkLayerApp.EnterState(DataElements.State.ACK);
                        }
                    }
                    else
                    {
                        // An invalid frame counts as a retry, so repeated bad frames also move the
                        // message toward the retry limit.
                        _LinkLayerApp.Retries++;
                        _LinkLayerApp.EnterState(DataElements.State.ACK);
                    }

                   
                }

                // Timeout
                else if (MessageTimeout() || CharacterTimeout())
                {
                    // A receive timeout returns to waiting without resending; AckWait resends when
                    // its ack timer runs out.
                    if (_LinkLayerApp.Retries < 5)
                    {
                        _LinkLayerApp.EnterState(DataElements.State.ACK);
                    }
                    else
                    {
                        Log("ACK Receive: Timeout, retries exceeded");
                        IncrementOutSeq(_LinkLayerApp.OutputMessage);
                        MessageNotDelivered();
                        ConnectionLost();
                        lock (_LinkLayerApp.OutputQueue) _LinkLayerApp.OutputQueue.Remove(_LinkLayerApp.OutputMessage);
                        _LinkLayerApp.EnterState(DataElements.State.IDLE);
                    }
                }
                else
                {
                    // No end byte yet, so the state stays in ACKREC and keeps collecting bytes.
                    _LinkLayerApp.EnterState(DataElements.State.ACKREC);
                }
            }
            catch (Exception exp)
            {
                // Errors are logged, and the state is left as it was.
                Log("Error, LinkLayer AckReceive: " + exp.Message.ToString());
            }
        }
    }
}
