/*
 * Bridges .NET event subscriptions to the COM connection-point protocol for one outgoing event
 * interface of a COM object. The constructor keeps the object as an IConnectionPointContainer. The
 * first add_ call runs Init, which looks up the connection point for that interface and creates
 * the shared list of sink helpers. Every add_ method advises a fresh _IBaxiCtrlEvents_SinkHelper
 * that holds one delegate, and records its cookie. Every remove_ method finds the first helper
 * whose delegate field for that event equals the handler, unadvises it and drops it. When the last
 * helper of any kind goes, the connection point is released and both fields go back to null, so a
 * later add_ starts over through Init, with every add and remove serialized by a lock on the
 * provider instance.
 */
namespace BAXILib
{
    /// <summary>
    /// BaxiControl Event Provider
    /// </summary>
    internal sealed partial class _IBaxiCtrlEvents_EventProvider : _IBaxiCtrlEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Set once by the constructor and never cleared. Init asks it for the connection point
        /// each time the provider goes from no subscribers to one.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per successful add_ call, in subscription order, for every event
        /// type together. It is null before the first add_ and again after the last remove_, always
        /// in step with m_ConnectionPoint.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means there is no live subscription. The add_ methods test this field, not the
        /// list, to decide whether Init must run.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Runs only from the add_ methods, while m_ConnectionPoint is null and the lock is held.
        /// If FindConnectionPoint throws, neither field is changed, so the next add_ call simply
        /// tries again.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            // The 16 bytes are read in the byte order the Guid(byte[]) constructor defines and
            // identify the outgoing event interface whose connection point is requested. They must
            // match that interface exactly or the lookup fails.
            System.Guid gEvent = new System.Guid(new byte[]{
																				 (byte)0xfb, (byte)0xcc,
																				 (byte)0x99, (byte)0xa2,
																				 (byte)0xed, (byte)0x5b,
																				 (byte)0xdb, (byte)0x41,
																				 (byte)0x9e, (byte)0xc4,
																				 (byte)0x28, (byte)0xbf,
																				 (byte)0x43, (byte)0xda,
																				 (byte)0x98, (byte)0xc5});

            // Through the ComTypes interface, a failing HRESULT comes back as an exception rather
            // than as a null out value. One such case is a container with no connection point for
            // this interface.
            m_ConnectionPointContainer.FindConnectionPoint(ref gEvent, out pCP);
            m_ConnectionPoint = pCP;
            // The list is created empty here. No list from an earlier subscription period can
            // survive, because the remove_ methods null it together with the connection point.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Adds a new Event listener for event DisplayText
        /// </summary>
        public void add_OnDisplayText(_IBaxiCtrlEvents_OnDisplayTextEventHandler Handler)
        {
            // Locking on the instance serializes every add_ and remove_ call, so two of them never
            // change Init's results, the list or the connection point at the same time.
            lock (this)
            {
                // Setup is lazy: only the first subscriber after construction, or after a full
                // teardown, pays for the connection-point lookup.
                if (null == m_ConnectionPoint) Init();
                _IBaxiCtrlEvents_SinkHelper wrapper = new _IBaxiCtrlEvents_SinkHelper();
                int cookie = 0;
                // Each add_ call advises its own helper, even for a handler that is already
                // subscribed. Adding the same handler twice therefore gives two helpers, two
                // cookies and two callbacks per event. If Advise throws, nothing is added to the
                // list.
                m_ConnectionPoint.Advise(wrapper, out cookie);
                // The cookie is the only way to undo this Advise later, so it travels with the
                // helper that the remove_ methods search.
                wrapper.m_dwCookie = cookie;
                wrapper.m_OnDisplayTextDelegate = Handler;
                // This helper gets only the delegate for this event type; its other delegate
                // fields are not assigned here. That is what lets the remove_ methods tell event
                // types apart in the shared list.
                m_aEventSinkHelpers.Add(wrapper);
            }
        }

