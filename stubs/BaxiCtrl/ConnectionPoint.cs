// Part of the stand-ins for the BAXI payment-terminal ActiveX control (BaxiCtrlClass) and, linked into
// stubs/PayPointApi, the PayPoint terminal COM server (paypointClass): the COM connection point through
// which a control hands its events to the advised sinks. The interop's own event provider
// (_IBaxiCtrlEvents_EventProvider, IpaypointEvents_EventProvider) finds it by the event interface's Guid
// and advises its sink helpers.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace BaxiCtrlStandIn
{
    internal sealed class ConnectionPoint : IConnectionPoint
    {
        private readonly IConnectionPointContainer m_container;
        private readonly Guid m_iid;
        private readonly Dictionary<int, object> m_sinks = new Dictionary<int, object>();
        private int m_nextCookie;

        public ConnectionPoint(IConnectionPointContainer container, Guid iid)
        {
            m_container = container;
            m_iid = iid;
        }

        public void GetConnectionInterface(out Guid pIID) { pIID = m_iid; }

        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { ppCPC = m_container; }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            lock (m_sinks)
            {
                pdwCookie = ++m_nextCookie;
                m_sinks.Add(pdwCookie, pUnkSink);
            }
        }

        public void Unadvise(int dwCookie)
        {
            lock (m_sinks)
            {
                if (!m_sinks.Remove(dwCookie))
                    throw new COMException("Unknown connection", unchecked((int)0x80040200));
            }
        }

        public void EnumConnections(out IEnumConnections ppEnum) { throw new NotImplementedException(); }

        /// <summary>The advised sinks, as the event interface.</summary>
        public List<T> Sinks<T>()
        {
            lock (m_sinks)
            {
                List<T> list = new List<T>();
                foreach (object o in m_sinks.Values)
                    list.Add((T)o);
                return list;
            }
        }
    }
}
