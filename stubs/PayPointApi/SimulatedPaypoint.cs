// Stand-in for the PayPoint terminal COM server (COM class paypointClass, CLSID
// 242E2E91-8ACD-41D9-B647-3848406BF846) and the terminal on its COM port; neither can be had here
// (no COM under Mono). It implements the server's interfaces and hands OnStatus/OnReturn to
// PAYPOINTAPILib's own event provider and sink helpers through a connection point, as the runtime
// does for the COM class. Requests run on a worker thread like the terminal's and end with
// OnReturn; the outcome is computed from the call.
//
// Chosen values (the real ones are in no file): methods return 0 when the request is taken and
// ErrNotOpen (-1), ErrBusy (-2), ErrParameter (-3) or ErrNothingToCancel (-4) otherwise.
// OnStatus: 1 = in progress, 2 = approved, 3 = rejected (e.g. manual card number failing the Luhn
// check), 4 = cancelled, 5 = link test passed. LastStatus holds the final status after OnReturn.
using System;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Threading;
using BaxiCtrlStandIn;
using PAYPOINTAPILib;

namespace PayPointApiStandIn
{
    // The ProgId under which the program creates the server (CreateObject finds the stand-in by it).
    [ProgId("PAYPOINTAPILib.paypoint")]
    public sealed class SimulatedPaypoint : paypoint, IpaypointEvents_Event, IConnectionPointContainer
    {
        public const int Ok = 0, ErrNotOpen = -1, ErrBusy = -2, ErrParameter = -3, ErrNothingToCancel = -4;
        public const short StatusInProgress = 1, StatusApproved = 2, StatusRejected = 3, StatusCancelled = 4, StatusLinkOk = 5;

        private readonly ConnectionPoint m_events;
        private IpaypointEvents_Event m_provider;
        private readonly object m_gate = new object();
        private bool m_open;
        private CancellationTokenSource m_running;
        private string m_manualCard;

        public SimulatedPaypoint()
        {
            m_events = new ConnectionPoint(this, typeof(IpaypointEvents).GUID);
            ProcessingDelayMs = 200;
        }

        /// <summary>How long the simulated terminal takes for a request.</summary>
        public int ProcessingDelayMs { get; set; }

        /// <summary>The final status of the last finished request.</summary>
        public short LastStatus { get; private set; }

        public string ComPort { get; private set; }
        public string EcrId { get; private set; }
        public string CashierId { get; private set; }
        public string HomeDirectory { get; private set; }

        private IpaypointEvents_Event Events
        {
            get
            {
                lock (m_gate)
                {
                    if (m_provider == null)
                    {
                        ComEventInterfaceAttribute a = (ComEventInterfaceAttribute)Attribute.GetCustomAttribute(typeof(IpaypointEvents_Event), typeof(ComEventInterfaceAttribute));
                        m_provider = (IpaypointEvents_Event)Activator.CreateInstance(a.EventProvider, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, new object[] { this }, null);
                    }
                    return m_provider;
                }
            }
        }

        /// <summary>Detaches all handlers (the provider's Dispose).</summary>
        public void ReleaseEvents()
        {
            lock (m_gate)
            {
                IDisposable d = m_provider as IDisposable;
                if (d != null) d.Dispose();
                m_provider = null;
            }
        }

        public event IpaypointEvents_OnReturnEventHandler OnReturn
        {
            add { Events.OnReturn += value; }
            remove { Events.OnReturn -= value; }
        }

        public event IpaypointEvents_OnStatusEventHandler OnStatus
        {
            add { Events.OnStatus += value; }
            remove { Events.OnStatus -= value; }
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotImplementedException(); }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (riid != typeof(IpaypointEvents).GUID)
                throw new COMException("No such connection point", unchecked((int)0x80040200));
            ppCP = m_events;
        }

        private void Status(short status)
        {
            foreach (IpaypointEvents s in m_events.Sinks<IpaypointEvents>()) s.OnStatus(status);
        }

        private void Return(short finalStatus)
        {
            LastStatus = finalStatus;
            Status(finalStatus);
            foreach (IpaypointEvents s in m_events.Sinks<IpaypointEvents>()) s.OnReturn();
        }

