/*
 * Gives .NET code a typed way to call a COM component and turns that component's connection-point
 * callbacks into .NET events. Callers invoke methods through paypointClass or the Ipaypoint and
 * paypoint interfaces, and each call is sent to the COM object by its dispatch ID. When code
 * subscribes to OnReturn or OnStatus, the runtime uses the ComEventInterface attribute on
 * IpaypointEvents_Event to build an IpaypointEvents_EventProvider around the COM object. The
 * provider looks up one connection point only when the first handler is added, advises a new
 * IpaypointEvents_SinkHelper for each handler, and unadvises it when that handler is removed. Each
 * sink passes every COM callback to the one delegate it holds.
 */
namespace PAYPOINTAPILib {
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    /// <summary>
    /// The provider passes this object to Advise, and the COM source then calls its IpaypointEvents
    /// methods. Each instance serves one subscription, so only one of its two delegates is set and
    /// the other stays null.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class IpaypointEvents_SinkHelper : PAYPOINTAPILib.IpaypointEvents {
        /// <summary>
        /// Only the OnReturn add accessor sets this field, so it stays null on sinks created for
        /// OnStatus.
        /// </summary>
        public PAYPOINTAPILib.IpaypointEvents_OnReturnEventHandler m_OnReturnDelegate;
        
        public PAYPOINTAPILib.IpaypointEvents_OnStatusEventHandler m_OnStatusDelegate;
        
        /// <summary>
        /// Advise returns this cookie, and remove passes it back to Unadvise so that only this sink
        /// is detached.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// The connection point calls every advised sink, including those made for OnStatus, whose
        /// return delegate is null. The null check turns those calls into no-ops.
        /// </summary>
        public void OnReturn() {
            if ((this.m_OnReturnDelegate != null)) {
                this.m_OnReturnDelegate();
            }
        }
        
        /// <summary>
        /// Works like OnReturn, but passes statusType on unchanged and ignores the call on sinks
        /// made for OnReturn.
        /// </summary>
        public void OnStatus(short statusType) {
            if ((this.m_OnStatusDelegate != null)) {
                this.m_OnStatusDelegate(statusType);
            }
        }
        
