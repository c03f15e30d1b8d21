using System;
using System.Diagnostics;

namespace Talnedor.Connect2T
{
    // The IdleReceive-class represents the IDLE-state of Connect2T

    internal sealed class IdleReceive : LinkLayerState
    {
        // Class constructor, needs a reference to the parent class (LinkLayerApp)

        public IdleReceive( LinkLayerApp linkLayerApp ) { this._LinkLayerApp = linkLayerApp; }

        // The Process-function is called if the LinkLayerState is in IdleRecState, and will do stuff
        
        public override void Process()
        {
            // Any exception in this step is only logged, and CurrentState is left as it was, so
            // the state loop calls Process again on its next pass.
            try
            {
                // This runs on every pass of the state loop, and the character timer is reset
                // right after it, so the character timeout below only fires once reading stops.
                byte NextChar = ReadByte();     // Get a char, if we have one

                ResetCharacterTimer();          // Reset the characterTimer

                if ( NextChar == ( byte )ControlCharacters.STX )       // Received STX => start message reception
                {
                    // The message timer starts again at each STX, so the message timeout counts
                    // from the start of the current frame.
                    ResetMessageTimer();             // Reset the messageTimer
                    // Bytes left over from an earlier partial frame are dropped here, so a new STX
                    // always starts a fresh frame.
                    _LinkLayerApp.InputMessage.Clear();     // Clear the Input-buffer, ready to receive a new message
                    _LinkLayerApp.EnterState( DataElements.State.IDLEREC );
                }
                else if ( NextChar == ( byte )ControlCharacters.ETX )  // Received ETX => complete message is recevied, start processing
                {
                    NetworkMessage NetworkMessageObj;

                    // Valid is given the buffered frame; a frame that fails its checks is dropped
                    // without a NAK.
                    if ( Valid( out NetworkMessageObj ) ) // Check if LRC is OK and ACT (Application Controlled Transport Layer) is OK
                    {
                        ResetPingTimer();       // Reset the pingTimer

                        byte MessageType = ( byte )NetworkMessageObj.Get( DataElements.Field.MessageType );
                        // A PING is acknowledged and the inbound sequence advances, but no data is
                        // passed on to the register.
                        if ( MessageType == ( byte )DataElements.MessageType.PING && SeqIn( NetworkMessageObj ) )	// PING Message type and sequence number match
                        {
                            UpdateInSeq( NetworkMessageObj );
                            SendACK( NetworkMessageObj );
                            _LinkLayerApp.EnterState( DataElements.State.IDLE );
                        }
                        else if ( MessageType == ( byte )DataElements.MessageType.ECR && SeqIn( NetworkMessageObj ) )	// ECR Message type and sequence number match
                        {
                            // The data is delivered before the sequence is updated and the ACK is
                            // sent, so a failure in MessageReceived skips both, and the terminal
                            // will resend the frame.
                            MessageReceived( ( byte[] )NetworkMessageObj.Get( DataElements.Field.ECRData ) );   // Process the received message
                            UpdateInSeq( NetworkMessageObj );
                            SendACK( NetworkMessageObj );
                            _LinkLayerApp.EnterState( DataElements.State.IDLE );
                        }
                        else if ( MessageType == ( byte )DataElements.MessageType.PING || MessageType == ( byte )DataElements.MessageType.ECR )	// PING or ECR Message type but with different sequence number
                        {
                            // A frame whose sequence number does not match is still acknowledged
                            // so the sender stops retrying, but its data is not delivered again
                            // and the sequence does not move.
                            SendACK( NetworkMessageObj );
                            _LinkLayerApp.EnterState( DataElements.State.IDLE );
                        }
                        else if ( MessageType == ( byte )DataElements.MessageType.ACK || MessageType == ( byte )DataElements.MessageType.NAK )	// Don't appear here
                        {
                            // Discard received
                            _LinkLayerApp.EnterState( DataElements.State.IDLE );
                        }
                    }
                    else // NetworkMessageObj not accepted, no use for it until next incoming STX
                    {
                        _LinkLayerApp.EnterState( DataElements.State.IDLE ); 
                    }
                }
                else if ( MessageTimeout() || CharacterTimeout() )	// Timeout
                {
                    // The same log text is written for both the message timeout and the character
                    // timeout.
                    Log( "IdleReceive.MessageTimeout" );
                    _LinkLayerApp.EnterState( DataElements.State.IDLE );
                }
                else
                {
                    // With no ETX and no timeout, the state stays on receive and the loop polls
                    // again; a queued outgoing message is sent from IDLE once the frame has ended.
                    _LinkLayerApp.EnterState( DataElements.State.IDLEREC );
                }
            }
            catch (Exception e)
            {
                Log( "Error, LinkLayer IdleReceive: " + e.Message.ToString() );
            }

        }
    }
}
