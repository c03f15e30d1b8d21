using System.Runtime.InteropServices;

namespace BAXILib
{
    /// <summary>
    /// Source (event) interface of the control. Its Guid is the one the event provider's Init asks
    /// the connection point container for; the event DispIds are in no file and are left to the
    /// runtime's defaults.
    /// </summary>
    [ComImport]
    [Guid("A299CCFB-5BED-41DB-9EC4-28BF43DA98C5")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _IBaxiCtrlEvents
    {
        [PreserveSig] void OnDisplayText();
        [PreserveSig] void OnPrinterText();
        [PreserveSig] void OnLocalMode(short lCommand, short lValue);
        [PreserveSig] void OnStatus(short lCommand);
        [PreserveSig] void OnError();
        [PreserveSig] void OnSendDataReceived();
        [PreserveSig] void OnRcvB2B();
        [PreserveSig] void OnStdRsp([MarshalAs(UnmanagedType.BStr)] string strResponeString);
        [PreserveSig] void OnDisplayText_V2([MarshalAs(UnmanagedType.BStr)] string strDisplayText);
        [PreserveSig] void OnPrinterText_V2([MarshalAs(UnmanagedType.BStr)] string strPrintText);
        [PreserveSig] void OnSendDataReceived_V2([MarshalAs(UnmanagedType.BStr)] string strWarning);
        [PreserveSig] void OnWarning(int i, [MarshalAs(UnmanagedType.BStr)] string bstrDev, [MarshalAs(UnmanagedType.BStr)] string bstrText);
        [PreserveSig] void OnResetTimer(short lTimeout);
        [PreserveSig] void OnJsonReceived([MarshalAs(UnmanagedType.BStr)] string strJson);
    }

    /// <summary>
    /// Handler types of the control's events, shaped as the sink helper calls them.
    /// </summary>
    [ComVisible(false)] public delegate void _IBaxiCtrlEvents_OnDisplayTextEventHandler();
    [ComVisible(false)] public delegate void _IBaxiCtrlEvents_OnPrinterTextEventHandler();
    [ComVisible(false)] public delegate void _IBaxiCtrlEvents_OnLocalModeEventHandler(short lCommand, short lValue);
    [ComVisible(false)] public delegate void _IBaxiCtrlEvents_OnStatusEventHandler(short lCommand);
    [ComVisible(false)] public delegate void _IBaxiCtrlEvents_OnErrorEventHandler();
    [ComVisible(false)] public delegate void _IBaxiCtrlEvents_OnSendDataReceivedEventHandler();
    [ComVisible(false)] public delegate void _IBaxiCtrlEvents_OnRcvB2BEventHandler();
    [ComVisible(false)] public delegate void _IBaxiCtrlEvents_OnStdRspEventHandler(string strResponeString);
    [ComVisible(false)] public delegate void _IBaxiCtrlEvents_OnDisplayText_V2EventHandler(string strDisplayText);
    [ComVisible(false)] public delegate void _IBaxiCtrlEvents_OnPrinterText_V2EventHandler(string strPrintText);
    [ComVisible(false)] public delegate void _IBaxiCtrlEvents_OnSendDataReceived_V2EventHandler(string strWarning);
    [ComVisible(false)] public delegate void _IBaxiCtrlEvents_OnWarningEventHandler(int i, string bstrDev, string bstrText);
    [ComVisible(false)] public delegate void _IBaxiCtrlEvents_OnResetTimerEventHandler(short lTimeout);
    [ComVisible(false)] public delegate void _IBaxiCtrlEvents_OnJsonReceivedEventHandler(string strJson);

    /// <summary>
    /// .NET event view of _IBaxiCtrlEvents; subscribing on the coclass makes the runtime create
    /// _IBaxiCtrlEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [ComEventInterface(typeof(_IBaxiCtrlEvents), typeof(_IBaxiCtrlEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IBaxiCtrlEvents_Event
    {
        event _IBaxiCtrlEvents_OnDisplayTextEventHandler OnDisplayText;
        event _IBaxiCtrlEvents_OnPrinterTextEventHandler OnPrinterText;
        event _IBaxiCtrlEvents_OnLocalModeEventHandler OnLocalMode;
        event _IBaxiCtrlEvents_OnStatusEventHandler OnStatus;
        event _IBaxiCtrlEvents_OnErrorEventHandler OnError;
        event _IBaxiCtrlEvents_OnSendDataReceivedEventHandler OnSendDataReceived;
        event _IBaxiCtrlEvents_OnRcvB2BEventHandler OnRcvB2B;
        event _IBaxiCtrlEvents_OnStdRspEventHandler OnStdRsp;
        event _IBaxiCtrlEvents_OnDisplayText_V2EventHandler OnDisplayText_V2;
        event _IBaxiCtrlEvents_OnPrinterText_V2EventHandler OnPrinterText_V2;
        event _IBaxiCtrlEvents_OnSendDataReceived_V2EventHandler OnSendDataReceived_V2;
        event _IBaxiCtrlEvents_OnWarningEventHandler OnWarning;
        event _IBaxiCtrlEvents_OnResetTimerEventHandler OnResetTimer;
        event _IBaxiCtrlEvents_OnJsonReceivedEventHandler OnJsonReceived;
    }

    /// <summary>
    /// The control's default interface with its events; new BaxiCtrl() creates BaxiCtrlClass.
    /// </summary>
    [ComImport]
    [Guid("B27DFD81-E8FD-4D87-B8C8-042FF7DB0435")]
    [CoClass(typeof(BaxiCtrlClass))]
    public interface BaxiCtrl : IBaxiCtrl, _IBaxiCtrlEvents_Event
    {
    }

    /// <summary>
    /// The hidden Kick* members BaxiCtrlClass carries; each makes the control raise the event of
    /// its name. Its Guid is in no file, so it is no COM interface here.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IBaxiInternal
    {
        void KickOnDisplayText();
        void KickOnPrintText();
        void KickOnLocalMode();
        void KickOnError();
        void KickOnSendDataReceived();
        void KickOnRcvB2B();
        void KickOnStdRsp();
        void KickOnWarning();
        void KickOnResetTimer(short timeVal);
        void KickOnJsonReceived();
    }
}
