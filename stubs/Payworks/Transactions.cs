// Stand-in for the Payworks PayClient SDK's transaction types (parameters, process, receipts) used by 017's PosSDK.
// TransactionModule runs a charge on a simulated card reader (Devices.Configuration.SimulatedCardReader).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using Payworks.PayClient.Devices;
using Payworks.PayClient.Devices.Configuration;
using Payworks.PayClient.Errors;
using Payworks.PayClient.Processes;
using Payworks.PayClient.Receipts;
using Payworks.PayClient.Transactions;
using Payworks.PayClient.Transactions.Actions;
using Payworks.PayClient.Transactions.Process;

namespace Payworks.PayClient.Transactions
{
    public enum TransactionStatus { Pending, Approved, Declined, Aborted, Error }

    public class Transaction
    {
        public TransactionStatus Status { get; internal set; }
        public TransactionDetails Details { get; } = new TransactionDetails();
        public Receipt CustomerReceipt { get; internal set; }
        public Receipt MerchantReceipt { get; internal set; }
    }

    public class TransactionDetails
    {
        public decimal IncludedTipAmount { get; internal set; }
    }

    public class TransactionParameters
    {
        public decimal Amount { get; private set; }
        public Currency Currency { get; private set; }
        public string Subject { get; private set; }
        public string CustomIdentifier { get; private set; }

        public class Builder
        {
            readonly TransactionParameters p = new TransactionParameters();

            public Builder Charge(decimal amount, Currency currency) { p.Amount = amount; p.Currency = currency; return this; }
            public Builder Subject(string subject) { p.Subject = subject; return this; }
            public Builder CustomIdentifier(string customIdentifier) { p.CustomIdentifier = customIdentifier; return this; }
            public TransactionParameters Build() => p;
        }
    }
}

namespace Payworks.PayClient.Transactions.Actions
{
    public enum ActionType { SubmitSignatureOnReceipt }
}

namespace Payworks.PayClient.Transactions.Process
{
    public enum TransactionState { WaitingForCard, AskingForTip, Processing, AwaitingSignature, Completed, Aborted, Failed }

    public class TransactionProcessDetails
    {
        internal TransactionProcessDetails(TransactionState state, string line1, string line2)
        {
            TransactionState = state;
            Information = new List<string> { line1, line2 };
        }

        /// <summary>The two lines the card reader shows.</summary>
        public List<string> Information { get; }
        public TransactionState TransactionState { get; }
    }

    public class TransactionProcessParameters
    {
        public bool AskForTip { get; private set; }

        public class Builder
        {
            readonly TransactionProcessParameters p = new TransactionProcessParameters();

            public Builder AddAskForTipStep() { p.AskForTip = true; return this; }
            public TransactionProcessParameters Build() => p;
        }
    }
}

namespace Payworks.PayClient.Processes
{
    public enum AbortStatus { AbortedByUser, NotAbortable }

    public interface IInteractiveProcess
    {
        void SubmitSignatureOnReceipt(Action<Error> completed);
        void Abort(Action<AbortStatus, Error> completed);
    }
}

namespace Payworks.PayClient.Receipts
{
    /// <summary>Receipt line keys; the numbers are those of the receipt line types the SDK hands out.</summary>
    public enum ReceiptLineKey
    {
        ReceiptType = 1, TransactionType = 2, Subject = 3, Identifier = 4, AmountAndCurrency = 5, Date = 6, Time = 7,
        StatusText = 8, PaymentDetailsSchemeOrLabel = 10, PaymentDetailsMaskedAccount = 11, ClearingDetailsAuthorizationCode = 18,
        ClearingDetailsMerchantIdentifier = 19
    }

    public class ReceiptLineItem
    {
        public string Label { get; set; }
        public string Value { get; set; }
    }

    public class Receipt
    {
        public bool SignatureLineRequired { get; internal set; }
        public Dictionary<ReceiptLineKey, ReceiptLineItem> Data { get; } = new Dictionary<ReceiptLineKey, ReceiptLineItem>();

