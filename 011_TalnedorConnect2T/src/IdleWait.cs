/*
 * Runs one pass of the link layer's idle state. Each pass clears the input buffer and reads at
 * most one byte. A start byte (2) begins receiving in IDLEREC. Otherwise a queued outgoing message
 * is sent with Retries reset, and the state moves to ACK. With nothing to do, a ping goes out if
 * the ping timer has expired, and the pass sleeps 20 ms before staying IDLE.
 */
using System;
using System.Threading;

namespace Talnedor.Connect2T
{
    /// <summary>
    /// This is the idle wait state
    /// </summary>
    internal sealed class IdleWait : LinkLayerState
    {
        public IdleWait(LinkLayerApp linkLayerApp)
        {
            _LinkLayerApp = linkLayerApp;
        }
        public override void Process()
        {
            _LinkLayerApp.InputMessage.Clear();
            try
            {
                
                // STX == OK, proceed to parsing incoming message
                if (ReadByte() == 2)
                {
                    ResetMessageTimer();
                    _LinkLayerApp.EnterState(DataElements.State.IDLEREC);
                }

                // Check for outgoing message
                else if (_LinkLayerApp.OutputQueue.Count > 0)
                {
                    _LinkLayerApp.Retries = 0;
                    _LinkLayerApp.SendMessage();
                    ResetAckTimer();
                    _LinkLayerApp.EnterState(DataElements.State.ACK);
                }

                // Everything is OK, do nothing
                else
                {
                    if (PingTimeout())
                    {
                        _LinkLayerApp.SendPing();
                    }
                    Thread.Sleep(20);
                    _LinkLayerApp.EnterState(DataElements.State.IDLE);
                }
            }
            catch (Exception exp)
            {
                // Errors are logged and swallowed, and no EnterState is called on this path.
                Log("Error, LinkLayer IdleWait: " + exp.Message.ToString());
            }
        }
    }
}
