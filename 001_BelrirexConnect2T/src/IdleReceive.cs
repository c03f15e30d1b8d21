/*
 * Handles one byte per Process call while a frame is being collected. STX restarts the frame and
 * clears the buffer, and ETX ends it so the frame can be checked, acknowledged and, if it is data
 * in sequence, delivered. A message or character timeout drops the frame and starts sending if
 * output is queued. Exceptions are logged and swallowed, so that call makes no state change.
 */
using System;

namespace Belrirex.Connect2T
{
	internal sealed class IdleReceive : LinkLayerState
	{
		public IdleReceive(LinkLayerApp linkLayerApp)
		{
			_LinkLayerApp = linkLayerApp;
		}

		public override void Process()
		{
			try
			{
				byte b = ReadByte();
				ResetCharacterTimer();

				if (b == STX)
				{
					ResetMessageTimer();
					_LinkLayerApp.InputMessage.Clear();
					_LinkLayerApp.EnterState(State.IDLEREC);
				}
				else if (b == ETX)
				{
					NetworkMessage nm;
					if (Valid(out nm))
					{
						ResetPingTimer();
						byte msgType = (byte)nm.Get(Field.MessageType);
						if (msgType == MSGTYPE_PING && SeqIn(nm))
						{
							UpdateInSeq(nm);
							SendACK(nm);
							_LinkLayerApp.EnterState(State.IDLE);
						}
						else if (msgType == MSGTYPE_DATA && SeqIn(nm))
						{
							// The payload is delivered before UpdateInSeq and SendACK run.
							MessageReceived((byte[])nm.Get(Field.ECRData), (int)nm.Get(Field.SequenceNumber));
							UpdateInSeq(nm);
							SendACK(nm);
							_LinkLayerApp.EnterState(State.IDLE);
						}
						else if (msgType == MSGTYPE_PING || msgType == MSGTYPE_DATA)
						{
							// This branch is reached when SeqIn rejects a ping or data frame. The
							// frame is acknowledged, but nothing is delivered and the incoming
							// sequence is not updated.
							SendACK(nm);
							_LinkLayerApp.EnterState(State.IDLE);
						}
						else if (msgType == MSGTYPE_ACK || msgType == MSGTYPE_NAK)
						{
							_LinkLayerApp.EnterState(State.IDLE);
						}
					}
					else
					{
						_LinkLayerApp.EnterState(State.IDLE);
					}
				}
				else if (MessageTimeout() || CharacterTimeout())
				{
					Log("IdleReceive.MessageTimeout");
					if (_LinkLayerApp.OutputQueue.Count > 0)
					{
						_LinkLayerApp.Retries = 0;
						_LinkLayerApp.SendMessage();
						ResetAckTimer();
						_LinkLayerApp.EnterState(State.ACK);
					}
					else
					{
						_LinkLayerApp.EnterState(State.IDLE);
					}
				}
				else
				{
					_LinkLayerApp.EnterState(State.IDLEREC);
				}
			}
			catch (Exception e)
			{
				Log("Error, LinkLayer IdleReceive: " + e.Message.ToString());
			}
		}
	}
}