        internal void Add(ReceiptLineKey key, string label, string value) => Data[key] = new ReceiptLineItem { Label = label, Value = value };
    }
}

namespace Payworks.PayClient.Modules
{
    public class TransactionModule
    {
        readonly PosClient client;

        internal TransactionModule(PosClient client)
        {
            this.client = client;
        }

        /// <summary>Starts a charge on the card reader; the callbacks come from the reader's own thread.</summary>
        public IInteractiveProcess StartTransaction(Device device, TransactionParameters parameters, TransactionProcessParameters processParameters,
            Action<Transaction, TransactionProcessDetails, bool> statusChanged, Action<ActionType> actionRequired,
            Action<Transaction, TransactionProcessDetails, Error> completed)
        {
            var reader = client.Server?.Readers.FirstOrDefault(r => r.Identifier == device?.Identifier);
            var process = new ChargeProcess(client.Server?.MerchantIdentifier, reader, parameters, processParameters, statusChanged, actionRequired, completed);
            new Thread(process.Run) { IsBackground = true, Name = "Payworks card reader" }.Start();
            return process;
        }
    }

    class ChargeProcess : IInteractiveProcess
    {
        readonly string merchantIdentifier;
        readonly SimulatedCardReader reader;
        readonly TransactionParameters parameters;
        readonly TransactionProcessParameters processParameters;
        readonly Action<Transaction, TransactionProcessDetails, bool> statusChanged;
        readonly Action<ActionType> actionRequired;
        readonly Action<Transaction, TransactionProcessDetails, Error> completed;
        readonly ManualResetEvent aborted = new ManualResetEvent(false);
        readonly ManualResetEvent signed = new ManualResetEvent(false);
        readonly Transaction transaction = new Transaction();
        readonly object gate = new object();
        bool abortable = true;

        public ChargeProcess(string merchantIdentifier, SimulatedCardReader reader, TransactionParameters parameters, TransactionProcessParameters processParameters,
            Action<Transaction, TransactionProcessDetails, bool> statusChanged, Action<ActionType> actionRequired, Action<Transaction, TransactionProcessDetails, Error> completed)
        {
            this.merchantIdentifier = merchantIdentifier;
            this.reader = reader;
            this.parameters = parameters;
            this.processParameters = processParameters;
            this.statusChanged = statusChanged;
            this.actionRequired = actionRequired;
            this.completed = completed;
        }