        /// <summary>
        /// The constructor is internal, so only code in this assembly, such as the provider, can
        /// create sinks.
        /// </summary>
        internal IpaypointEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_OnReturnDelegate = null;
            this.m_OnStatusDelegate = null;
        }
    }
    
    internal sealed partial class IpaypointEvents_EventProvider : PAYPOINTAPILib.IpaypointEvents_Event, System.IDisposable {
        /// <summary>
        /// The constructor casts the COM object to this interface. An object that is not a
        /// connection-point container therefore fails with InvalidCastException there, before any
        /// handler is added.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds one entry per live subscription across both events, in the order they were added.
        /// It is null until Init runs and becomes null again after the last removal.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// A null value means no connection point is held, which tells both add accessors to call
        /// Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Runs under the lock, either on the first add or on the first add after the last handler
        /// tore the connection down.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tmp = null;
            // The sixteen bytes must be in the order that Guid(byte[]) expects. Changing any of
            // them makes FindConnectionPoint look up a different interface.
            System.Guid g = new System.Guid(new byte[] {
                                            171,
                                            158,
                                            228,
                                            112,
                                            90,
                                            108,
                                            47,
                                            73,
                                            164,
                                            162,
                                            146,
                                            124,
                                            207,
                                            50,
                                            145,
                                            91});
            // This interface converts a failing HRESULT into an exception. If it throws,
            // m_ConnectionPoint stays null and the next add calls Init again.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref g, out tmp);
            this.m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(tmp));
            // Init starts a fresh list. This does not lose sinks, because the connection point is
            // only null when the list is null or was never created.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        public event PAYPOINTAPILib.IpaypointEvents_OnReturnEventHandler OnReturn {
            add {
                // Locking this one object serializes subscription changes for both events, so
                // Init, Advise and list updates never interleave.
                lock(this) {
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    // Every add creates its own sink and calls Advise, even when the delegate is
                    // the same. A handler added twice runs twice per event and needs two removes.
                    PAYPOINTAPILib.IpaypointEvents_SinkHelper sinkHelper = new PAYPOINTAPILib.IpaypointEvents_SinkHelper();
                    int cookie = 0;
                    // Advise runs before the delegate is stored. If Advise throws, the sink never
                    // joins the list. A callback that arrives before the next line finds a null
                    // delegate and is ignored.
                    this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                    sinkHelper.m_dwCookie = cookie;
                    sinkHelper.m_OnReturnDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock(this) {
                    // A remove before any add, or after a full teardown, finds a null list and
                    // does nothing. Removing a handler that was never added also leaves the state
                    // unchanged.
                    if ((this.m_aEventSinkHelpers != null)) {
                        // The count is read once before the loop. This holds because the loop
                        // breaks right after RemoveAt.
                        int eventCount = this.m_aEventSinkHelpers.Count;
                        int index = 0;
                        for (
                        ; (index < eventCount); index = (index + 1)) {
                            PAYPOINTAPILib.IpaypointEvents_SinkHelper sinkHelper = ((PAYPOINTAPILib.IpaypointEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Delegate Equals compares target and method, so a newly built
                            // delegate for the same method on the same object still matches. Only
                            // the first match is removed.
                            if (((sinkHelper.m_OnReturnDelegate != null) 
                                        && sinkHelper.m_OnReturnDelegate.Equals(value))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // A count of 1 before removal means the list is now empty across
                                // both events. For example, add OnReturn and then OnStatus, giving
                                // a count of 2. Removing OnReturn keeps the connection, and
                                // removing OnStatus then sees a count of 1 and releases it.
                                // Nulling both fields makes the next add call Init.
                                if ((eventCount == 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Works like OnReturn but fills m_OnStatusDelegate. Both events share one connection
        /// point, one list and one teardown rule.
        /// </summary>
        public event PAYPOINTAPILib.IpaypointEvents_OnStatusEventHandler OnStatus {
            add {
                lock(this) {
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    PAYPOINTAPILib.IpaypointEvents_SinkHelper sinkHelper = new PAYPOINTAPILib.IpaypointEvents_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                    sinkHelper.m_dwCookie = cookie;
                    sinkHelper.m_OnStatusDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock(this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int eventCount = this.m_aEventSinkHelpers.Count;
                        int index = 0;
                        for (
                        ; (index < eventCount); index = (index + 1)) {
                            PAYPOINTAPILib.IpaypointEvents_SinkHelper sinkHelper = ((PAYPOINTAPILib.IpaypointEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnStatusDelegate != null) 
                                        && sinkHelper.m_OnStatusDelegate.Equals(value))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((eventCount == 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// The runtime passes in the COM object. Connecting is put off until the first add.
        /// </summary>
        public IpaypointEvents_EventProvider(object connectionPointContainer) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(connectionPointContainer));
        }
        
        public void Dispose() {
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
    /// <summary>
    /// Calls go to the COM object by DispId, not by name or order, so each value must match the
    /// object's dispatch IDs and those in paypointClass. The gaps in the numbering are allowed.
    /// </summary>
    [ComImport()]
    [System.Runtime.InteropServices.Guid("EAE05530-F70B-4A94-93F1-29E3869A1A01")]
    [TypeLibType(((short)(4160)))]
    public interface Ipaypoint {
        
        [DispId(1)]
        int startTestCom();
        
        [DispId(2)]
        int open([In()] [MarshalAs(UnmanagedType.BStr)] string comPort, [In()] int baudrate, [In()] [MarshalAs(UnmanagedType.BStr)] string version, [In()] short protocol, [In()] short logLevel);
        
        [DispId(3)]
        int close();
        
        /// <summary>
        /// Callers that leave out amountVat or amountBonus send 0 for them.
        /// </summary>
        [DispId(4)]
        int startTransaction([In()] short transactionType, [In()] int amountTotal, [In()] int amountPurchase, [In()] short mode, [In()] int amountVat = 0, [In()] int amountBonus = 0);
        
        [DispId(5)]
        int startAdmin([In()] short adminCode);
        
        [DispId(6)]
        int cancelRequest();
        
        [DispId(7)]
        int setManualCardData([In()] [MarshalAs(UnmanagedType.BStr)] string cardData);
        
        [DispId(8)]
        int setEcrId([In()] [MarshalAs(UnmanagedType.BStr)] string ecrId);
        
        [DispId(9)]
        int setCashierId([In()] [MarshalAs(UnmanagedType.BStr)] string cashierId);
        
        [DispId(10)]
        int setEcrReceiptNum([In()] [MarshalAs(UnmanagedType.BStr)] string receiptNum);
        
        [DispId(11)]
        int setEcrTransactionId([In()] int transactionId);
        
        [DispId(12)]
        int setEcrLanguage([In()] short language);
        
        [DispId(13)]
        int setTransactionData([In()] [MarshalAs(UnmanagedType.BStr)] string data, [In()] short dataType = 0);
        
        [DispId(25)]
        int setOptConfig([In()] int bitmap);
        
        [DispId(26)]
        int setPrintWidth([In()] short width);
        
        /// <summary>
        /// This setter, setTransLogOperId and setMultiBaxNumber return void, so they give no int
        /// result. The other methods return the int that the COM object produces.
        /// </summary>
        [DispId(34)]
        void setEcrMaxPrintSize([In()] short maxPrintSize);

        [DispId(35)]
        int setHomeDirectory([In()] [MarshalAs(UnmanagedType.BStr)] string homeDirectory);

        /// <summary>
        /// Without an explicit In attribute, a by-value string is still marshaled in as a BSTR
        /// only.
        /// </summary>
        [DispId(36)]
        void setTransLogOperId([MarshalAs(UnmanagedType.BStr)] string operId);
        
        [DispId(37)]
        void setMultiBaxNumber([MarshalAs(UnmanagedType.BStr)] string baxNumber);
        
    }
    
    /// <summary>
    /// This is the outgoing interface. The sink helper implements it, and the COM source calls it
    /// through DispIds 1 and 2. PreserveSig keeps these void signatures as they are, with no
    /// HRESULT-to-exception translation.
    /// </summary>
    [ComImport()]
    [TypeLibType(((short)(4096)))]
    [InterfaceType(2)]
    [System.Runtime.InteropServices.Guid("70E49EAB-6C5A-492F-A4A2-927CCF32915B")]
    public interface IpaypointEvents {
        
        [PreserveSig()]
        [DispId(1)]
        void OnReturn();
        
        [PreserveSig()]
        [DispId(2)]
        void OnStatus(short statusType);
    }

    /// <summary>
    /// The runtime creates the COM object from the Guid and sends each extern InternalCall member
    /// to it. The DispIds repeat those of Ipaypoint. ComSourceInterfaces names IpaypointEvents, and
    /// the double null ends that list.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport()]
    [ComSourceInterfaces("PAYPOINTAPILib.IpaypointEvents\0\0")]
    [System.Runtime.InteropServices.Guid("242E2E91-8ACD-41D9-B647-3848406BF846")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class paypointClass : IpaypointEvents_Event, Ipaypoint, PAYPOINTAPILib.paypoint 
    {
        [DispId(1)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int startTestCom();
        
        [DispId(2)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int open([In()] [MarshalAs(UnmanagedType.BStr)] string comPort, [In()] int baudrate, [In()] [MarshalAs(UnmanagedType.BStr)] string version, [In()] short protocol, [In()] short logLevel);
        
        [DispId(3)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int close();
        
        [DispId(4)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int startTransaction([In()] short transactionType, [In()] int amountTotal, [In()] int amountPurchase, [In()] short mode, [In()] int amountVat = 0, [In()] int amountBonus = 0);
        
        [DispId(5)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int startAdmin([In()] short adminCode);
        
        [DispId(6)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int cancelRequest();
        
        [DispId(7)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int setManualCardData([In()] [MarshalAs(UnmanagedType.BStr)] string cardData);
        
        [DispId(8)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int setEcrId([In()] [MarshalAs(UnmanagedType.BStr)] string ecrId);
        
        [DispId(9)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int setCashierId([In()] [MarshalAs(UnmanagedType.BStr)] string cashierId);
        
        [DispId(10)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int setEcrReceiptNum([In()] [MarshalAs(UnmanagedType.BStr)] string receiptNum);

        [DispId(11)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int setEcrTransactionId([In()] int transactionId);
        
        [DispId(12)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int setEcrLanguage([In()] short language);

        [DispId(13)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int setTransactionData([In()] [MarshalAs(UnmanagedType.BStr)] string data, [In()] short dataType = 0);

        [DispId(25)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int setOptConfig([In()] int bitmap);
        
        [DispId(26)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int setPrintWidth([In()] short width);
        
        [DispId(34)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void setEcrMaxPrintSize([In()] short maxPrintSize);

        [DispId(35)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int setHomeDirectory([In()] [MarshalAs(UnmanagedType.BStr)] string homeDirectory);

        [DispId(36)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void setTransLogOperId([MarshalAs(UnmanagedType.BStr)] string operId);

        [DispId(37)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void setMultiBaxNumber([MarshalAs(UnmanagedType.BStr)] string baxNumber);

        /// <summary>
        /// Adding or removing a handler on these events goes through IpaypointEvents_Event to the
        /// event provider.
        /// </summary>
        public virtual extern event PAYPOINTAPILib.IpaypointEvents_OnReturnEventHandler OnReturn;

        public virtual extern event PAYPOINTAPILib.IpaypointEvents_OnStatusEventHandler OnStatus;
    }
    
    /// <summary>
    /// Adds no members beyond Ipaypoint.
    /// </summary>
    public interface paypoint : PAYPOINTAPILib.Ipaypoint {
    }
    
    /// <summary>
    /// ComVisible(false) keeps the delegates out of COM. Their signatures must match the sink
    /// methods that invoke them.
    /// </summary>
    [ComVisible(false)]
    public delegate void IpaypointEvents_OnReturnEventHandler();
    
    [ComVisible(false)]
    public delegate void IpaypointEvents_OnStatusEventHandler(short statusType);
    
    /// <summary>
    /// Pairs the source interface with the provider type. On the first add or remove against a COM
    /// object, the runtime builds an IpaypointEvents_EventProvider for that object.
    /// </summary>
    [ComEventInterface(typeof(PAYPOINTAPILib.IpaypointEvents), typeof(PAYPOINTAPILib.IpaypointEvents_EventProvider))]
    public interface IpaypointEvents_Event {
        
        event PAYPOINTAPILib.IpaypointEvents_OnReturnEventHandler OnReturn;
        
        event PAYPOINTAPILib.IpaypointEvents_OnStatusEventHandler OnStatus;
    }
}
