// Example: 015's SeldeTecApiClient signs in, starts a card payment, reports its result, lists and cancels.
// Usage: mono VALSATRASeldeTecApiClientModels.Example.exe [serverUrl clientId clientSecret user password]
// Without arguments it starts the SeldeTec stand-in (stubs/SeldeTecApi) on a free 127.0.0.1 port.
using System;
using SeldeTecApi;
using VALSATRA.SeldeTec.ApiClient;
using VALSATRA.SeldeTec.ApiClient.Models;

static class Program
{
    static void Main(string[] args)
    {
        SeldeTecApiServer server = null;
        // With fewer than five arguments, a local server is started and an employee is registered
        // on it. The arguments are then replaced by its URL and the same client and employee
        // credentials, so the code below reads args the same way in both cases.
        if (args.Length < 5)
        {
            server = new SeldeTecApiServer("client", "secret").Start();
            server.AddEmployee("kasse1", "1234");
            args = new[] { server.Url, "client", "secret", "kasse1", "1234" };
        }

        var client = new SeldeTecApiClient(args[0], args[1], args[2]);
        // ThrowIfError turns a failed result into an exception, so the program stops at the first
        // call that fails.
        client.SignIn(args[3], args[4]).ThrowIfError();
        Console.WriteLine("Signed in to " + client.MerchantInfo.Merchant.Name);

        // Each request gets a fresh Guid. The result report and the cancel then name their
        // transaction by copying the request's PaymentType and TransactionId.
        var paid = new CardTransactionRequest { PaymentType = TransactionPaymentType.CardPresentPayment, TransactionId = Guid.NewGuid(), BaseAmount = 149.90m, CurrencySymbol = "NOK", UserReference = "Ordre 1" };
        client.InitiateCardPaymentTransaction(paid).ThrowIfError();
        // The first transaction is completed by reporting an acquirer status of "00" with a masked
        // card number. The second is left pending and then cancelled.
        client.SendCardPaymentTransactionResult(new CardTransactionResult { PaymentType = paid.PaymentType, TransactionId = paid.TransactionId, AcquirerStatusCode = "00", AcquirerTimestamp = DateTime.UtcNow, CardHolderName = "", MaskedCardNumber = "************0119" }).ThrowIfError();

        var cancelled = new CardTransactionRequest { PaymentType = TransactionPaymentType.CardPresentPayment, TransactionId = Guid.NewGuid(), BaseAmount = 20m, CurrencySymbol = "NOK", UserReference = "Ordre 2" };
        client.InitiateCardPaymentTransaction(cancelled).ThrowIfError();
        client.CancelPendingTransaction(new TransactionCancel { PaymentType = cancelled.PaymentType, TransactionId = cancelled.TransactionId }).ThrowIfError();

        // One line is printed per returned record, showing its public id, amount, currency, state
        // name and result name.
        foreach (var t in client.GetTransactions(1, 10).ReturnValueOrThrowIfError().Records)
            Console.WriteLine($"{t.PublicId} {t.BaseAmount} {t.CurrencySymbol} {t.StateName} {t.ResultName}");

        // The client signs out before the local server is disposed. server is null when the
        // arguments were given, so ?. skips disposal of a server this program never started.
        client.SingOut();
        server?.Dispose();
    }
}
