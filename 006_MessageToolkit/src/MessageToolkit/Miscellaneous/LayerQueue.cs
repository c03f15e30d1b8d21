using System.Collections.Generic;
using System.Xml;

namespace MessageToolkit.Miscellaneous
{
    /// <summary>
    /// Both directions share one FIFO, so FlushQueue sends up and down messages in the order they
    /// were queued.
    /// </summary>
    public abstract class LayerQueue
    {
        private Queue<QueueEntry> sendQueue;

        /// <summary>
        /// SendDownFunction to be used when flushing queue
        /// </summary>
        /// <param name="xml"></param>
        protected abstract void SendDown(XmlDocument xml);

        /// <summary>
        /// SendUpFunction to be used when flushing queue
        /// </summary>
        /// <param name="xml"></param>
        protected abstract void SendUp(XmlDocument xml, bool broadcast);

        private void InitializeQueue()
        {
            if (sendQueue == null)
            {
                sendQueue = new Queue<QueueEntry>();
            }
        }
            
        /// <summary>
        /// Adds XML for subsequent processing in SendDown by calling FlushQueue() 
        /// </summary>
        /// <param name="xml"></param>
        public void SendDownQueue(XmlDocument xml)
        {
            InitializeQueue();
            sendQueue.Enqueue(new QueueEntry(false, xml));
        }

        /// <summary>
        /// Adds XML for subsequent processing in SendUp by calling FlushQueue() 
        /// </summary>
        /// <param name="xml"></param>
        public void SendUpQueue(XmlDocument xml, bool broadcast = false)
        {
            InitializeQueue();
            sendQueue.Enqueue(new QueueEntry(true, xml, broadcast));
        }

        /// <summary>
        /// Will dequeue and send all queued up and/or down messages
        /// </summary>
        public void FlushQueue()
        {
            InitializeQueue();
            // Entries queued while flushing are sent in the same flush. If a send throws, that
            // entry is already dequeued and the rest stay queued.
            while (sendQueue.Count > 0)
            {
                QueueEntry qe = sendQueue.Dequeue();
                if (qe.sendUp)
                {
                    SendUp(qe.xml, qe.broadcast);
                }
                else
                {
                    SendDown(qe.xml);
                }
            }
        }

        class QueueEntry
        {
            public bool sendUp;
            public XmlDocument xml;
            public bool broadcast;
            
            /// <summary>
            /// broadcast is only passed on for up entries.
            /// </summary>
            public QueueEntry(bool sendUp, XmlDocument xml, bool broadcast = false)
            {
                this.sendUp = sendUp;
                this.xml = xml;
                this.broadcast = broadcast;
            }
        }
    }
}
