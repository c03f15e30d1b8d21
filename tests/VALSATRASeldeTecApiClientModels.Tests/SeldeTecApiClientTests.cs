/*
 * Tests for the SeldeTec API client, run against an in-process server that records the requests it
 * receives. Each test starts from a fresh server and client, signs in either with the app
 * credentials or as an employee, and then drives card payment calls. Those calls are starting,
 * reporting, cancelling, listing and looking up transactions. Failures are checked through the
 * returned result's IsSuccess and Message rather than through exceptions. The exceptions are the
 * ReturnValueOrThrowIfError and ThrowIfError calls, which turn a failed result into an exception.
 */
using System;
using System.Linq;
using SeldeTecApi;
using VALSATRA.Common;
using VALSATRA.SeldeTec.ApiClient;
using VALSATRA.SeldeTec.ApiClient.Models;
using Xunit;

namespace VALSATRASeldeTecApiClientModels.Tests
{
    public class SeldeTecApiClientTests : IDisposable
    {
        readonly SeldeTecApiServer server;
        readonly SeldeTecApiClient client;

        /// <summary>
        /// xUnit builds a new instance of this class for every test and calls Dispose afterwards,
        /// so each test gets its own server, request log and transactions. The client uses the same
        /// client id and secret as the server, which lets app sign-in succeed. "kasse1" with "1234"
        /// is the only employee account.
        /// </summary>
        public SeldeTecApiClientTests()
        {
            server = new SeldeTecApiServer("client", "secret").Start();
            server.AddEmployee("kasse1", "1234");
            client = new SeldeTecApiClient(server.Url, "client", "secret");
        }

        public void Dispose() => server.Dispose();

        /// <summary>
        /// Each call draws a new Guid, so repeated payments in one test never share a
        /// TransactionId. The currency defaults to "NOK" and is passed through unchecked, so a bad
        /// symbol is only rejected by the server.
        /// </summary>
        CardTransactionRequest Payment(decimal amount, string currency = "NOK") => new CardTransactionRequest
        {
            PaymentType = TransactionPaymentType.CardPresentPayment,
            TransactionId = Guid.NewGuid(),
            BaseAmount = amount,
            CurrencySymbol = currency,
            UserReference = "Ordre 1"
        };

        [Fact]
        public void SignIn_AsApp_GetsMerchantInfo()
        {
            // SignIn without arguments uses the app credentials from the constructor, and success
            // also loads MerchantInfo. The request log in the token test shows this as a token
            // call followed by the merchant info call.
            Assert.True(client.SignIn().IsSuccess);
            Assert.True(client.SignedIn);
            Assert.Equal("Testbutikk AS", client.MerchantInfo.Merchant.Name);
            Assert.Equal("merchant-1", client.MerchantInfo.Terminal.TerminalData.Single(d => d.Key == "MerchantIdentifier").Value);
        }

        [Fact]
        public void SignIn_AsEmployee_AndWrongPassword()
        {
            // A wrong password yields a failed result that carries the server's message and leaves
            // SignedIn false. The same client can then sign in successfully with the right
            // password.
            var bad = client.SignIn("kasse1", "feil");
            Assert.False(bad.IsSuccess);
            Assert.Equal("The user name or password is incorrect.", bad.Message);
            Assert.False(client.SignedIn);

            Assert.True(client.SignIn("kasse1", "1234").IsSuccess);
            Assert.Equal("NOK", client.MerchantInfo.Settings.DefaultCurrency.Symbol);
        }

        [Fact]
        public void ShortLivedToken_IsRefreshedBeforeTheCall()
        {
            // With a 30-second token lifetime, the client fetches a new token before the card
            // call. That is why "POST /token" appears twice in the expected log: once at sign-in
            // and again just before the CardTransactionRequest post.
            server.TokenLifetimeSeconds = 30;
            client.SignIn();
            Assert.True(client.InitiateCardPaymentTransaction(Payment(100m)).IsSuccess);
            Assert.Equal(new[] { "POST /token", "GET /api/v2/Merchant/Info", "POST /token", "POST /api/v1/CardTransactionRequest" }, server.Requests);
        }

        [Fact]
        public void FailedRefresh_ReturnsFailureAndSignsOut()
        {
            server.TokenLifetimeSeconds = 30;
            client.SignIn();
            // Stopping the server makes the token refresh fail. The payment call then reports
            // failure as a result instead of throwing, and the client drops its signed-in state.
            server.Dispose();
            Assert.False(client.InitiateCardPaymentTransaction(Payment(100m)).IsSuccess);
            Assert.False(client.SignedIn);
        }