        public void Run()
        {
            if (reader == null || parameters.Currency == Currency.Unknown)
            {
                transaction.Status = TransactionStatus.Error;
                var why = reader == null ? "The card reader is not connected" : "The currency is not supported";
                completed(transaction, new TransactionProcessDetails(TransactionState.Failed, "Error", why), new Error(why, why));
                return;
            }

            var amountText = $"{parameters.Currency} {parameters.Amount:0.00}";
            statusChanged(transaction, new TransactionProcessDetails(TransactionState.WaitingForCard, "Present card", amountText), true);
            // Here the wait for a card is a wait on the simulated reader's CardPresent flag, up to
            // the reader's Timeout, and not on a physical card.
            var cardIn = WaitHandle.WaitAny(new[] { aborted, reader.CardPresented }, reader.Timeout) == 1;
            bool wasAborted;
            lock (gate)
            {
                wasAborted = aborted.WaitOne(0);
                abortable = false;
            }
            if (wasAborted || !cardIn)
            {
                if (wasAborted)
                {
                    transaction.Status = TransactionStatus.Aborted;
                    completed(transaction, new TransactionProcessDetails(TransactionState.Aborted, "Aborted", amountText), null);
                }
                else
                {
                    transaction.Status = TransactionStatus.Error;
                    completed(transaction, new TransactionProcessDetails(TransactionState.Failed, "Timeout", amountText), new Error("Timeout: no card presented", "The card reader timed out waiting for a card"));
                }
                return;
            }

            if (processParameters.AskForTip)
            {
                statusChanged(transaction, new TransactionProcessDetails(TransactionState.AskingForTip, "Add tip?", amountText), false);
                transaction.Details.IncludedTipAmount = reader.Tip;
            }

            var total = parameters.Amount + transaction.Details.IncludedTipAmount;
            statusChanged(transaction, new TransactionProcessDetails(TransactionState.Processing, "Processing", $"{parameters.Currency} {total:0.00}"), false);
            // Approval here comes only from the simulated reader's AvailableFunds, not from a
            // payment processor. With Amount 100.00 and a tip of 10.00 against the default 10000,
            // the total of 110.00 is approved and the funds drop to 9890.00. A total above the
            // funds is declined and leaves them unchanged.
            var approved = total <= reader.AvailableFunds;
            if (approved) reader.AvailableFunds -= total;
            transaction.Status = approved ? TransactionStatus.Approved : TransactionStatus.Declined;
            transaction.CustomerReceipt = MakeReceipt("Customer receipt", total, approved);
            transaction.MerchantReceipt = MakeReceipt("Merchant receipt", total, approved);

            if (approved && reader.SignatureRequired)
            {
                transaction.MerchantReceipt.SignatureLineRequired = true;
                statusChanged(transaction, new TransactionProcessDetails(TransactionState.AwaitingSignature, "Signature", "on receipt"), false);
                actionRequired(ActionType.SubmitSignatureOnReceipt);
                if (!signed.WaitOne(reader.Timeout))
                {
                    transaction.Status = TransactionStatus.Error;
                    completed(transaction, new TransactionProcessDetails(TransactionState.Failed, "Timeout", "no signature"), new Error("Timeout: no signature submitted", "The receipt signature was not submitted in time"));
                    return;
                }
            }

            completed(transaction, new TransactionProcessDetails(TransactionState.Completed, approved ? "Approved" : "Declined", $"{parameters.Currency} {total:0.00}"), null);
        }

        Receipt MakeReceipt(string type, decimal total, bool approved)
        {
            var now = DateTime.Now;
            var r = new Receipt();
            r.Add(ReceiptLineKey.ReceiptType, "Receipt", type);
            r.Add(ReceiptLineKey.TransactionType, "Transaction", "Sale");
            r.Add(ReceiptLineKey.Subject, "Subject", parameters.Subject);
            r.Add(ReceiptLineKey.Identifier, "Identifier", parameters.CustomIdentifier);
            r.Add(ReceiptLineKey.AmountAndCurrency, "Amount", $"{parameters.Currency} {total:0.00}");
            r.Add(ReceiptLineKey.Date, "Date", now.ToString("dd.MM.yyyy"));
            r.Add(ReceiptLineKey.Time, "Time", now.ToString("HH:mm:ss"));
            r.Add(ReceiptLineKey.StatusText, "Status", approved ? "Approved" : "Declined");
            r.Add(ReceiptLineKey.PaymentDetailsSchemeOrLabel, "Card", reader.CardScheme);
            r.Add(ReceiptLineKey.PaymentDetailsMaskedAccount, "Account", reader.MaskedCardNumber);
            // The authorization code here is made from the hash of CustomIdentifier, kept to six
            // digits with leading zeros, and is 000000 when CustomIdentifier is null; no acquirer
            // issues it.
            if (approved) r.Add(ReceiptLineKey.ClearingDetailsAuthorizationCode, "Auth. code", (Math.Abs(parameters.CustomIdentifier?.GetHashCode() ?? 0) % 1000000).ToString("000000"));
            r.Add(ReceiptLineKey.ClearingDetailsMerchantIdentifier, "Merchant", merchantIdentifier);
            return r;
        }

        public void SubmitSignatureOnReceipt(Action<Error> completed)
        {
            signed.Set();
            completed(null);
        }

        public void Abort(Action<AbortStatus, Error> completed)
        {
            lock (gate)
            {
                if (!abortable)
                {
                    completed(AbortStatus.NotAbortable, null);
                    return;
                }
                abortable = false;
                aborted.Set();
            }
            completed(AbortStatus.AbortedByUser, null);
        }
    }
}