        /// <summary>
        /// Removes a Event listener for event DisplayText
        /// </summary>
        public void remove_OnDisplayText(_IBaxiCtrlEvents_OnDisplayTextEventHandler Handler)
        {
            lock (this)
            {
                // When no subscription of any kind exists, removing is a quiet no-op. The same
                // holds further down when no helper matches.
                if (null == m_aEventSinkHelpers) return;
                // The count is read before any removal, so after RemoveAt it still gives the size
                // the list had. A value of 1 therefore means the list is now empty.
                int helperCount = m_aEventSinkHelpers.Count;
                // The scan starts at index 0, so the first matching helper is the oldest
                // subscription of this handler for this event.
                for (int index = 0; index < helperCount; ++index)
                {
                    _IBaxiCtrlEvents_SinkHelper wrapper = (_IBaxiCtrlEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                    // Helpers made for other events have a null field here and are skipped.
                    // Delegate equality compares target and method, so a new delegate built from
                    // the same method and object still matches. A null handler never matches,
                    // because null fields are skipped first.
                    if ((null != wrapper.m_OnDisplayTextDelegate) && (wrapper.m_OnDisplayTextDelegate.Equals(Handler)))
                    {
                        // Removing by index inside the loop works only because the loop breaks
                        // right afterwards. Every later helper's index shifts down by one.
                        m_aEventSinkHelpers.RemoveAt(index);
                        // Unadvise with the stored cookie ends this helper's registration with the
                        // COM object's connection point.
                        m_ConnectionPoint.Unadvise(wrapper.m_dwCookie);

                        // Example: with two helpers, one for DisplayText and one for Status,
                        // removing the DisplayText handler sees helperCount 2 and keeps the
                        // connection point. The later Status removal sees 1 and tears everything
                        // down.
                        if (1 >= helperCount)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        // Each call removes at most one helper, so a handler added twice needs two
                        // remove_ calls. Example: adding H twice gives [h1, h2]. The first remove
                        // drops h1 with helperCount 2; the second drops h2 with helperCount 1 and
                        // releases the connection point.
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Adds a new Event listener for event PrinterText
        /// </summary>
        public void add_OnPrinterText(_IBaxiCtrlEvents_OnPrinterTextEventHandler Handler)
        {
            lock (this)
            {
                if (null == m_ConnectionPoint) Init();
                _IBaxiCtrlEvents_SinkHelper wrapper = new _IBaxiCtrlEvents_SinkHelper();
                int cookie = 0;
                // PrinterText subscriptions share the single connection point and helper list with
                // every other event type; they do not get their own.
                m_ConnectionPoint.Advise(wrapper, out cookie);
                wrapper.m_dwCookie = cookie;
                wrapper.m_OnPrinterTextDelegate = Handler;
                m_aEventSinkHelpers.Add(wrapper);
            }
        }

        /// <summary>
        /// Removes a Event listener for event PrinterText
        /// </summary>
        public void remove_OnPrinterText(_IBaxiCtrlEvents_OnPrinterTextEventHandler Handler)
        {
            lock (this)
            {
                if (null == m_aEventSinkHelpers) return;
                int helperCount = m_aEventSinkHelpers.Count;
                for (int index = 0; index < helperCount; ++index)
                {
                    _IBaxiCtrlEvents_SinkHelper wrapper = (_IBaxiCtrlEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                    // Only helpers created by add_OnPrinterText have this field set, so the scan
                    // ignores helpers made for any other event.
                    if ((null != wrapper.m_OnPrinterTextDelegate) && (wrapper.m_OnPrinterTextDelegate.Equals(Handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(wrapper.m_dwCookie);

                        // The teardown counts helpers of every event type, so the connection point
                        // stays alive while any other subscription remains, not only PrinterText
                        // ones.
                        if (1 >= helperCount)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Adds a new Event listener for event LocalMode
        /// </summary>
        public void add_OnLocalMode(_IBaxiCtrlEvents_OnLocalModeEventHandler Handler)
        {
            lock (this)
            {
                // Init can run here only when no event of any type has a subscriber, since any
                // live helper keeps m_ConnectionPoint non-null.
                if (null == m_ConnectionPoint) Init();
                _IBaxiCtrlEvents_SinkHelper wrapper = new _IBaxiCtrlEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(wrapper, out cookie);
                wrapper.m_dwCookie = cookie;
                wrapper.m_OnLocalModeDelegate = Handler;
                m_aEventSinkHelpers.Add(wrapper);
            }
        }

        /// <summary>
        /// Removes a Event listener for event LocalMode
        /// </summary>
        public void remove_OnLocalMode(_IBaxiCtrlEvents_OnLocalModeEventHandler Handler)
        {
            lock (this)
            {
                if (null == m_aEventSinkHelpers) return;
                int helperCount = m_aEventSinkHelpers.Count;
                for (int index = 0; index < helperCount; ++index)
                {
                    _IBaxiCtrlEvents_SinkHelper wrapper = (_IBaxiCtrlEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                    if ((null != wrapper.m_OnLocalModeDelegate) && (wrapper.m_OnLocalModeDelegate.Equals(Handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        // When this is the only helper, Unadvise still runs before the release
                        // just below, so the connection point is valid for it.
                        m_ConnectionPoint.Unadvise(wrapper.m_dwCookie);

                        if (1 >= helperCount)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Adds a new Event listener for event Status
        /// </summary>
        public void add_OnStatus(_IBaxiCtrlEvents_OnStatusEventHandler Handler)
        {
            lock (this)
            {
                // After a teardown by any remove_ method this test is true again, and a fresh
                // connection point and an empty list are obtained.
                if (null == m_ConnectionPoint) Init();
                _IBaxiCtrlEvents_SinkHelper wrapper = new _IBaxiCtrlEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(wrapper, out cookie);
                wrapper.m_dwCookie = cookie;
                wrapper.m_OnStatusDelegate = Handler;
                m_aEventSinkHelpers.Add(wrapper);
            }
        }

        /// <summary>
        /// Removes a Event listener for event Status
        /// </summary>
        public void remove_OnStatus(_IBaxiCtrlEvents_OnStatusEventHandler Handler)
        {
            lock (this)
            {
                if (null == m_aEventSinkHelpers) return;
                int helperCount = m_aEventSinkHelpers.Count;
                for (int index = 0; index < helperCount; ++index)
                {
                    _IBaxiCtrlEvents_SinkHelper wrapper = (_IBaxiCtrlEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                    // A handler added through add_OnStatus can only be taken off here. Each
                    // remove_ method takes its own delegate type, so passing this handler to
                    // another one would not compile.
                    if ((null != wrapper.m_OnStatusDelegate) && (wrapper.m_OnStatusDelegate.Equals(Handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(wrapper.m_dwCookie);

                        if (1 >= helperCount)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Adds a new Event listener for event Error
        /// </summary>
        public void add_OnError(_IBaxiCtrlEvents_OnErrorEventHandler Handler)
        {
            lock (this)
            {
                if (null == m_ConnectionPoint) Init();
                _IBaxiCtrlEvents_SinkHelper wrapper = new _IBaxiCtrlEvents_SinkHelper();
                int cookie = 0;
                // The cookie of an Error subscription is stored beside its handler so that
                // remove_OnError can give the same value back to Unadvise.
                m_ConnectionPoint.Advise(wrapper, out cookie);
                wrapper.m_dwCookie = cookie;
                wrapper.m_OnErrorDelegate = Handler;
                m_aEventSinkHelpers.Add(wrapper);
            }
        }

        /// <summary>
        /// Removes a Event listener for event Error
        /// </summary>
        public void remove_OnError(_IBaxiCtrlEvents_OnErrorEventHandler Handler)
        {
            lock (this)
            {
                // This check stops the Count read below from running on a null list, both before
                // the first subscriber and after a full teardown.
                if (null == m_aEventSinkHelpers) return;
                int helperCount = m_aEventSinkHelpers.Count;
                for (int index = 0; index < helperCount; ++index)
                {
                    _IBaxiCtrlEvents_SinkHelper wrapper = (_IBaxiCtrlEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                    if ((null != wrapper.m_OnErrorDelegate) && (wrapper.m_OnErrorDelegate.Equals(Handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(wrapper.m_dwCookie);

                        if (1 >= helperCount)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Adds a new Event listener for event SendDataReceived
        /// </summary>
        public void add_OnSendDataReceived(_IBaxiCtrlEvents_OnSendDataReceivedEventHandler Handler)
        {
            lock (this)
            {
                // The lazy lookup is repeated in every add_ method, so whichever event is
                // subscribed first triggers it.
                if (null == m_ConnectionPoint) Init();
                _IBaxiCtrlEvents_SinkHelper wrapper = new _IBaxiCtrlEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(wrapper, out cookie);
                wrapper.m_dwCookie = cookie;
                wrapper.m_OnSendDataReceivedDelegate = Handler;
                m_aEventSinkHelpers.Add(wrapper);
            }
        }

        /// <summary>
        /// Removes a Event listener for event SendDataReceived
        /// </summary>
        public void remove_OnSendDataReceived(_IBaxiCtrlEvents_OnSendDataReceivedEventHandler Handler)
        {
            lock (this)
            {
                if (null == m_aEventSinkHelpers) return;
                int helperCount = m_aEventSinkHelpers.Count;
                for (int index = 0; index < helperCount; ++index)
                {
                    _IBaxiCtrlEvents_SinkHelper wrapper = (_IBaxiCtrlEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                    // On a multicast delegate, Equals compares the whole invocation list. A
                    // combined delegate therefore matches only a helper that was added with an
                    // equal combination, not one of its parts.
                    if ((null != wrapper.m_OnSendDataReceivedDelegate) && (wrapper.m_OnSendDataReceivedDelegate.Equals(Handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(wrapper.m_dwCookie);

                        if (1 >= helperCount)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Adds a new Event listener for event RcvB2B
        /// </summary>
        public void add_OnRcvB2B(_IBaxiCtrlEvents_OnRcvB2BEventHandler Handler)
        {
            lock (this)
            {
                // Every RcvB2B subscriber is advised as a separate sink, each with its own cookie,
                // rather than being combined into one existing helper.
                if (null == m_ConnectionPoint) Init();
                _IBaxiCtrlEvents_SinkHelper wrapper = new _IBaxiCtrlEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(wrapper, out cookie);
                wrapper.m_dwCookie = cookie;
                wrapper.m_OnRcvB2BDelegate = Handler;
                m_aEventSinkHelpers.Add(wrapper);
            }
        }

        /// <summary>
        /// Removes a Event listener for event RcvB2B
        /// </summary>
        public void remove_OnRcvB2B(_IBaxiCtrlEvents_OnRcvB2BEventHandler Handler)
        {
            lock (this)
            {
                if (null == m_aEventSinkHelpers) return;
                int helperCount = m_aEventSinkHelpers.Count;
                for (int index = 0; index < helperCount; ++index)
                {
                    _IBaxiCtrlEvents_SinkHelper wrapper = (_IBaxiCtrlEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                    if ((null != wrapper.m_OnRcvB2BDelegate) && (wrapper.m_OnRcvB2BDelegate.Equals(Handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(wrapper.m_dwCookie);

                        if (1 >= helperCount)
                        {
                            // ReleaseComObject lowers the runtime wrapper's reference count on the
                            // connection point. The field is nulled right after so that no later
                            // call goes through the released wrapper.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Adds a new Event listener for event StdRsp
        /// </summary>
        public void add_OnStdRsp(_IBaxiCtrlEvents_OnStdRspEventHandler Handler)
        {
            lock (this)
            {
                // A StdRsp subscription, like the rest, goes through the same shared connection
                // point, found by whichever add_ ran first.
                if (null == m_ConnectionPoint) Init();
                _IBaxiCtrlEvents_SinkHelper wrapper = new _IBaxiCtrlEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(wrapper, out cookie);
                wrapper.m_dwCookie = cookie;
                wrapper.m_OnStdRspDelegate = Handler;
                m_aEventSinkHelpers.Add(wrapper);
            }
        }

        /// <summary>
        /// Removes a Event listener for event StdRsp
        /// </summary>
        public void remove_OnStdRsp(_IBaxiCtrlEvents_OnStdRspEventHandler Handler)
        {
            lock (this)
            {
                if (null == m_aEventSinkHelpers) return;
                int helperCount = m_aEventSinkHelpers.Count;
                for (int index = 0; index < helperCount; ++index)
                {
                    _IBaxiCtrlEvents_SinkHelper wrapper = (_IBaxiCtrlEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                    // StdRsp helpers sit in the same list as all other helpers, so the scan may
                    // pass helpers of other event types before it reaches a match.
                    if ((null != wrapper.m_OnStdRspDelegate) && (wrapper.m_OnStdRspDelegate.Equals(Handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(wrapper.m_dwCookie);

                        if (1 >= helperCount)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Adds a new Event listener for event DisplayText_V2
        /// </summary>
        public void add_OnDisplayText_V2(_IBaxiCtrlEvents_OnDisplayText_V2EventHandler Handler)
        {
            lock (this)
            {
                // DisplayText_V2 is handled independently of DisplayText: it has its own delegate
                // field, so subscribing to one does not subscribe to the other.
                if (null == m_ConnectionPoint) Init();
                _IBaxiCtrlEvents_SinkHelper wrapper = new _IBaxiCtrlEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(wrapper, out cookie);
                wrapper.m_dwCookie = cookie;
                wrapper.m_OnDisplayText_V2Delegate = Handler;
                m_aEventSinkHelpers.Add(wrapper);
            }
        }

        /// <summary>
        /// Removes a Event listener for event DisplayText_V2
        /// </summary>
        public void remove_OnDisplayText_V2(_IBaxiCtrlEvents_OnDisplayText_V2EventHandler Handler)
        {
            lock (this)
            {
                if (null == m_aEventSinkHelpers) return;
                int helperCount = m_aEventSinkHelpers.Count;
                for (int index = 0; index < helperCount; ++index)
                {
                    _IBaxiCtrlEvents_SinkHelper wrapper = (_IBaxiCtrlEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                    if ((null != wrapper.m_OnDisplayText_V2Delegate) && (wrapper.m_OnDisplayText_V2Delegate.Equals(Handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(wrapper.m_dwCookie);

                        // Nulling the list together with the connection point keeps the two fields
                        // in step. That is why the add_ methods only need to test
                        // m_ConnectionPoint.
                        if (1 >= helperCount)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Adds a new Event listener for event PrinterText_V2
        /// </summary>
        public void add_OnPrinterText_V2(_IBaxiCtrlEvents_OnPrinterText_V2EventHandler Handler)
        {
            lock (this)
            {
                // Once a connection point exists, adding a PrinterText_V2 handler costs one Advise
                // and one list entry, with no further lookup.
                if (null == m_ConnectionPoint) Init();
                _IBaxiCtrlEvents_SinkHelper wrapper = new _IBaxiCtrlEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(wrapper, out cookie);
                wrapper.m_dwCookie = cookie;
                wrapper.m_OnPrinterText_V2Delegate = Handler;
                m_aEventSinkHelpers.Add(wrapper);
            }
        }

        /// <summary>
        /// Removes a Event listener for event PrinterText_V2
        /// </summary>
        public void remove_OnPrinterText_V2(_IBaxiCtrlEvents_OnPrinterText_V2EventHandler Handler)
        {
            lock (this)
            {
                if (null == m_aEventSinkHelpers) return;
                int helperCount = m_aEventSinkHelpers.Count;
                for (int index = 0; index < helperCount; ++index)
                {
                    _IBaxiCtrlEvents_SinkHelper wrapper = (_IBaxiCtrlEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                    // A PrinterText_V2 handler is compared only with the V2 field, so it never
                    // removes a helper created by add_OnPrinterText.
                    if ((null != wrapper.m_OnPrinterText_V2Delegate) && (wrapper.m_OnPrinterText_V2Delegate.Equals(Handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(wrapper.m_dwCookie);

                        if (1 >= helperCount)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Adds a new Event listener for event SendDataReceived_V2
        /// </summary>
        public void add_OnSendDataReceived_V2(_IBaxiCtrlEvents_OnSendDataReceived_V2EventHandler Handler)
        {
            lock (this)
            {
                // If Advise fails after Init succeeded, the connection point stays held with an
                // empty list. The next add_ call reuses it without a new lookup.
                if (null == m_ConnectionPoint) Init();
                _IBaxiCtrlEvents_SinkHelper wrapper = new _IBaxiCtrlEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(wrapper, out cookie);
                wrapper.m_dwCookie = cookie;
                wrapper.m_OnSendDataReceived_V2Delegate = Handler;
                m_aEventSinkHelpers.Add(wrapper);
            }
        }

        /// <summary>
        /// Removes a Event listener for event SendDataReceived_V2
        /// </summary>
        public void remove_OnSendDataReceived_V2(_IBaxiCtrlEvents_OnSendDataReceived_V2EventHandler Handler)
        {
            lock (this)
            {
                if (null == m_aEventSinkHelpers) return;
                int helperCount = m_aEventSinkHelpers.Count;
                for (int index = 0; index < helperCount; ++index)
                {
                    _IBaxiCtrlEvents_SinkHelper wrapper = (_IBaxiCtrlEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                    // The order of the checks matters: the null test runs first, so Equals is
                    // never called on a missing delegate.
                    if ((null != wrapper.m_OnSendDataReceived_V2Delegate) && (wrapper.m_OnSendDataReceived_V2Delegate.Equals(Handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(wrapper.m_dwCookie);

                        if (1 >= helperCount)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Adds a new Event listener for event Warning
        /// </summary>
        public void add_OnWarning(_IBaxiCtrlEvents_OnWarningEventHandler Handler)
        {
            lock (this)
            {
                // As in every add_ method, the Warning handler is not checked for null or for
                // duplicates before it is advised.
                if (null == m_ConnectionPoint) Init();
                _IBaxiCtrlEvents_SinkHelper wrapper = new _IBaxiCtrlEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(wrapper, out cookie);
                wrapper.m_dwCookie = cookie;
                wrapper.m_OnWarningDelegate = Handler;
                m_aEventSinkHelpers.Add(wrapper);
            }
        }

        /// <summary>
        /// Removes a Event listener for event Warning
        /// </summary>
        public void remove_OnWarning(_IBaxiCtrlEvents_OnWarningEventHandler Handler)
        {
            lock (this)
            {
                if (null == m_aEventSinkHelpers) return;
                int helperCount = m_aEventSinkHelpers.Count;
                for (int index = 0; index < helperCount; ++index)
                {
                    _IBaxiCtrlEvents_SinkHelper wrapper = (_IBaxiCtrlEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                    if ((null != wrapper.m_OnWarningDelegate) && (wrapper.m_OnWarningDelegate.Equals(Handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        // The cookie passed here is the one recorded when this same helper was
                        // advised, so only that one registration ends.
                        m_ConnectionPoint.Unadvise(wrapper.m_dwCookie);

                        if (1 >= helperCount)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Adds a new Event listener for event ResetTimer
        /// </summary>
        public void add_OnResetTimer(_IBaxiCtrlEvents_OnResetTimerEventHandler Handler)
        {
            lock (this)
            {
                // Under the lock, Init and the Advise that follows act as one step, so no other
                // add_ can observe a connection point without a list.
                if (null == m_ConnectionPoint) Init();
                _IBaxiCtrlEvents_SinkHelper wrapper = new _IBaxiCtrlEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(wrapper, out cookie);
                wrapper.m_dwCookie = cookie;
                wrapper.m_OnResetTimerDelegate = Handler;
                m_aEventSinkHelpers.Add(wrapper);
            }
        }

        /// <summary>
        /// Removes a Event listener for event ResetTimer
        /// </summary>
        public void remove_OnResetTimer(_IBaxiCtrlEvents_OnResetTimerEventHandler Handler)
        {
            lock (this)
            {
                if (null == m_aEventSinkHelpers) return;
                int helperCount = m_aEventSinkHelpers.Count;
                for (int index = 0; index < helperCount; ++index)
                {
                    _IBaxiCtrlEvents_SinkHelper wrapper = (_IBaxiCtrlEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                    if ((null != wrapper.m_OnResetTimerDelegate) && (wrapper.m_OnResetTimerDelegate.Equals(Handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(wrapper.m_dwCookie);

                        // If another event's helper is still listed, helperCount here is at least
                        // 2 and only this ResetTimer helper goes away.
                        if (1 >= helperCount)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Adds a new Event listener for event JsonReceived
        /// </summary>
        public void add_OnJsonReceived(_IBaxiCtrlEvents_OnJsonReceivedEventHandler Handler)
        {
            lock (this)
            {
                // JsonReceived helpers follow the same lifecycle as the others: created here, and
                // removed only by remove_OnJsonReceived or left in place.
                if (null == m_ConnectionPoint) Init();
                _IBaxiCtrlEvents_SinkHelper wrapper = new _IBaxiCtrlEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(wrapper, out cookie);
                wrapper.m_dwCookie = cookie;
                wrapper.m_OnJsonReceivedDelegate = Handler;
                m_aEventSinkHelpers.Add(wrapper);
            }
        }

        /// <summary>
        /// Removes a Event listener for event JsonReceived
        /// </summary>
        public void remove_OnJsonReceived(_IBaxiCtrlEvents_OnJsonReceivedEventHandler Handler)
        {
            lock (this)
            {
                if (null == m_aEventSinkHelpers) return;
                int helperCount = m_aEventSinkHelpers.Count;
                for (int index = 0; index < helperCount; ++index)
                {
                    _IBaxiCtrlEvents_SinkHelper wrapper = (_IBaxiCtrlEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                    // Matching starts with the oldest JsonReceived helper, so the earliest equal
                    // subscription is the one removed.
                    if ((null != wrapper.m_OnJsonReceivedDelegate) && (wrapper.m_OnJsonReceivedDelegate.Equals(Handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(wrapper.m_dwCookie);

                        if (1 >= helperCount)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// The constructor does no COM work beyond the cast; no connection point is looked up until
        /// the first add_ call. The cast throws InvalidCastException when the object does not
        /// support IConnectionPointContainer.
        /// </summary>
        public _IBaxiCtrlEvents_EventProvider(object container)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }

        /// <summary>
        /// Finalize runs directly, and then the garbage collector is told not to run the finalizer
        /// for this object, so that cleanup is not repeated later.
        /// </summary>
        public void Dispose()
        {
            Finalize(); System.GC.SuppressFinalize(this);
        }
    }
}