        [Fact]
        public void StartCardPayment_IsKeptPending()
        {
            client.SignIn("kasse1", "1234");
            var payment = Payment(249.50m);
            Assert.True(client.InitiateCardPaymentTransaction(payment).IsSuccess);

            // Transactions are looked up by the Guid's string form. ReturnValueOrThrowIfError
            // either unwraps the value or throws, so a failed lookup ends the test with that
            // error.
            var details = client.GetTransactionDetails(payment.TransactionId.ToString()).ReturnValueOrThrowIfError();
            Assert.Equal(TransactionState.Initiated, details.State);
            Assert.Equal(TransactionResult.Pending, details.Result);
            Assert.Equal(249.50m, details.BaseAmount);
            Assert.Equal(TransactionPaymentType.CardPresentPayment, details.PaymentType);
        }

        /// <summary>
        /// Only acquirer code "00" is covered, and it is expected to map to Approved.
        /// </summary>
        [Theory]
        [InlineData("00", TransactionResult.Approved)]
        public void CardResult_IsReported(string acquirerCode, TransactionResult expected)
        {
            client.SignIn();
            var payment = Payment(100m);
            client.InitiateCardPaymentTransaction(payment);
            // Reporting the card result moves the transaction from Initiated to Completed and
            // stores the masked card number.
            var result = client.SendCardPaymentTransactionResult(new CardTransactionResult
            {
                PaymentType = payment.PaymentType,
                TransactionId = payment.TransactionId,
                AcquirerStatusCode = acquirerCode,
                AcquirerTimestamp = DateTime.UtcNow,
                CardHolderName = "",
                MaskedCardNumber = "************0119"
            });
            Assert.True(result.IsSuccess);

            var details = client.GetTransactionDetails(payment.TransactionId.ToString()).Value;
            Assert.Equal(expected, details.Result);
            Assert.Equal(TransactionState.Completed, details.State);
            Assert.Equal("************0119", details.MaskedCardNumber);
        }

        [Fact]
        public void Cancel_PendingPayment_AndRefusedTwice()
        {
            client.SignIn();
            var payment = Payment(100m);
            client.InitiateCardPaymentTransaction(payment);
            var cancel = new TransactionCancel { PaymentType = payment.PaymentType, TransactionId = payment.TransactionId };

            Assert.True(client.CancelPendingTransaction(cancel).IsSuccess);
            Assert.Equal(TransactionResult.Cancelled, client.GetTransactionDetails(payment.TransactionId.ToString()).Value.Result);

            // The first cancel set the result to Cancelled, so the same cancel is refused and the
            // server's message is passed through.
            var again = client.CancelPendingTransaction(cancel);
            Assert.False(again.IsSuccess);
            Assert.Equal("Transaction is not pending.", again.Message);
        }

        [Fact]
        public void ListTransactions_ByPage()
        {
            client.SignIn();
            var payments = Enumerable.Range(1, 3).Select(i => Payment(i * 10m)).ToList();
            payments.ForEach(p => client.InitiateCardPaymentTransaction(p));

            // Worked example: three payments at two per page give TotalPages 2. Page 2 therefore
            // holds one record, and that record is payments[0]. This shows the listing returns the
            // newest transaction first.
            PagedList<TransactionSummary> page2 = client.GetTransactions(2, 2).ReturnValueOrThrowIfError();
            Assert.Equal(3, page2.TotalRecords);
            Assert.Equal(2, page2.TotalPages);
            Assert.Equal(payments[0].TransactionId, page2.Records.Single().PublicId);
            Assert.Equal("Initiated", page2.Records[0].StateName);
        }

        [Fact]
        public void GetOneTransaction_UnknownIdFails()
        {
            client.SignIn();
            var payment = Payment(55m);
            client.InitiateCardPaymentTransaction(payment);

            Assert.Equal(payment.TransactionId, client.GetTransactionDetails(payment.TransactionId.ToString()).Value.PublicId);
            // An unknown Guid gives a failed result rather than an exception.
            Assert.False(client.GetTransactionDetails(Guid.NewGuid().ToString()).IsSuccess);
        }

        [Fact]
        public void NonSuccessStatus_CarriesServerMessage()
        {
            client.SignIn();
            // "NO" is two characters, so the server rejects the request. ThrowIfError<T> raises an
            // exception of the given type carrying the server's message.
            var result = client.InitiateCardPaymentTransaction(Payment(100m, "NO"));
            Assert.False(result.IsSuccess);
            var ex = Assert.Throws<InvalidOperationException>(() => result.ThrowIfError<InvalidOperationException>());
            Assert.Equal("The CurrencySymbol must be 3 characters long.", ex.Message);
        }

        [Fact]
        public void CallsFail_WhenNotSignedInOrServerUnreachable()
        {
            // Before any sign-in, calls fail with "Not signed in".
            Assert.Equal("Not signed in", client.GetTransactions(1, 10).Message);

            // With the server stopped, sign-in fails and SignedIn stays false.
            server.Dispose();
            Assert.False(client.SignIn().IsSuccess);
            Assert.False(client.SignedIn);
        }
    }
}
