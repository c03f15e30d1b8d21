// Stand-in for the BAXI payment-terminal ActiveX control (COM class BaxiCtrlClass, CLSID
// 2C15B017-9308-44CD-90C5-772E9AE01090) and the terminal behind it; neither can be had here (no COM
// under Mono). It implements the control's interfaces and hands its events to BAXILib's own event
// provider and sink helpers through a connection point, as the runtime does for the COM class.
// Every result is computed from the call: a purchase of an amount answers with that amount.
//
// Chosen values (the real ones are in no file): methods return 1 when the request is accepted
// and 0 when it is refused (not open, bad amount, unknown admin code). A finished request raises
// OnDisplayText_V2, OnPrinterText_V2 (receipt), OnLocalMode(result, 0) with result 0 = approved,
// 1 = rejected, and OnStdRsp with "Result=..;Type=..;Amount=..;OperID=..;Stan=..".
// Administration codes: 1 = X report (totals), 2 = reconciliation (totals, then cleared).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Text;
using BAXILib;

namespace BaxiCtrlStandIn
{
    // The ProgId under which the program creates the control (CreateObject finds the stand-in by it).
    [ProgId("BAXILib.BaxiCtrl")]
    public sealed class SimulatedBaxiCtrl : BaxiCtrl, _IBaxiInternal, IConnectionPointContainer
    {
        public const int Accepted = 1;
        public const int Refused = 0;
        public const short ResultApproved = 0;
        public const short ResultRejected = 1;
        public const int AdmXReport = 1;
        public const int AdmReconciliation = 2;

        private sealed class Transaction
        {
            public string Type;
            public int Amount;
            public int Stan;
            public bool Reversed;
        }

        private readonly ConnectionPoint m_events;
        private _IBaxiCtrlEvents_Event m_provider;
        private readonly List<Transaction> m_batch = new List<Transaction>();
        private bool m_open;
        private int m_stan;
        private string m_lastDisplay = "";
        private string m_lastPrint = "";
        private string m_lastResponse = "";
        private string m_lastJson = "";
        private short m_lastResult;

        public SimulatedBaxiCtrl()
        {
            m_events = new ConnectionPoint(this, typeof(_IBaxiCtrlEvents).GUID);
        }

        /// <summary>The provider named by _IBaxiCtrlEvents_Event's ComEventInterface attribute,
        /// made on the first subscription as the runtime makes it for the COM class.</summary>
        private _IBaxiCtrlEvents_Event Events
        {
            get
            {
                lock (this)
                {
                    if (m_provider == null)
                    {
                        ComEventInterfaceAttribute a = (ComEventInterfaceAttribute)Attribute.GetCustomAttribute(typeof(_IBaxiCtrlEvents_Event), typeof(ComEventInterfaceAttribute));
                        m_provider = (_IBaxiCtrlEvents_Event)Activator.CreateInstance(a.EventProvider, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, new object[] { this }, null);
                    }
                    return m_provider;
                }
            }
        }

        /// <summary>Detaches all handlers (the provider's Dispose).</summary>
        public void ReleaseEvents()
        {
            lock (this)
            {
                IDisposable d = m_provider as IDisposable;
                if (d != null) d.Dispose();
                m_provider = null;
            }
        }

