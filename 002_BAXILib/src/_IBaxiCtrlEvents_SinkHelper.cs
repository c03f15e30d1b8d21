/*
 * Receives callbacks through the _IBaxiCtrlEvents interface and passes each one on to a matching
 * .NET delegate. The sink keeps one public delegate field per callback method. Code in the same
 * assembly creates it, assigns the fields it needs, and each later callback invokes its field with
 * unchanged arguments. A callback whose field is still null returns without doing anything, so an
 * unassigned event is dropped silently.
 */
namespace BAXILib {
    /// <summary>
    ///  This class is used to provide the in-proc source interface COM callbacks.
    ///  </summary>
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _IBaxiCtrlEvents_SinkHelper : _IBaxiCtrlEvents {
        
        /// <summary>
        /// Each delegate field pairs with the callback method of the same event name. Because the
        /// fields are public and hold delegates, several handlers can be combined into one field,
        /// and invoking it runs each of them in order.
        /// </summary>
        public _IBaxiCtrlEvents_OnDisplayTextEventHandler m_OnDisplayTextDelegate;
        
        public _IBaxiCtrlEvents_OnPrinterTextEventHandler m_OnPrinterTextDelegate;
        
        public _IBaxiCtrlEvents_OnLocalModeEventHandler m_OnLocalModeDelegate;
        
        public _IBaxiCtrlEvents_OnStatusEventHandler m_OnStatusDelegate;
        
        public _IBaxiCtrlEvents_OnErrorEventHandler m_OnErrorDelegate;
        
        public _IBaxiCtrlEvents_OnSendDataReceivedEventHandler m_OnSendDataReceivedDelegate;
        
        public _IBaxiCtrlEvents_OnRcvB2BEventHandler m_OnRcvB2BDelegate;
        
        public _IBaxiCtrlEvents_OnStdRspEventHandler m_OnStdRspDelegate;
        
        public _IBaxiCtrlEvents_OnDisplayText_V2EventHandler m_OnDisplayText_V2Delegate;
        
        public _IBaxiCtrlEvents_OnPrinterText_V2EventHandler m_OnPrinterText_V2Delegate;
        
        public _IBaxiCtrlEvents_OnSendDataReceived_V2EventHandler m_OnSendDataReceived_V2Delegate;
        
        public _IBaxiCtrlEvents_OnWarningEventHandler m_OnWarningDelegate;
        
        public _IBaxiCtrlEvents_OnResetTimerEventHandler m_OnResetTimerDelegate;
        
        public _IBaxiCtrlEvents_OnJsonReceivedEventHandler m_OnJsonReceivedDelegate;
        
        /// <summary>
        /// Set to 0 by the constructor; no member of this class reads or changes it afterwards.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Internal, so only code in this assembly can create a sink. Every delegate starts out
        /// null, so no callback does anything until a field is assigned.
        /// </summary>
        internal _IBaxiCtrlEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_OnDisplayTextDelegate = null;
            this.m_OnPrinterTextDelegate = null;
            this.m_OnLocalModeDelegate = null;
            this.m_OnStatusDelegate = null;
            this.m_OnErrorDelegate = null;
            this.m_OnSendDataReceivedDelegate = null;
            this.m_OnRcvB2BDelegate = null;
            this.m_OnStdRspDelegate = null;
            this.m_OnDisplayText_V2Delegate = null;
            this.m_OnPrinterText_V2Delegate = null;
            this.m_OnSendDataReceived_V2Delegate = null;
            this.m_OnWarningDelegate = null;
            this.m_OnResetTimerDelegate = null;
            this.m_OnJsonReceivedDelegate = null;
        }
        
        /// <summary>
        /// Callbacks with no parameters only signal that the event happened; any exception thrown
        /// by a handler goes back to the caller of this method.
        /// </summary>
        public void OnDisplayText() {
            if ((this.m_OnDisplayTextDelegate != null)) {
                this.m_OnDisplayTextDelegate();
            }
        }
        
        public void OnPrinterText() {
            if ((this.m_OnPrinterTextDelegate != null)) {
                this.m_OnPrinterTextDelegate();
            }
        }
        
        /// <summary>
        /// Both short values are passed through unchanged, so the handler gets exactly what the
        /// caller sent.
        /// </summary>
        public void OnLocalMode(short lCommand, short lValue) {
            if ((this.m_OnLocalModeDelegate != null)) {
                this.m_OnLocalModeDelegate(lCommand, lValue);
            }
        }
        
        public void OnStatus(short lCommand) {
            if ((this.m_OnStatusDelegate != null)) {
                this.m_OnStatusDelegate(lCommand);
            }
        }
        
        public void OnError() {
            if ((this.m_OnErrorDelegate != null)) {
                this.m_OnErrorDelegate();
            }
        }
        
        public void OnSendDataReceived() {
            if ((this.m_OnSendDataReceivedDelegate != null)) {
                this.m_OnSendDataReceivedDelegate();
            }
        }
        
        public void OnRcvB2B() {
            if ((this.m_OnRcvB2BDelegate != null)) {
                this.m_OnRcvB2BDelegate();
            }
        }
        
        /// <summary>
        /// The string is forwarded as is, including null or empty values; no checking happens here.
        /// </summary>
        public void OnStdRsp(string strResponeString) {
            if ((this.m_OnStdRspDelegate != null)) {
                this.m_OnStdRspDelegate(strResponeString);
            }
        }
        
        public void OnDisplayText_V2(string strDisplayText) {
            if ((this.m_OnDisplayText_V2Delegate != null)) {
                this.m_OnDisplayText_V2Delegate(strDisplayText);
            }
        }
        
        public void OnPrinterText_V2(string strPrintText) {
            if ((this.m_OnPrinterText_V2Delegate != null)) {
                this.m_OnPrinterText_V2Delegate(strPrintText);
            }
        }
        
        public void OnSendDataReceived_V2(string strWarning) {
            if ((this.m_OnSendDataReceived_V2Delegate != null)) {
                this.m_OnSendDataReceived_V2Delegate(strWarning);
            }
        }
        
        /// <summary>
        /// Forwards the int and both strings in the same order they arrive.
        /// </summary>
        public void OnWarning(int i, string bstrDev, string bstrText) {
            if ((this.m_OnWarningDelegate != null)) {
                this.m_OnWarningDelegate(i, bstrDev, bstrText);
            }
        }
        
        /// <summary>
        /// The short timeout is handed to the handler unchanged; this class does not interpret it.
        /// </summary>
        public void OnResetTimer(short lTimeout) {
            if ((this.m_OnResetTimerDelegate != null)) {
                this.m_OnResetTimerDelegate(lTimeout);
            }
        }
        
        /// <summary>
        /// Like the other string callbacks, this one forwards the text without parsing it.
        /// </summary>
        public void OnJsonReceived(string strJson) {
            if ((this.m_OnJsonReceivedDelegate != null)) {
                this.m_OnJsonReceivedDelegate(strJson);
            }
        }
    }
}
