/*
 * Runs the BAXI terminal jobs against SimulatedBaxiCtrl, reached through the BaxiCtrl type. The
 * constructor wires three event handlers into lists. Each test then calls the control and checks
 * what those events delivered. xUnit builds a new instance for each test, so every test starts
 * with an unopened control and empty lists.
 */
using System.Collections.Generic;
using BAXILib;
using BaxiCtrlStandIn;
using Xunit;

namespace BAXILib.Tests
{
    /// <summary>The terminal jobs through BAXILib's interfaces, event provider and sink helpers,
    /// with the stand-in control in place of the COM class.</summary>
    public class BaxiCtrlTests
    {
        /// <summary>
        /// Typed as BaxiCtrl so the jobs go through that type's members. Only the release test
        /// casts it back to SimulatedBaxiCtrl.
        /// </summary>
        private readonly BaxiCtrl _ctrl = new SimulatedBaxiCtrl();
        private readonly List<string> _responses = new List<string>();
        private readonly List<string> _receipts = new List<string>();
        private readonly List<short> _results = new List<short>();

        public BaxiCtrlTests()
        {
            _ctrl.OnStdRsp += r => _responses.Add(r);
            _ctrl.OnPrinterText_V2 += t => _receipts.Add(t);
            // Only the result code of OnLocalMode is kept, and its second argument is dropped, so
            // the order of entries in _results is the order of the jobs.
            _ctrl.OnLocalMode += (result, value) => _results.Add(result);
        }

        [Fact]
        public void OpenAndClose()
        {
            Assert.Equal(1, _ctrl.Open());
            Assert.Equal(1, _ctrl.Close());
            // A second Close on a control that is already closed returns 0 rather than 1.
            Assert.Equal(0, _ctrl.Close());
        }

        [Fact]
        public void PurchaseAnswersWithItsAmountThroughTheResultEvents()
        {
            _ctrl.Open();
            Assert.Equal(1, _ctrl.Purchase(12300, "K1"));
            Assert.Equal(new short[] { SimulatedBaxiCtrl.ResultApproved }, _results);
            // Stan=000001 shows that the first transaction on a fresh control gets sequence number
            // one.
            Assert.Equal("Result=Approved;Type=Purchase;Amount=12300;OperID=K1;Stan=000001", Assert.Single(_responses));
            // The amount is passed in hundredths, so 12300 prints as 123,00 on the receipt.
            Assert.Contains("123,00", Assert.Single(_receipts));
        }

        [Fact]
        public void Refund()
        {
            _ctrl.Open();
            _ctrl.Return(5000);
            Assert.StartsWith("Result=Approved;Type=Return;Amount=5000;", Assert.Single(_responses));
        }

        [Fact]
        public void ReversalTakesBackTheLastTransactionOnlyForItsAmount()
        {
            _ctrl.Open();
            _ctrl.Purchase(2000);
            _ctrl.Reversal(1999);
            _ctrl.Reversal(2000);
            _ctrl.Reversal(2000);
            // Traced: the purchase gives 0, the 1999 reversal gives 1 because the amount does not
            // match, the 2000 reversal gives 0, and the repeat gives 1 because nothing is left to
            // reverse.
            Assert.Equal(new short[] { 0, 1, 0, 1 }, _results);
        }

        [Fact]
        public void ReconciliationTotalsTheBatchAndClearsIt()
        {
            _ctrl.Open();
            _ctrl.Purchase(10000);
            _ctrl.Return(2500);
            _ctrl.Administration(SimulatedBaxiCtrl.AdmReconciliation);
            _ctrl.Administration(SimulatedBaxiCtrl.AdmXReport);
            // Receipts come in job order: [0] purchase, [1] return, [2] reconciliation, [3] X
            // report. The reconciliation counts 2 transactions and nets 10000 − 2500 = 7500,
            // printed as 75,00.
            Assert.Contains("Antall: 2", _receipts[2]);
            Assert.Contains("75,00", _receipts[2]);
            // The X report after reconciliation counts 0, showing that the batch was cleared.
            Assert.Contains("Antall: 0", _receipts[3]);
        }

        [Fact]
        public void DisposingTheEventProviderDetachesEveryHandler()
        {
            _ctrl.Open();
            ((SimulatedBaxiCtrl)_ctrl).ReleaseEvents();
            // After ReleaseEvents the purchase still runs, but no handler sees its response.
            _ctrl.Purchase(100);
            Assert.Empty(_responses);
        }
    }
}