        /// <summary>
        /// Enumerating connection points is not offered in this stub and throws
        /// NotImplementedException. A COM connection point container is meant, under the
        /// IConnectionPointContainer contract, to hand back an enumerator over its connection
        /// points. Here the one event connection point can be reached only through
        /// FindConnectionPoint with the Guid of _IBaxiCtrlEvents.
        /// </summary>
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotImplementedException(); }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (riid != typeof(_IBaxiCtrlEvents).GUID)
                throw new COMException("No such connection point", unchecked((int)0x80040200));
            ppCP = m_events;
        }

        public event _IBaxiCtrlEvents_OnDisplayTextEventHandler OnDisplayText
        {
            add { Events.OnDisplayText += value; }
            remove { Events.OnDisplayText -= value; }
        }

        public event _IBaxiCtrlEvents_OnPrinterTextEventHandler OnPrinterText
        {
            add { Events.OnPrinterText += value; }
            remove { Events.OnPrinterText -= value; }
        }

        public event _IBaxiCtrlEvents_OnLocalModeEventHandler OnLocalMode
        {
            add { Events.OnLocalMode += value; }
            remove { Events.OnLocalMode -= value; }
        }

        public event _IBaxiCtrlEvents_OnStatusEventHandler OnStatus
        {
            add { Events.OnStatus += value; }
            remove { Events.OnStatus -= value; }
        }

        public event _IBaxiCtrlEvents_OnErrorEventHandler OnError
        {
            add { Events.OnError += value; }
            remove { Events.OnError -= value; }
        }

        public event _IBaxiCtrlEvents_OnSendDataReceivedEventHandler OnSendDataReceived
        {
            add { Events.OnSendDataReceived += value; }
            remove { Events.OnSendDataReceived -= value; }
        }

        public event _IBaxiCtrlEvents_OnRcvB2BEventHandler OnRcvB2B
        {
            add { Events.OnRcvB2B += value; }
            remove { Events.OnRcvB2B -= value; }
        }

        public event _IBaxiCtrlEvents_OnStdRspEventHandler OnStdRsp
        {
            add { Events.OnStdRsp += value; }
            remove { Events.OnStdRsp -= value; }
        }

        public event _IBaxiCtrlEvents_OnDisplayText_V2EventHandler OnDisplayText_V2
        {
            add { Events.OnDisplayText_V2 += value; }
            remove { Events.OnDisplayText_V2 -= value; }
        }

        public event _IBaxiCtrlEvents_OnPrinterText_V2EventHandler OnPrinterText_V2
        {
            add { Events.OnPrinterText_V2 += value; }
            remove { Events.OnPrinterText_V2 -= value; }
        }

        public event _IBaxiCtrlEvents_OnSendDataReceived_V2EventHandler OnSendDataReceived_V2
        {
            add { Events.OnSendDataReceived_V2 += value; }
            remove { Events.OnSendDataReceived_V2 -= value; }
        }

        public event _IBaxiCtrlEvents_OnWarningEventHandler OnWarning
        {
            add { Events.OnWarning += value; }
            remove { Events.OnWarning -= value; }
        }

        public event _IBaxiCtrlEvents_OnResetTimerEventHandler OnResetTimer
        {
            add { Events.OnResetTimer += value; }
            remove { Events.OnResetTimer -= value; }
        }

        public event _IBaxiCtrlEvents_OnJsonReceivedEventHandler OnJsonReceived
        {
            add { Events.OnJsonReceived += value; }
            remove { Events.OnJsonReceived -= value; }
        }

        private List<_IBaxiCtrlEvents> Sinks { get { return m_events.Sinks<_IBaxiCtrlEvents>(); } }

        private void Display(string text)
        {
            m_lastDisplay = text;
            foreach (_IBaxiCtrlEvents s in Sinks) s.OnDisplayText_V2(text);
        }

        private void Print(string text)
        {
            m_lastPrint = text;
            foreach (_IBaxiCtrlEvents s in Sinks) s.OnPrinterText_V2(text);
        }

        private void Finish(short result, string type, int amount, object operId, int stan)
        {
            m_lastResult = result;
            m_lastResponse = string.Format(CultureInfo.InvariantCulture, "Result={0};Type={1};Amount={2};OperID={3};Stan={4:000000}",
                result == ResultApproved ? "Approved" : "Rejected", type, amount, OperIdText(operId), stan);
            foreach (_IBaxiCtrlEvents s in Sinks) s.OnLocalMode(result, 0);
            foreach (_IBaxiCtrlEvents s in Sinks) s.OnStdRsp(m_lastResponse);
        }

        private static string OperIdText(object operId)
        {
            return operId == null || operId is Missing || operId == Type.Missing ? "" : Convert.ToString(operId, CultureInfo.InvariantCulture);
        }

        private static string Kr(int amount)
        {
            return (amount / 100m).ToString("N2", CultureInfo.GetCultureInfo("nb-NO"));
        }

        private void Error(string text)
        {
            foreach (_IBaxiCtrlEvents s in Sinks) s.OnError();
            foreach (_IBaxiCtrlEvents s in Sinks) s.OnWarning(0, "BaxiCtrl", text);
        }

        /// <summary>A card transaction of the amount: approved when the terminal is open and the amount positive.</summary>
        private int Run(string type, int amount, object operId)
        {
            if (!m_open) { Error("Terminal not open"); return Refused; }
            if (amount <= 0)
            {
                Display("Ugyldig beløp");
                Finish(ResultRejected, type, amount, operId, 0);
                return Accepted;
            }
            Transaction t = new Transaction { Type = type, Amount = amount, Stan = ++m_stan };
            m_batch.Add(t);
            Display("Godkjent");
            Print(string.Format("{0}\nBeløp: NOK {1}\nStan: {2:000000}\nGodkjent", type.ToUpperInvariant(), Kr(amount), t.Stan));
            Finish(ResultApproved, type, amount, operId, t.Stan);
            return Accepted;
        }

        public int Open()
        {
            m_open = true;
            Display("Klar");
            return Accepted;
        }

        public int Close()
        {
            if (!m_open) return Refused;
            m_open = false;
            return Accepted;
        }

        public int Purchase(int Amount, object OperID = null) { return Run("Purchase", Amount, OperID); }
        public int Return(int Amount, object OperID = null) { return Run("Return", Amount, OperID); }
        public int Withdraw(int Amount, object OperID = null) { return Run("Withdraw", Amount, OperID); }
        public int Deposit(int Amount, object OperID = null) { return Run("Deposit", Amount, OperID); }
        public int AddTips(int Amount, object OperID = null) { return Run("AddTips", Amount, OperID); }
        public int Authorisation(int Amount, object OperID = null) { return Run("Authorisation", Amount, OperID); }
        public int Capture(int Amount, object OperID = null) { return Run("Capture", Amount, OperID); }

        public int Cashback(int Total, int Purchase, object OperID = null)
        {
            if (Purchase < 0 || Purchase > Total) { Error("Purchase exceeds total"); return Refused; }
            return Run("Cashback", Total, OperID);
        }

        /// <summary>Reverses the last approved transaction when the amount is its amount.</summary>
        public int Reversal(int Amount, object OperID = null)
        {
            if (!m_open) { Error("Terminal not open"); return Refused; }
            Transaction last = m_batch.Count == 0 ? null : m_batch[m_batch.Count - 1];
            if (last == null || last.Reversed || last.Type == "Reversal" || last.Amount != Amount)
            {
                Display("Annullering avvist");
                Finish(ResultRejected, "Reversal", Amount, OperID, last == null ? 0 : last.Stan);
                return Accepted;
            }
            last.Reversed = true;
            Display("Annullert");
            Print(string.Format("ANNULLERING\nBeløp: NOK {0}\nStan: {1:000000}", Kr(Amount), last.Stan));
            Finish(ResultApproved, "Reversal", Amount, OperID, last.Stan);
            return Accepted;
        }

        /// <summary>Totals of the batch: X report (1) or reconciliation (2, clears the batch).</summary>
        public int Administration(int AdmCode, object OperID = null)
        {
            if (!m_open) { Error("Terminal not open"); return Refused; }
            if (AdmCode != AdmXReport && AdmCode != AdmReconciliation) return Refused;
            int count = 0, total = 0;
            foreach (Transaction t in m_batch)
            {
                if (t.Reversed) continue;
                count++;
                total += t.Type == "Return" ? -t.Amount : t.Amount;
            }
            StringBuilder sb = new StringBuilder(AdmCode == AdmXReport ? "X-RAPPORT" : "AVSTEMMING");
            sb.AppendFormat("\nAntall: {0}\nSum: NOK {1}", count, Kr(total));
            if (AdmCode == AdmReconciliation) m_batch.Clear();
            Print(sb.ToString());
            Finish(ResultApproved, AdmCode == AdmXReport ? "XReport" : "Reconciliation", total, OperID, m_stan);
            return Accepted;
        }

        public int DeviceAttribute(short OP2, object OperID = null)
        {
            if (!m_open) return Refused;
            foreach (_IBaxiCtrlEvents s in Sinks) s.OnStdRsp("DeviceAttribute=" + OP2.ToString(CultureInfo.InvariantCulture) + ";Terminal=SimulatedBaxiCtrl");
            return Accepted;
        }

        public int AuthorisationDelete(object OperID = null) { return m_open ? Accepted : Refused; }
        public int Balance(object OperID = null) { if (!m_open) return Refused; Finish(ResultApproved, "Balance", 0, OperID, ++m_stan); return Accepted; }

        // Data channels of the terminal that the stand-in does not offer.
        public int SendB2B(object buffer, ref int len) { return Refused; }
        public int RecvB2B(object buffer, ref int len) { return Refused; }
        public int SendData(object buffer) { return Refused; }
        public int TransferAmount(object type, object OperID, int TotalAmount, int totalPurchaseAmount, int topUpAmount, string topUpDetails, string data) { return Run("TransferAmount", TotalAmount, OperID); }
        public int TransferAmount_V2(string OperID, int type1, int amount1, int type2, int amount2, int type3, int amount3, string data, string articleDetails) { return Run("TransferAmount", amount1 + amount2 + amount3, OperID); }
        public int TransferAmount_V3(string OperID, int type1, int amount1, int type2, int amount2, int type3, int amount3, string data, string articleDetails, string pcc) { return Run("TransferAmount", amount1 + amount2 + amount3, OperID); }
        public int TransferAmount_V4(string OperID, int type1, int amount1, int type2, int amount2, int type3, int amount3, string data, string articleDetails, string pcc, string authCode) { return Run("TransferAmount", amount1 + amount2 + amount3, OperID); }
        public int TransferCardData(object trackType, string trackData) { return m_open && !string.IsNullOrEmpty(trackData) ? Accepted : Refused; }
        public int BiBTransaction(int Amount, string transactionData) { return Run("BiBTransaction", Amount, null); }
        public int BiBAdministration(short adminCode, string OperID) { return Administration(adminCode, OperID); }

        public int SendJson(object jsonData)
        {
            if (!m_open || jsonData == null) return Refused;
            m_lastJson = Convert.ToString(jsonData, CultureInfo.InvariantCulture);
            foreach (_IBaxiCtrlEvents s in Sinks) s.OnJsonReceived(m_lastJson);
            return Accepted;
        }

        // _IBaxiInternal: raise the event of the name again.
        public void KickOnDisplayText() { foreach (_IBaxiCtrlEvents s in Sinks) s.OnDisplayText(); }
        public void KickOnPrintText() { foreach (_IBaxiCtrlEvents s in Sinks) s.OnPrinterText(); }
        public void KickOnLocalMode() { foreach (_IBaxiCtrlEvents s in Sinks) s.OnLocalMode(m_lastResult, 0); }
        public void KickOnError() { foreach (_IBaxiCtrlEvents s in Sinks) s.OnError(); }
        public void KickOnSendDataReceived() { foreach (_IBaxiCtrlEvents s in Sinks) s.OnSendDataReceived(); }
        public void KickOnRcvB2B() { foreach (_IBaxiCtrlEvents s in Sinks) s.OnRcvB2B(); }
        public void KickOnStdRsp() { foreach (_IBaxiCtrlEvents s in Sinks) s.OnStdRsp(m_lastResponse); }
        public void KickOnWarning() { foreach (_IBaxiCtrlEvents s in Sinks) s.OnWarning(0, "BaxiCtrl", m_lastDisplay); }
        public void KickOnResetTimer(short timeVal) { foreach (_IBaxiCtrlEvents s in Sinks) s.OnResetTimer(timeVal); }
        public void KickOnJsonReceived() { foreach (_IBaxiCtrlEvents s in Sinks) s.OnJsonReceived(m_lastJson); }
    }
}
