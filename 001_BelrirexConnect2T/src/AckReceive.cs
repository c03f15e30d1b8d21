/*
 * Handles one received byte per call in the state that follows the start of a reply frame, working
 * on the frame held in LinkLayerApp.InputMessage. On ETX the frame is checked with Valid, and its
 * message type and sequence number decide the outcome. A frame can be acknowledged, have its data
 * handed on, complete or resend the outgoing message, or cause it to be dropped. The retry counter
 * shared with AckWait caps resends and timeouts below 5. Exceptions are logged and make no state
 * change.
 */
using System;

namespace Belrirex.Connect2T
{

    /// <summary>
    /// After transmitting ACK, wait for ETX...
    /// </summary>
    internal sealed class AckReceive : LinkLayerState
    {

        /// <summary>
        /// Constructor for class
        /// </summary>
        /// /// <param name="linkLayerApp">LinkLayerApp object</param>
        public AckReceive(LinkLayerApp linkLayerApp)
        {
            _LinkLayerApp = linkLayerApp;
        }

        /// <summary>
        /// Processes one input character according to the state
        /// </summary>
        public override void Process()
        {

            try
            {

                // Every byte read, whatever its value, restarts the character timer before the
                // byte is examined.
                byte characterReceived = ReadByte();
                ResetCharacterTimer();

                // A fresh STX throws away what was gathered and restarts the message timer, so the
                // new frame is not appended to the broken one.
                if (characterReceived == DataElements.STX)
                {
                    ResetMessageTimer();
                    _LinkLayerApp.InputMessage.Clear();
                    _LinkLayerApp.EnterState(DataElements.State.ACKREC);
                }
                else if (characterReceived == DataElements.ETX)
                {
                    NetworkMessage message;
                    // Only a valid frame restarts the ping timer; an invalid one skips every type
                    // branch and counts as a retry.
                    if (Valid(out message))
                    {
                        ResetPingTimer();

                        byte messageType = (byte)message.Get(DataElements.Field.MessageType);
                        // An in-sequence type 49 only needs acknowledging: the incoming sequence
                        // advances before SendACK, and the link returns to ACK to wait for the
                        // next frame start.
                        if (messageType == 49 && SeqIn(message))
                        {
                            UpdateInSeq(message);
                            SendACK(message);
                            _LinkLayerApp.EnterState(DataElements.State.ACK);
                        }
                        else if (messageType == 48 && SeqIn(message))
                        {

                            // An in-sequence type 48 hands its ECRData and sequence number up
                            // through MessageReceived before the incoming sequence advances and
                            // the ACK goes out.
                            MessageReceived(
                                (byte[])message.Get(DataElements.Field.ECRData),
                                (Int32)message.Get(DataElements.Field.SequenceNumber));


                            UpdateInSeq(message);
                            SendACK(message);
                            _LinkLayerApp.EnterState(DataElements.State.ACK);
                        }
                        else if (messageType == 48 || messageType == 49) //Respond but don't update sequence number
                        {
                            //But don't change _ECRSequenceNumberIn to prevent DCR from reprocessing this message
                            //(which is possible if an ACK is lost...)
                            SendACK(message);
                            _LinkLayerApp.EnterState(DataElements.State.ACK);
                        }
                        else if (messageType == 50 && SeqOut(message))
                        {
                            // Type 50 carrying the current outgoing message's sequence number
                            // completes that message.
                            MessageDelivered();
                            IncrementOutSeq(_LinkLayerApp.OutputMessage);
                            lock (_LinkLayerApp.OutputQueue) _LinkLayerApp.OutputQueue.Remove(_LinkLayerApp.OutputMessage);
                            _LinkLayerApp.EnterState(DataElements.State.IDLE);
                        }
                        else if (messageType == 51 && SeqIn(message))
                        {
                            // An in-sequence type 51 resends while fewer than 5 retries are used.
                            // With Retries at 4, the resend raises it to 5, and the next type 51
                            // reports MessageNotDelivered and drops the message from the queue.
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
                        else if (messageType == 50 || messageType == 51)
                        {
                            _LinkLayerApp.EnterState(DataElements.State.ACK); //Do not update seq as this is a response
                        }
                    }
                    else
                    {
                        // An invalid frame uses up a retry and returns to ACK to wait for another
                        // frame start.
                        _LinkLayerApp.Retries++;
                        _LinkLayerApp.EnterState(DataElements.State.ACK); //invalid frame received
                    }
                }
                else if (MessageTimeout() || CharacterTimeout())
                {
                    // On a timeout the retry count is only checked, not raised. At 5 or more, the
                    // message is dropped and ConnectionLost is reported after MessageNotDelivered.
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
                    // Any other byte keeps the state at ACKREC, so the next call reads the
                    // following byte.
                    _LinkLayerApp.EnterState(DataElements.State.ACKREC);
                }

            }
            catch (System.Exception e)
            {
                Log("Error, LinkLayer AckReceive: " + e.Message.ToString());
            }

        }
    }
}