        /// <summary>Starts a request on the worker: OnStatus(in progress), then after the delay
        /// the outcome, unless cancelled first.</summary>
        private int Start(Func<short> outcome)
        {
            lock (m_gate)
            {
                if (!m_open) return ErrNotOpen;
                if (m_running != null) return ErrBusy;
                CancellationTokenSource cts = new CancellationTokenSource();
                m_running = cts;
                ThreadPool.QueueUserWorkItem(_ =>
                {
                    Status(StatusInProgress);
                    bool cancelled = cts.Token.WaitHandle.WaitOne(ProcessingDelayMs);
                    lock (m_gate)
                    {
                        if (m_running != cts) return; // the cancel already answered
                        m_running = null;
                    }
                    Return(cancelled ? StatusCancelled : outcome());
                });
                return Ok;
            }
        }

        public int startTestCom() { return Start(() => StatusLinkOk); }

        public int open(string comPort, int baudrate, string version, short protocol, short logLevel)
        {
            if (string.IsNullOrEmpty(comPort) || baudrate <= 0) return ErrParameter;
            lock (m_gate)
            {
                ComPort = comPort;
                m_open = true;
            }
            return Ok;
        }

        public int close()
        {
            lock (m_gate)
            {
                if (!m_open) return ErrNotOpen;
                if (m_running != null) m_running.Cancel();
                m_open = false;
            }
            return Ok;
        }

        public int startTransaction(short transactionType, int amountTotal, int amountPurchase, short mode, int amountVat = 0, int amountBonus = 0)
        {
            if (amountTotal <= 0 || amountPurchase < 0 || amountPurchase > amountTotal || amountVat < 0 || amountVat > amountTotal) return ErrParameter;
            string card = m_manualCard;
            m_manualCard = null;
            return Start(() => card == null || Luhn(card) ? StatusApproved : StatusRejected);
        }

        public int startAdmin(short adminCode) { return adminCode < 0 ? ErrParameter : Start(() => StatusApproved); }

        public int cancelRequest()
        {
            CancellationTokenSource cts;
            lock (m_gate)
            {
                if (!m_open) return ErrNotOpen;
                cts = m_running;
                if (cts == null) return ErrNothingToCancel;
                m_running = null;
            }
            cts.Cancel();
            Return(StatusCancelled);
            return Ok;
        }

        public int setManualCardData(string cardData)
        {
            if (string.IsNullOrEmpty(cardData)) return ErrParameter;
            m_manualCard = cardData;
            return Ok;
        }

        private static bool Luhn(string cardData)
        {
            string digits = cardData.Split('=', ';')[0].Replace(" ", "");
            if (digits.Length < 12) return false;
            int sum = 0;
            for (int i = 0; i < digits.Length; i++)
            {
                if (!char.IsDigit(digits[digits.Length - 1 - i])) return false;
                int d = digits[digits.Length - 1 - i] - '0';
                if (i % 2 == 1) { d *= 2; if (d > 9) d -= 9; }
                sum += d;
            }
            return sum % 10 == 0;
        }

        public int setEcrId(string ecrId) { EcrId = ecrId; return Ok; }
        public int setCashierId(string cashierId) { CashierId = cashierId; return Ok; }
        public int setEcrReceiptNum(string receiptNum) { return Ok; }
        public int setEcrTransactionId(int transactionId) { return transactionId < 0 ? ErrParameter : Ok; }
        public int setEcrLanguage(short language) { return Ok; }
        public int setTransactionData(string data, short dataType = 0) { return Ok; }
        public int setOptConfig(int bitmap) { return Ok; }
        public int setPrintWidth(short width) { return width <= 0 ? ErrParameter : Ok; }
        public void setEcrMaxPrintSize(short maxPrintSize) { }
        public int setHomeDirectory(string homeDirectory) { HomeDirectory = homeDirectory; return Ok; }
        public void setTransLogOperId(string operId) { }
        public void setMultiBaxNumber(string baxNumber) { }
    }
}
