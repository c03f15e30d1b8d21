/*
 * Connects the .NET event interface _IBaxiCtrlEvents_Event to the control's connection point. Each
 * explicit event accessor forwards to the provider's add_ or remove_ method for the same event.
 * Finalize detaches every sink helper still listed. The connection point and the sink-helper list
 * are the state these members share, and Finalize reads and clears both while holding a lock on
 * the provider itself.
 */
namespace BAXILib
{
#pragma warning disable CS0465 // Dispose calls this method by name; it is not meant as a destructor.
    internal sealed partial class _IBaxiCtrlEvents_EventProvider
    {
        /// <summary>
        /// Called by Dispose: detaches every sink still advised and releases the connection point,
        /// leaving the provider in the state Init starts from.
        /// </summary>
        private void Finalize()
        {
            // Taking the provider's own monitor keeps teardown from interleaving with any other
            // code that locks this same instance while the list is walked.
            lock (this)
            {
                // A null connection point means nothing is advised. That is the state before Init
                // and after an earlier teardown, so a repeated call returns here.
                if (null == m_ConnectionPoint) return;
                // Each helper holds the cookie the connection point returned when the helper was
                // advised, and unadvising with it stops the control from calling that helper.
                foreach (_IBaxiCtrlEvents_SinkHelper wrapper in m_aEventSinkHelpers)
                    m_ConnectionPoint.Unadvise(wrapper.m_dwCookie);
                // ReleaseComObject accepts only runtime-callable wrappers and throws
                // ArgumentException for anything else, hence the check. Releasing drops the
                // wrapper's reference now rather than at garbage collection.
                if (System.Runtime.InteropServices.Marshal.IsComObject(m_ConnectionPoint))
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                // Clearing both fields returns the provider to its pre-Init state, so the null
                // test above ends any later call early.
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
            }
        }

        /// <summary>
        /// Each explicit accessor pair only forwards to the add_ or remove_ method with the same
        /// event name, so subscribe and unsubscribe behaviour for all fourteen events lives in
        /// those methods, not here.
        /// </summary>
        event _IBaxiCtrlEvents_OnDisplayTextEventHandler _IBaxiCtrlEvents_Event.OnDisplayText
        {
            add { add_OnDisplayText(value); }
            remove { remove_OnDisplayText(value); }
        }

        event _IBaxiCtrlEvents_OnPrinterTextEventHandler _IBaxiCtrlEvents_Event.OnPrinterText
        {
            add { add_OnPrinterText(value); }
            remove { remove_OnPrinterText(value); }
        }

        event _IBaxiCtrlEvents_OnLocalModeEventHandler _IBaxiCtrlEvents_Event.OnLocalMode
        {
            add { add_OnLocalMode(value); }
            remove { remove_OnLocalMode(value); }
        }

        event _IBaxiCtrlEvents_OnStatusEventHandler _IBaxiCtrlEvents_Event.OnStatus
        {
            add { add_OnStatus(value); }
            remove { remove_OnStatus(value); }
        }

        event _IBaxiCtrlEvents_OnErrorEventHandler _IBaxiCtrlEvents_Event.OnError
        {
            add { add_OnError(value); }
            remove { remove_OnError(value); }
        }

        event _IBaxiCtrlEvents_OnSendDataReceivedEventHandler _IBaxiCtrlEvents_Event.OnSendDataReceived
        {
            add { add_OnSendDataReceived(value); }
            remove { remove_OnSendDataReceived(value); }
        }

        event _IBaxiCtrlEvents_OnRcvB2BEventHandler _IBaxiCtrlEvents_Event.OnRcvB2B
        {
            add { add_OnRcvB2B(value); }
            remove { remove_OnRcvB2B(value); }
        }

        event _IBaxiCtrlEvents_OnStdRspEventHandler _IBaxiCtrlEvents_Event.OnStdRsp
        {
            add { add_OnStdRsp(value); }
            remove { remove_OnStdRsp(value); }
        }

        event _IBaxiCtrlEvents_OnDisplayText_V2EventHandler _IBaxiCtrlEvents_Event.OnDisplayText_V2
        {
            add { add_OnDisplayText_V2(value); }
            remove { remove_OnDisplayText_V2(value); }
        }

        event _IBaxiCtrlEvents_OnPrinterText_V2EventHandler _IBaxiCtrlEvents_Event.OnPrinterText_V2
        {
            add { add_OnPrinterText_V2(value); }
            remove { remove_OnPrinterText_V2(value); }
        }

        event _IBaxiCtrlEvents_OnSendDataReceived_V2EventHandler _IBaxiCtrlEvents_Event.OnSendDataReceived_V2
        {
            add { add_OnSendDataReceived_V2(value); }
            remove { remove_OnSendDataReceived_V2(value); }
        }

        event _IBaxiCtrlEvents_OnWarningEventHandler _IBaxiCtrlEvents_Event.OnWarning
        {
            add { add_OnWarning(value); }
            remove { remove_OnWarning(value); }
        }

        event _IBaxiCtrlEvents_OnResetTimerEventHandler _IBaxiCtrlEvents_Event.OnResetTimer
        {
            add { add_OnResetTimer(value); }
            remove { remove_OnResetTimer(value); }
        }

        event _IBaxiCtrlEvents_OnJsonReceivedEventHandler _IBaxiCtrlEvents_Event.OnJsonReceived
        {
            add { add_OnJsonReceived(value); }
            remove { remove_OnJsonReceived(value); }
        }
    }
}
