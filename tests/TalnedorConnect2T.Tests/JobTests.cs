/*
 * One test per request type, each through Rig, which opens Connection to the Terminal and takes
 * the first GetInformation answer before the test body runs. Most requests go through rig.Send,
 * which waits for the next response callback, so requests run one at a time. Within one rig the
 * Terminal keeps state (booked sales, settlement total, authorization tokens, printed text), so
 * later requests can check earlier ones. Rig's setup action runs before the connection opens, for
 * state the opening exchange must see.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Threading.Tasks;
using Connect2TTerminal;
using Talnedor.Connect2T;
using Xunit;

namespace TalnedorConnect2T.Tests
{
    /// <summary>One test per job, through Connection as a register uses it, against the stand-in terminal.</summary>
    public class JobTests
    {
        [Fact]
        public void Open_pings_the_terminal_and_asks_for_its_information()
        {
            using (var rig = new Rig())
            {
                Assert.True(rig.Connection.ConnectionStatus);
                Assert.Contains(rig.Terminal.Received.ToArray(), f => f.Item1 == Frame.Ping && f.Item2 == 999);
                Assert.Equal("GetInformationResponse", rig.FirstInformation.GetMessageType);
                // The versions in the opening information answer are copied into the connection.
                Assert.Equal(rig.Terminal.ProtocolVersions, rig.Connection.SupportedProtocolVersions);
            }
        }

        [Fact]
        public void Sale_is_approved_with_the_total_of_its_amounts()
        {
            using (var rig = new Rig())
            {
                var r = rig.Send(new SaleRequest { BaseAmount = 12500, CashbackAmount = 500, CurrencyCode = "0578", EchoData = "kasse-7" });
                Assert.Equal(0, r.Result);
                // 12500 base plus 500 cashback gives a total of 13000.
                Assert.Equal(13000, r.TotalAmount);
                Assert.Equal("kasse-7", r.EchoData);
                Assert.Matches("^[0-9]{12}$", r.TalnedorReference);
            }
        }

        [Fact]
        public void Refund_is_approved_and_counts_against_the_settlement()
        {
            using (var rig = new Rig())
            {
                rig.Send(new SaleRequest { BaseAmount = 5000, CurrencyCode = "0578" });
                Assert.Equal("RefundResponse", rig.Send(new RefundRequest { BaseAmount = 2000, CurrencyCode = "0578" }).GetMessageType);
                var settle = rig.Send(new SettleRequest());
                Assert.Equal(0, settle.Result);
                // A sale of 5000 less a refund of 2000 leaves 3000 at settlement.
                Assert.Equal(3000, settle.TotalAmount);
            }
        }

        [Fact]
        public void Reversal_voids_an_earlier_sale_once()
        {
            using (var rig = new Rig())
            {
                var sale = rig.Send(new SaleRequest { BaseAmount = 700, CurrencyCode = "0578" });
                Assert.Equal(700, rig.Send(new ReversalRequest { OriginalInternalReference = sale.InternalReference }).TotalAmount);
                // The second reversal of the same sale is declined, because that sale is already
                // voided.
                Assert.Equal(Terminal.Declined, rig.Send(new ReversalRequest { OriginalInternalReference = sale.InternalReference }).Result);
            }
        }

        [Fact]
        public void Cancel_ends_the_sale_waiting_on_a_dialog()
        {
            // Question is set before connecting, so the terminal asks it during the sale.
            using (var rig = new Rig(t => t.Question = "Godkjenn beløp?"))
            {
                rig.Connection.SendRequest(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" });
                // The dialog arrives through the response callback ahead of the sale's final
                // answer.
                Assert.Equal("DialogRequest", rig.NextResponse().GetMessageType);
                rig.Connection.SendRequest(new CancelRequest());
                // Cancelling while the dialog is open ends the sale as declined.
                Assert.Equal(Terminal.Declined, rig.NextResponse().Result);
            }
        }

        [Fact]
        public void Dialog_response_answers_the_terminal_question()
        {
            using (var rig = new Rig(t => t.Question = "Godkjenn beløp?"))
            {
                rig.Connection.SendRequest(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" });
                Assert.Equal("Godkjenn beløp?", rig.NextResponse().DialogText);
                rig.Connection.SendRequest(new DialogResponse { DialogResult = "0" });
                Assert.Equal(Terminal.Declined, rig.NextResponse().Result);
            }
        }

        [Fact]
        public void Logon_is_answered()
        {
            using (var rig = new Rig())
                Assert.Equal("LogonResponse", rig.Send(new LogonRequest()).GetMessageType);
        }

        [Fact]
        public void Get_information_reports_terminal_info_and_maintenance_status()
        {
            using (var rig = new Rig())
            {
                // A pending maintenance state must show as a MaintenanceStatus that is not empty
                // after the information request.
                rig.Terminal.PendingMaintenance = 2;
                var r = rig.Send(new GetInformationRequest());
                Assert.Contains(r.TerminalInfo, m => m.key == "merchantId" && m.value == rig.Terminal.MerchantId);
                Assert.NotEqual("", rig.Connection.MaintenanceStatus);
            }
        }

        [Fact]
        public void Initialize_clears_a_parameter_update()
        {
            using (var rig = new Rig(t => t.PendingMaintenance = 1))
            {
                Assert.Equal(0, rig.Send(new InitializeRequest()).Result);
                // After initialize, MaintenanceStatus is empty again.
                Assert.Equal("", rig.Connection.MaintenanceStatus);
            }
        }

        [Fact]
        public void Software_update_information_combines_terminal_and_web_service_versions()
        {
            // The static service values must be set before the Rig is made, because the connection
            // checks the service once it opens.
            Rig.Service.LatestVersion = "CONNECT2T_010500";
            Rig.Service.ProtocolVersions = new[] { "020200", "020300" };
            using (var rig = new Rig(t => t.PendingMaintenance = 3))
            {
                // Polls for up to 100 × 50 ms, 5 seconds, until the service's version has reached
                // the connection.
                for (int i = 0; i < 100 && rig.Connection.LatestLibVersion != "CONNECT2T_010500"; i++) Thread.Sleep(50);
                Assert.Equal("Compatible terminal software upgrade and Connect2T upgrade can be performed.", rig.Connection.UpgradeInformation);
                // The service records the tokens it was called with, and the library must have
                // sent this one.
                Assert.Contains("YOUR_SERVICE_TOKEN", Rig.Service.Tokens);
                var r = rig.Send(new SoftwareUpdateRequest());
                Assert.Equal(rig.Terminal.AvailableSoftwareVersion, r.SoftwareVersion);
            }
        }

        [Fact]
        public void Print_sends_the_text_to_the_terminal_printer()
        {
            using (var rig = new Rig())
            {
                Assert.Equal(0, rig.Send(new PrintRequest { ReceiptData = "Linje 1\nLinje 2" }).Result);
                // Exactly one printed text, with its newline kept.
                Assert.Equal("Linje 1\nLinje 2", rig.Terminal.Printed.Single());
            }
        }

        [Fact]
        public void Read_card_returns_the_requested_card_data()
        {
            using (var rig = new Rig())
            {
                var r = rig.Send(new ReadCardRequest { CardDataRequest = new List<string> { "uid" } });
                Assert.Equal("uid", r.CardData.Single().key);
            }
        }

        [Fact]
        public void Transaction_list_and_get_transaction_find_the_booked_sale()
        {
            using (var rig = new Rig())
            {
                var sale = rig.Send(new SaleRequest { BaseAmount = 4200, CurrencyCode = "0578" });
                // Each rig has a new Terminal, so the list holds exactly the one sale just made.
                Assert.Equal(new[] { sale.InternalReference }, rig.Send(new TransactionListRequest()).InternalReferenceList);
                Assert.Equal(4200, rig.Send(new GetTransactionRequest { OriginalInternalReference = sale.InternalReference }).TotalAmount);
            }
        }

        [Fact]
        public void Authorize_finalize_and_release_follow_the_token()
        {
            using (var rig = new Rig())
            {
                var auth = rig.Send(new AuthorizeRequest { BaseAmount = 1000, CurrencyCode = "0578" });
                // Finalizing 900 of an authorized 1000 gives a total of 900.
                Assert.Equal(900, rig.Send(new FinalizeRequest { Token = auth.Token, BaseAmount = 900 }).TotalAmount);
                var auth2 = rig.Send(new AuthorizeRequest { BaseAmount = 500, CurrencyCode = "0578" });
                Assert.Equal(0, rig.Send(new ReleaseRequest { Token = auth2.Token }).Result);
                // A token can be released only once, so the second release is declined.
                Assert.Equal(Terminal.Declined, rig.Send(new ReleaseRequest { Token = auth2.Token }).Result);
            }
        }

        [Fact]
        public void Network_proxy_connects_sends_receives_and_disconnects_for_the_terminal()
        {
            var echo = new TcpListener(IPAddress.Loopback, 0);
            echo.Start();
            // Accepts one client and writes each block back until that client closes.
            Task.Run(() =>
            {
                using (var c = echo.AcceptTcpClient())
                {
                    var s = c.GetStream(); var buf = new byte[256]; int n;
                    while ((n = s.Read(buf, 0, buf.Length)) > 0) s.Write(buf, 0, n);
                }
            });
            using (var rig = new Rig())
            {
                var t = rig.Terminal;
                byte[] payload = { 0x02, 0x41, 0x03, 0x10, 0x42 };
                // The terminal asks the register to open a TCP connection to the echo server, with
                // a 2000 ms timeout.
                Assert.Equal(0, t.ProxyConnect("127.0.0.1:" + ((IPEndPoint)echo.LocalEndpoint).Port, 2000));
                Assert.Equal(0, t.ProxySend(payload, 2000));
                Assert.Equal(payload, t.ProxyReceive(100, 2000, out int result));
                Assert.Equal(0, result);
                Assert.Equal(0, t.ProxyDisconnect());
                // Four network callbacks, one for each of connect, send, receive and disconnect.
                Assert.Equal(4, rig.Network.Count);
            }
            echo.Stop();
        }
    }
}
