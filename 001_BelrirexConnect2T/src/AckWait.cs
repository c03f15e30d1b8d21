/*
 * Polls for the start of a reply after a frame has been sent. An STX moves to ACKREC. An expired
 * ack timer resends the frame while the shared retry count is below 5, or otherwise drops it and
 * reports the connection lost. Anything else sleeps 20 ms and stays in ACK.
 */
using System;

namespace Belrirex.Connect2T
{
    /// <summary>
    /// State when ACK is tranmitted and waiting for ACK
    /// </summary>
    internal sealed class AckWait : LinkLayerState
    {
        /// <summary>
        /// Constructor for class
        /// </summary>
        /// <param name="linkLayerApp">LinkLayerApp object</param>
        public AckWait(LinkLayerApp linkLayerApp)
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
                // The input buffer is cleared on every call, so bytes read in this state never
                // become part of a frame; only the STX that follows starts one.
                _LinkLayerApp.InputMessage.Clear();

                if (ReadByte() == DataElements.STX)
                {
                    ResetMessageTimer();
                    _LinkLayerApp.EnterState(DataElements.State.ACKREC);
                }
                else if (AckTimeout())
                {
                    if (_LinkLayerApp.Retries < 5)
                    {
                        _LinkLayerApp.Retries++;
                        _LinkLayerApp.SendMessage();
                        ResetAckTimer();
                        _LinkLayerApp.EnterState(DataElements.State.ACK);
                    }
                    else
                    {
                        IncrementOutSeq(_LinkLayerApp.OutputMessage);
                        MessageNotDelivered();
                        ConnectionLost();


                        lock (_LinkLayerApp.OutputQueue) _LinkLayerApp.OutputQueue.Remove(_LinkLayerApp.OutputMessage);

                        MessageNotDelivered();
                        _LinkLayerApp.EnterState(DataElements.State.IDLE);
                    }//Connection is classed as lost
                }
                else
                {
                    // The 20 ms pause keeps repeated calls in this state from spinning while no
                    // STX has arrived.
                    System.Threading.Thread.Sleep(20);
                    _LinkLayerApp.EnterState(DataElements.State.ACK);
                }
            }
            catch (System.Exception e)
            {
                Log("Error, LinkLayer AckWait: " + e.Message.ToString());
            }
        }
    }
}
