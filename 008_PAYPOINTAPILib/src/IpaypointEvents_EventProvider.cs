namespace PAYPOINTAPILib {
    #pragma warning disable CS0465 // Dispose calls this method by name; it is not meant as a destructor.
    using System;
    using System.Runtime.InteropServices;

    internal sealed partial class IpaypointEvents_EventProvider {
        /// <summary>
        /// Called by Dispose: detaches every sink still advised and releases the connection point,
        /// leaving the provider in the state Init starts from.
        /// </summary>
        private void Finalize() {
            lock(this) {
                if ((this.m_ConnectionPoint != null)) {
                    foreach (IpaypointEvents_SinkHelper sinkHelper in this.m_aEventSinkHelpers) {
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
                    if (Marshal.IsComObject(this.m_ConnectionPoint)) {
                        Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    }
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            }
        }
    }
}
