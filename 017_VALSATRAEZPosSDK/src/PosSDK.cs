/*
 * Runs card payments through two services that share static state. Initialize signs in to the
 * back-end API, which supplies the merchant settings and the Payworks credentials.
 * InitializePayServer then connects to the pay server at the configured host and port. Initialized
 * becomes true only once that connection succeeds, so Initialize must complete before ChargeCard
 * is called. ChargeCard registers the transaction with the back-end and then starts it on a card
 * reader, keeping its interactive process for Abort. Dispose disconnects and signs out.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using VALSATRA.Common;
using VALSATRA.SeldeTec.ApiClient;
using VALSATRA.SeldeTec.ApiClient.Models;
using Payworks.PayClient;
using Payworks.PayClient.Devices;
using Payworks.PayClient.Devices.Configuration;
using Payworks.PayClient.Errors;
using Payworks.PayClient.Modules;
using Payworks.PayClient.Processes;
using Payworks.PayClient.Receipts;
using Payworks.PayClient.Services;
using Payworks.PayClient.Transactions;
using Payworks.PayClient.Transactions.Actions;
using Payworks.PayClient.Transactions.Process;

namespace VALSATRA.EZPosSDK
{
    /// <summary>
    /// EzPos SDK.
    /// </summary>
    public static class PosSDK
    {
        #region Private fields
        
        /// <summary>
        /// Created in Initialize. Its MerchantInfo, filled by SignIn, feeds the merchant user, the
        /// Payworks credentials and the surcharge and tip settings used by ChargeCard.
        /// </summary>
        static private SeldeTecApiClient apiClient;
        /// <summary>
        /// Null until InitializePayServer runs, and set back to null only inside the Disconnect
        /// callback in Dispose.
        /// </summary>
        static private PosClient posClient;
        /// <summary>
        /// Device list returned by ConnectAndLogin; ChargeCard looks up the card reader in it by
        /// identifier or by device type.
        /// </summary>
        static private List<Device> devices;
        /// <summary>
        /// Holds only the most recently started transaction's process. The completion and abort
        /// callbacks clear it, and Abort uses its null value to report that there is nothing to
        /// abort.
        /// </summary>
        static private IInteractiveProcess interactiveProcess;
        
        #endregion

        #region Public properties

        /// <summary>
        /// Returns true if the SDK is initialized, false otherwise.
        /// </summary>
        static public bool Initialized { get; private set; }

        #endregion

        #region Public methods

        /// <summary>
        /// Initializes the SDK.
        /// </summary>
        /// <param name="environment"></param>
        /// <param name="userName"></param>
        /// <param name="userPassword"></param>
        /// <param name="completedCallback"></param>
        static public void Initialize(Environment environment, string userName, string userPassword, Action<ValueResult<MerchantUser>> completedCallback)
        {
            // These values are read from AppSettings when Configuration is first used, and fall
            // back to placeholder defaults when a key is absent.
            var clientId = Configuration.ClientId;
            var clientSecret = Configuration.ClientSecret;
            apiClient = new SeldeTecApiClient(GetServerUrl(environment), clientId, clientSecret);
            // Sign-in runs synchronously before any pay server work. On failure the message is
            // passed to the callback and apiClient stays assigned, so a later Dispose still signs
            // it out.
            var signInResult = apiClient.SignIn(userName, userPassword);
            if (!signInResult.IsSuccess)
            {
                completedCallback(ValueResult<MerchantUser>.CreateFailure(signInResult.Message));
                return;
            }

            // Built here so the pay server callback can hand the same merchant user back on
            // success.
            var mu = ToMerchantUser(userName, apiClient.MerchantInfo);
            InitializePayServer(environment, mu, completedCallback);
        }

        /// <summary>
        /// The Payworks merchant identifier and secret come from the terminal data of the signed-in
        /// merchant, and the SDK environment selects the Payworks environment.
        /// </summary>
        static private void InitializePayServer(Environment environment, MerchantUser merchantUser, Action<ValueResult<MerchantUser>> completedCallback)
        {
            var mi = apiClient.MerchantInfo;
            posClient = new PosClient(Configuration.PayServerHost, Configuration.PayServerPort);
            posClient.ConnectAndLogin(
                GetPayworksMerchantIdentifier(mi),
                GetPayworksMerchantSecret(mi),
                GetPayworksEnvironment(environment),
                (devices, error) =>
                {
                    // On a connection error, Initialized stays false and the device list is left
                    // unchanged, so ChargeCard keeps reporting that the SDK is not initialized.
                    if (error != null)
                    {
                        completedCallback(ValueResult<MerchantUser>.CreateFailure(error.DeveloperMessage));
                        return;
                    }
                    // The class name is needed because the lambda parameter named devices hides
                    // the static field.
                    PosSDK.devices = devices;
                    // This is the only place Initialized is set to true, after both sign-in and
                    // pay server login have succeeded.
                    Initialized = true;
                    completedCallback(ValueResult<MerchantUser>.CreateSuccess(merchantUser));
                });
        }

        static private MerchantUser ToMerchantUser(string userName, MerchantInfo mi)
        {
            return new MerchantUser
            {
                UserName = userName,
                MerchantName = mi.Merchant.Name,
                DefaultCurrency = mi.Settings.DefaultCurrency.Symbol,
                DefaultCountryCode = mi.Settings.DefaultCountry.CountryCode,
                MarkupPercent = mi.Settings.MarkupPercent,
                MarkupAmount = mi.Settings.MarkupAmount,
                CardPaymentsAllowed = mi.Settings.EzPosCardPaymentsAllowed,
                CardPaymentTipsAllowed = mi.Settings.EzPosCardPaymentsTipsAllowed,
                MobilePaymentsAllowed = mi.Settings.EzPosMobilePaymentsAllowed
            };
        }

        static private string GetPayworksMerchantIdentifier(MerchantInfo mi)
        {
            // SingleOrDefault returns null when the key is absent and throws when the key appears
            // more than once.
            return mi.Terminal.TerminalData.Where(x => x.Key == "MerchantIdentifier").Select(x => x.Value).SingleOrDefault();
        }

        static private string GetPayworksMerchantSecret(MerchantInfo mi)
        {
            return mi.Terminal.TerminalData.Where(x => x.Key == "MerchantSecret").Select(x => x.Value).SingleOrDefault();
        }

        /// <summary>
        /// Any value other than Production or BetaTest maps to the alpha test URL, including
        /// AlphaTest itself.
        /// </summary>
        static private string GetServerUrl(Environment env)
        {
            if (env == Environment.Production)
            {
                return Configuration.ProductionServerUrl;
            }
            if (env == Environment.BetaTest)
            {
                return Configuration.BetaTestServerUrl;
            }

            return Configuration.AlphaTestServerUrl;
        }

        /// <summary>
        /// Only Production maps to Live; both test environments use Integration.
        /// </summary>
        static private Payworks.PayClient.Environment GetPayworksEnvironment(Environment env)
        {
            if (env == Environment.Production)
            {
                return Payworks.PayClient.Environment.Live;
            }

            return Payworks.PayClient.Environment.Integration;
        }

        /// <summary>
        /// Disposes the SDK.
        /// </summary>
        static public void Dispose()
        {
            // Without a terminal client (never initialized, sign-in failed or already disposed) the
            // state is reset at once; otherwise inside the disconnect callback, regardless of any
            // disconnect error.
            if (posClient == null)
            {
                apiClient?.SingOut();
                apiClient = null;
                Initialized = false;
                return;
            }
            posClient.Disconnect(error =>
            {
                posClient = null;
                devices = null;
                apiClient?.SingOut();
                apiClient = null;
                Initialized = false;

            });
        }

        /// <summary>
        /// Initiates card payment.
        /// </summary>
        /// <param name="amount"></param>
        /// <param name="currencyCode"></param>
        /// <param name="userReference"></param>
        /// <param name="statusCallback"></param>
        /// <param name="completedCallback"></param>
        static public void ChargeCard(decimal amount, string currencyCode, string userReference, Action<string> statusCallback, Action<ValueResult<Transaction>> completedCallback)
        {
            // Uses the first Sled device. If there is no such device or no device list, a null
            // identifier is passed on, and the overload compares it against each device
            // identifier.
            var selectedDevice = devices?.FirstOrDefault(d => d.Type == DeviceType.Sled);
            ChargeCard(amount, currencyCode, userReference, selectedDevice?.Identifier, statusCallback, completedCallback);
        }

        /// <summary>
        /// Initiates card payment.
        /// </summary>
        /// <param name="amount"></param>
        /// <param name="currencyCode"></param>
        /// <param name="userReference"></param>
        /// <param name="cardReaderIdentifier"></param>
        /// <param name="statusCallback"></param>
        /// <param name="completedCallback"></param>
        static public void ChargeCard(decimal amount, string currencyCode, string userReference, string cardReaderIdentifier, Action<string> statusCallback, Action<ValueResult<Transaction>> completedCallback)
        {
            // A failed token refresh signs the back-end client out and clears its merchant info.
            if (!Initialized || !apiClient.SignedIn)
            {
                completedCallback(ValueResult<Transaction>.CreateFailure("Not initialized"));
                return;
            }

            var surchargeRate = 0.0m;
            var settings = apiClient.MerchantInfo.Settings;
            // A positive fixed markup amount is the surcharge; the percentage surcharge applies
            // only when no fixed markup amount is set. Example: 1.75 percent of 20.00 gives 0.35,
            // rounded to two decimals.
            if (settings.MarkupAmount > 0)
            {
                surchargeRate = settings.MarkupAmount;
            }
            else if (settings.MarkupPercent > 0)
            {
                surchargeRate = Math.Round(settings.MarkupPercent * amount / 100, 2);
            }

            // One GUID links both systems. It is sent to the back-end, used as the Payworks custom
            // identifier with an MPOS- prefix, and returned as the Transaction identifier.
            var transactionId = Guid.NewGuid();

            var transactionData = new CardTransactionRequest
            {
                PaymentType = TransactionPaymentType.CardPresentPayment,
                TransactionId = transactionId,
                BaseAmount = amount,
                SurchargeAmount = surchargeRate,
                CurrencySymbol = currencyCode,
                UserReference = userReference
            };

            // The back-end registration happens before the card reader lookup, so an unknown
            // reader is reported after the transaction has already been initiated with the
            // back-end.
            var iatResult = apiClient.InitiateCardPaymentTransaction(transactionData);
            if (!iatResult.IsSuccess)
            {
                completedCallback(ValueResult<Transaction>.CreateFailure(iatResult.Message));
                return;
            }

            // Filled in further by the completion callback before it is returned.
            var trn = new Transaction
            {
                Identifier = transactionId.ToString(),
                BaseAmount = amount,
                SurchargeAmount = surchargeRate,
                Currency = currencyCode
            };

            #region Payworks

            // The card is charged the base amount plus the surcharge. For example, 20.00 with a
            // 1.75 percent markup charges 20.35. No tip is included at this point.
            var parameters = new TransactionParameters.Builder()
                .Charge(amount + surchargeRate, GetPayworksCurrency(currencyCode))
                .Subject(userReference)
                .CustomIdentifier($"MPOS-{transactionId}")
                .Build();

            // The tip prompt is added only when the merchant settings allow card payment tips.
            var processParameters = settings.EzPosCardPaymentsTipsAllowed
                ? new TransactionProcessParameters.Builder().AddAskForTipStep().Build()
                : new TransactionProcessParameters.Builder().Build();

            var selectedDevice = devices.FirstOrDefault(d => d.Identifier == cardReaderIdentifier);
            if (selectedDevice == null)
            {
                completedCallback(ValueResult<Transaction>.CreateFailure("Unknown card reader"));
                return;
            }

            interactiveProcess = posClient.GetTransactionModule().StartTransaction(
                selectedDevice, parameters, processParameters,
                delegate (Payworks.PayClient.Transactions.Transaction transaction, TransactionProcessDetails transactionProcessDetails, bool abortable)
                {
                    // Joins the first two information entries with a space into the status text
                    // passed to the caller.
                    var status = transactionProcessDetails.Information[0] + " " + transactionProcessDetails.Information[1];
                    statusCallback(status);
                },
                delegate (ActionType actionType)
                {
                    // Only the signature-on-receipt action is answered; every other action type is
                    // ignored.
                    if (actionType == ActionType.SubmitSignatureOnReceipt)
                    {
                        interactiveProcess.SubmitSignatureOnReceipt(delegate (Error error)
                        {

                        });
                    }
                },
                (transaction, transactionProcessDetails, error) =>
                {
                    // Cleared before any result is reported, so an Abort call after completion
                    // gets the nothing-to-abort failure.
                    interactiveProcess = null;

                    if (error != null)
                    {
                        completedCallback(ValueResult<Transaction>.CreateFailure(error.Message));
                        return;
                    }

                    // An aborted process is reported as a success with the Aborted result, and no
                    // tip or receipts are set.
                    if (transactionProcessDetails.TransactionState == Payworks.PayClient.Transactions.Process.TransactionState.Aborted)
                    {
                        trn.Result = TransactionResult.Aborted;
                        completedCallback(ValueResult<Transaction>.CreateSuccess(trn));
                        return;
                    }

                    // The tip amount comes from the completed transaction, so it is separate from
                    // the surcharge held in trn.
                    trn.TipsAmount = transaction.Details.IncludedTipAmount;
                    trn.Result = GetTransactionResult(transaction.Status);
                    trn.CustomerReceipt = GetTransactionReceipt(transaction.CustomerReceipt);
                    trn.MerchantReceipt = GetTransactionReceipt(transaction.MerchantReceipt);

                    completedCallback(ValueResult<Transaction>.CreateSuccess(trn));
                });

            #endregion

        }

        /// <summary>
        /// Any status other than Approved, Declined or Aborted is reported as Error.
        /// </summary>
        static private TransactionResult GetTransactionResult(TransactionStatus status)
        {
            switch (status)
            {
                case TransactionStatus.Approved: return TransactionResult.Approved;
                case TransactionStatus.Declined: return TransactionResult.Declined;
                case TransactionStatus.Aborted: return TransactionResult.Aborted;
                default: return TransactionResult.Error;
            }
        }

        static private TransactionReceipt GetTransactionReceipt(Receipt receipt)
        {
            // The cast keeps the numeric value of the Payworks key, so the order of the
            // TransactionReceiptLineType members must match those key values. A number with no
            // matching member passes through as an unnamed enum value.
            var trlines = receipt.Data.Select(line =>
            new TransactionReceiptLine
            {
                Type = (TransactionReceiptLineType)line.Key,
                Label = line.Value.Label,
                Value = line.Value.Value
            }).ToList();

            return new TransactionReceipt
            {
                SignatureLineRequired = receipt.SignatureLineRequired,
                Lines = trlines
            };
        }

        /// <summary>
        /// Aborts a transaction.
        /// </summary>
        /// <param name="abortCompletedCallback"></param>
        static public void Abort(Action<ValueResult<bool>> abortCompletedCallback)
        {
            if (interactiveProcess == null)
            {
                abortCompletedCallback(ValueResult<bool>.CreateFailure("Nothing to abort"));
                return;
            }

            // The process is cleared whatever the outcome. The result is a success with true only
            // when the status is AbortedByUser; any other status gives a success with false.
            interactiveProcess.Abort(delegate (AbortStatus status, Error error)
            {
                interactiveProcess = null;

                if (error != null)
                {
                    abortCompletedCallback(ValueResult<bool>.CreateFailure(error.Message));
                    return;
                }

                var value = (status == AbortStatus.AbortedByUser);
                abortCompletedCallback(ValueResult<bool>.CreateSuccess(value));
            });
        }

        static private Payworks.PayClient.Currency GetPayworksCurrency(string currencyCode)
        {
            // Matching is case-insensitive, so "eur" maps to EUR. Codes not listed here map to
            // Unknown.
            switch (currencyCode.ToUpper())
            {
                case "DKK": return Payworks.PayClient.Currency.DKK;
                case "EUR": return Payworks.PayClient.Currency.EUR;
                case "GBP": return Payworks.PayClient.Currency.GBP;
                case "NOK": return Payworks.PayClient.Currency.NOK;
                case "SEK": return Payworks.PayClient.Currency.SEK;
                case "USD": return Payworks.PayClient.Currency.USD;
                default: return Payworks.PayClient.Currency.Unknown;
            }
        }

        #endregion
    }
}
