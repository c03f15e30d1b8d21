/*
 * Runs SimulatedPaypoint through the Ipaypoint call interface and the IpaypointEvents_Event event
 * interface. The constructor subscribes once, collecting OnStatus codes in order and turning
 * OnReturn into a signal. xUnit creates a new instance for each test, so every test gets a fresh
 * server, list and event.
 */
using System.Collections.Generic;
using System.Threading;
using PAYPOINTAPILib;
using PayPointApiStandIn;
using Xunit;

namespace PAYPOINTAPILib.Tests
{
    /// <summary>The terminal jobs through PAYPOINTAPILib's interfaces, event provider and sink
    /// helpers, with the stand-in server in place of paypointClass.</summary>
    public class PaypointTests
    {
        private readonly SimulatedPaypoint _server = new SimulatedPaypoint();
        private readonly Ipaypoint _api;
        /// <summary>
        /// Filled by the event handler and read through Statuses, both under a lock on the list.
        /// </summary>
        private readonly List<short> _statuses = new List<short>();
        /// <summary>
        /// Each OnReturn releases one WaitOne, and the event resets itself afterwards.
        /// </summary>
        private readonly AutoResetEvent _returned = new AutoResetEvent(false);

        public PaypointTests()
        {
            _api = _server;
            IpaypointEvents_Event events = _server;
            events.OnStatus += s => { lock (_statuses) _statuses.Add(s); };
            events.OnReturn += () => _returned.Set();
        }

        private short[] Statuses { get { lock (_statuses) return _statuses.ToArray(); } }

        [Fact]
        public void OpenAndClose()
        {
            Assert.Equal(SimulatedPaypoint.Ok, _api.open("COM1", 9600, "1", 0, 0));
            Assert.Equal(SimulatedPaypoint.Ok, _api.close());
            // A second close without an open reports ErrNotOpen.
            Assert.Equal(SimulatedPaypoint.ErrNotOpen, _api.close());
        }

        [Fact]
        public void LinkTestEndsWithOnReturn()
        {
            _api.open("COM1", 9600, "1", 0, 0);
            Assert.Equal(SimulatedPaypoint.Ok, _api.startTestCom());
            Assert.True(_returned.WaitOne(5000));
            // Exactly two statuses, in this order: in progress, then link OK.
            Assert.Equal(new[] { SimulatedPaypoint.StatusInProgress, SimulatedPaypoint.StatusLinkOk }, Statuses);
        }

        [Fact]
        public void TransactionReportsItsStatusAndReturns()
        {
            _api.open("COM1", 9600, "1", 0, 0);
            Assert.Equal(SimulatedPaypoint.Ok, _api.startTransaction(0, 10000, 10000, 0));
            Assert.True(_returned.WaitOne(5000));
            Assert.Equal(new[] { SimulatedPaypoint.StatusInProgress, SimulatedPaypoint.StatusApproved }, Statuses);
        }

        [Fact]
        public void CancelEndsTheRunningRequest()
        {
            // A five-second delay keeps the first transaction running, so the second start sees
            // ErrBusy and the cancel has something to end.
            _server.ProcessingDelayMs = 5000;
            _api.open("COM1", 9600, "1", 0, 0);
            _api.startTransaction(0, 10000, 10000, 0);
            Assert.Equal(SimulatedPaypoint.ErrBusy, _api.startTransaction(0, 100, 100, 0));
            Assert.Equal(SimulatedPaypoint.Ok, _api.cancelRequest());
            // A cancelled request still ends with OnReturn, and its last status is
            // StatusCancelled.
            Assert.True(_returned.WaitOne(5000));
            Assert.Equal(SimulatedPaypoint.StatusCancelled, _server.LastStatus);
            Assert.Equal(SimulatedPaypoint.ErrNothingToCancel, _api.cancelRequest());
        }

        [Fact]
        public void DisposingTheEventProviderDetachesEveryHandler()
        {
            _api.open("COM1", 9600, "1", 0, 0);
            // Once the handlers are detached, no OnReturn arrives, so the one-second wait must
            // time out.
            _server.ReleaseEvents();
            _api.startTestCom();
            Assert.False(_returned.WaitOne(1000));
        }
    }
}
