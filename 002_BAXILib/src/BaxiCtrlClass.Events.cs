/*
 * Declares the control's events on BaxiCtrlClass, one for each method of _IBaxiCtrlEvents, each
 * typed by the matching handler delegate. They are extern, with no add or remove bodies in C#, and
 * virtual, so a derived class can override them.
 */
namespace BAXILib
{
    public partial class BaxiCtrlClass
    {
        /// <summary>
        /// The control's events; the runtime routes each subscription through
        /// _IBaxiCtrlEvents_EventProvider.
        /// </summary>
        public virtual extern event _IBaxiCtrlEvents_OnDisplayTextEventHandler OnDisplayText;

        public virtual extern event _IBaxiCtrlEvents_OnPrinterTextEventHandler OnPrinterText;

        public virtual extern event _IBaxiCtrlEvents_OnLocalModeEventHandler OnLocalMode;

        public virtual extern event _IBaxiCtrlEvents_OnStatusEventHandler OnStatus;

        public virtual extern event _IBaxiCtrlEvents_OnErrorEventHandler OnError;

        public virtual extern event _IBaxiCtrlEvents_OnSendDataReceivedEventHandler OnSendDataReceived;

        public virtual extern event _IBaxiCtrlEvents_OnRcvB2BEventHandler OnRcvB2B;

        public virtual extern event _IBaxiCtrlEvents_OnStdRspEventHandler OnStdRsp;

        /// <summary>
        /// The V2 events pass their text as a string argument, while OnDisplayText, OnPrinterText
        /// and OnSendDataReceived carry no argument at all.
        /// </summary>
        public virtual extern event _IBaxiCtrlEvents_OnDisplayText_V2EventHandler OnDisplayText_V2;

        public virtual extern event _IBaxiCtrlEvents_OnPrinterText_V2EventHandler OnPrinterText_V2;

        public virtual extern event _IBaxiCtrlEvents_OnSendDataReceived_V2EventHandler OnSendDataReceived_V2;

        public virtual extern event _IBaxiCtrlEvents_OnWarningEventHandler OnWarning;

        public virtual extern event _IBaxiCtrlEvents_OnResetTimerEventHandler OnResetTimer;

        public virtual extern event _IBaxiCtrlEvents_OnJsonReceivedEventHandler OnJsonReceived;
    }
}
