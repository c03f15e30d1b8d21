/*
 * Polls for work while idle. A received STX starts frame collection; otherwise queued output is
 * sent with Retries reset and the ACK timer restarted; otherwise a ping goes out when due and the
 * call sleeps 20 ms. Any other byte read is dropped, and InputMessage is cleared at the start of
 * every call.
 */
using System;
using System.Threading;

namespace Belrirex.Connect2T
{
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
				if (ReadByte() == STX)
				{
					ResetMessageTimer();
					_LinkLayerApp.EnterState(State.IDLEREC);
				}
				else if (_LinkLayerApp.OutputQueue.Count > 0)
				{
					_LinkLayerApp.Retries = 0;
					_LinkLayerApp.SendMessage();
					ResetAckTimer();
					_LinkLayerApp.EnterState(State.ACK);
				}
				else
				{
					if (PingTimeout())
					{
						_LinkLayerApp.SendPing();
					}
					Thread.Sleep(20);
					_LinkLayerApp.EnterState(State.IDLE);
				}
			}
			catch (Exception e)
			{
				Log("Error, LinkLayer IdleWait: " + e.Message.ToString());
			}
		}
	}
}
