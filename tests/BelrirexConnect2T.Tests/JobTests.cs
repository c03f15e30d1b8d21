using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Threading.Tasks;
using Belrirex.Connect2T;
using Connect2TTerminal;
using Xunit;

namespace BelrirexConnect2T.Tests
{
    /// <summary>One test per job, through Connection as a register uses it, against the stand-in terminal.</summary>
    public class JobTests
    {
        [Fact]
        public void Open_tcp_client_pings_the_terminal()
        {
            using (var rig = new Rig())
            {
                rig.WaitLinkUp();
                Assert.True(rig.Connection.ConnectionStatus);
                // The ping the client sends on opening carries sequence 999, and its third
                // recorded value is 0.
                Assert.Contains(rig.Terminal.Received.ToArray(), f => f.Item1 == Frame.Ping && f.Item2 == 999 && f.Item3 == 0);
            }
        }

        [Fact]
        public void Open_as_server_accepts_the_terminal_and_serves_a_sale()
        {
            // connect: false leaves the rig without a connection, so this test builds a
            // server-mode Connection itself.
            using (var rig = new Rig(connect: false))
            {
                int port = Rig.FreePort();
                IPEndPoint connectedFrom = null;
                // The terminal dials up to 50 times, 100 ms apart, because the server may not be
                // listening yet when the task starts.
                var dial = Task.Run(() =>
                {
                    for (int i = 0; i < 50; i++)
                        try { rig.Terminal.Dial("127.0.0.1", port); return; } catch (SocketException) { Thread.Sleep(100); }
                });
                // The last argument is called with the endpoint that connected, which is how the
                // test learns that the terminal was accepted.
                rig.Connection = new Connection(TcpConnectionMode.Server, "127.0.0.1", port, rig.OnResponse, rig.OnError, rig.OnNetwork,
                    TimeSpan.FromSeconds(5), ep => connectedFrom = ep);
                // Waiting for the dial task first means connectedFrom has been set before it is
                // checked.
                dial.Wait();
                Assert.NotNull(connectedFrom);
                Assert.Equal(0, rig.Send(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" }).Result);
            }
        }

        [Fact]
        public void Sale_is_approved_with_the_total_of_its_amounts()
        {
            using (var rig = new Rig())
            {
                var r = rig.Send(new SaleRequest { BaseAmount = 12500, CashbackAmount = 500, CurrencyCode = "0578", EchoData = "kasse-7" });
                Assert.Equal(0, r.Result);
                // The total is the base plus cashback: 12500 + 500 = 13000.
                Assert.Equal(13000, r.TotalAmount);
                Assert.Equal("kasse-7", r.EchoData);
                // The terminal assigns a six-digit reference, which later requests use to find
                // this sale.
                Assert.Matches("^[0-9]{6}$", r.InternalReference);
            }
        }

        [Fact]
        public void Refund_is_approved_and_counts_against_the_settlement()
        {
            using (var rig = new Rig())
            {
                rig.Send(new SaleRequest { BaseAmount = 5000, CurrencyCode = "0578" });
                var refund = rig.Send(new RefundRequest { BaseAmount = 2000, CurrencyCode = "0578" });
                Assert.Equal("RefundResponse", refund.GetMessageType);
                Assert.Equal(0, refund.Result);
                var settle = rig.Send(new SettleRequest());
                Assert.Equal(0, settle.Result);
                // The settlement nets the sale against the refund: 5000 − 2000 = 3000.
                Assert.Equal(3000, settle.TotalAmount);
            }
        }

        [Fact]
        public void Reversal_voids_an_earlier_sale_once()
        {
            using (var rig = new Rig())
            {
                var sale = rig.Send(new SaleRequest { BaseAmount = 700, CurrencyCode = "0578" });
                var rev = rig.Send(new ReversalRequest { OriginalInternalReference = sale.InternalReference });
                Assert.Equal(0, rev.Result);
                Assert.Equal(700, rev.TotalAmount);
                // A second reversal of the same reference is declined, so a sale can be voided
                // only once.
                Assert.Equal(Terminal.Declined, rig.Send(new ReversalRequest { OriginalInternalReference = sale.InternalReference }).Result);
            }
        }

        [Fact]
        public void Cancel_ends_the_sale_waiting_on_a_dialog()
        {
            using (var rig = new Rig())
            {
                // Setting Question makes the terminal ask a dialog before it completes the sale.
                rig.Terminal.Question = "Godkjenn beløp?";
                rig.Connection.SendRequest(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" });
                Assert.Equal("DialogRequest", rig.NextResponse().GetMessageType);
                // The cancel is sent while the dialog is still open, and the sale then ends with a
                // declined SaleResponse.
                rig.Connection.SendRequest(new CancelRequest());
                var r = rig.NextResponse();
                Assert.Equal("SaleResponse", r.GetMessageType);
                Assert.Equal(Terminal.Declined, r.Result);
            }
        }

        [Fact]
        public void Dialog_response_answers_the_terminal_question()
        {
            using (var rig = new Rig())
            {
                rig.Terminal.Question = "Godkjenn beløp?";
                rig.Connection.SendRequest(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" });
                var dialog = rig.NextResponse();
                Assert.Equal("Godkjenn beløp?", dialog.DialogText);
                Assert.Contains(dialog.DialogOptions, o => o.key == "1");
                // Answering with option key "1" lets the sale finish as approved.
                rig.Connection.SendRequest(new DialogResponse { DialogResult = "1", EchoData = "d" });
                Assert.Equal(0, rig.NextResponse().Result);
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
                // Pending maintenance is set before GetInformation, whose answer updates
                // Connection.MaintenanceStatus.
                rig.Terminal.PendingMaintenance = 3;
                var r = rig.Send(new GetInformationRequest());
                Assert.Equal(0, r.Result);
                Assert.Contains(r.TerminalInfo, m => m.key == "terminalId" && m.value == rig.Terminal.TerminalId);
                Assert.StartsWith("Software update available", rig.Connection.MaintenanceStatus);
            }
        }

        [Fact]
        public void Software_update_installs_the_new_version_and_clears_the_status()
        {
            using (var rig = new Rig())
            {
                rig.Terminal.PendingMaintenance = 4;
                var r = rig.Send(new SoftwareUpdateRequest());
                Assert.Equal(rig.Terminal.AvailableSoftwareVersion, r.SoftwareVersion);
                // After the update the status is an empty string, not null.
                Assert.Equal("", rig.Connection.MaintenanceStatus);
            }
        }

        [Fact]
        public void Initialize_clears_a_parameter_update()
        {
            using (var rig = new Rig())
            {
                rig.Terminal.PendingMaintenance = 1;
                Assert.Equal(0, rig.Send(new InitializeRequest()).Result);
                // Initialize clears the pending maintenance back to null.
                Assert.Null(rig.Terminal.PendingMaintenance);
            }
        }

        [Fact]
        public void Print_sends_the_text_to_the_terminal_printer()
        {
            using (var rig = new Rig())
            {
                Assert.Equal(0, rig.Send(new PrintRequest { ReceiptData = "Linje 1\nLinje 2" }).Result);
                Assert.Equal("Linje 1\nLinje 2", rig.Terminal.Printed.Single());
            }
        }

        [Fact]
        public void Read_card_returns_the_requested_card_data()
        {
            using (var rig = new Rig())
            {
                var r = rig.Send(new ReadCardRequest { CardDataRequest = new List<string> { "track2", "uid" } });
                // Card data comes back under the requested keys, in the order they were requested.
                Assert.Equal(new[] { "track2", "uid" }, r.CardData.Select(m => m.key));
                // The first value begins with the terminal's card number followed by "=".
                Assert.StartsWith(rig.Terminal.CardPan + "=", r.CardData[0].value);
            }
        }

        [Fact]
        public void Transaction_list_and_get_transaction_find_the_booked_sale()
        {
            using (var rig = new Rig())
            {
                var sale = rig.Send(new SaleRequest { BaseAmount = 4200, CurrencyCode = "0578" });
                // The list holds exactly one reference, the sale just made.
                Assert.Equal(new[] { sale.InternalReference }, rig.Send(new TransactionListRequest()).InternalReferenceList);
                var t = rig.Send(new GetTransactionRequest { OriginalInternalReference = sale.InternalReference });
                Assert.Equal(4200, t.TotalAmount);
            }
        }

        [Fact]
        public void Authorize_increment_decrement_and_finalize_follow_the_token()
        {
            using (var rig = new Rig())
            {
                var auth = rig.Send(new AuthorizeRequest { BaseAmount = 1000, CurrencyCode = "0578" });
                Assert.NotNull(auth.Token);
                // Each step follows the token: 1000 + 500 = 1500, then 1500 − 300 = 1200.
                Assert.Equal(1500, rig.Send(new IncrementRequest { Token = auth.Token, BaseAmount = 500, CurrencyCode = "0578" }).TotalAmount);
                Assert.Equal(1200, rig.Send(new DecrementRequest { Token = auth.Token, BaseAmount = 300, CurrencyCode = "0578" }).TotalAmount);
                // Finalizing keeps the 1200 total.
                Assert.Equal(1200, rig.Send(new FinalizeRequest { Token = auth.Token }).TotalAmount);
                // Releasing a token that was already finalized is declined.
                Assert.Equal(Terminal.Declined, rig.Send(new ReleaseRequest { Token = auth.Token }).Result);
            }
        }

        [Fact]
        public void Preauthorization_completion_and_release()
        {
            using (var rig = new Rig())
            {
                var pre = rig.Send(new PreauthorizationRequest { BaseAmount = 3000, CurrencyCode = "0578" });
                // The completion may be for less than the preauthorization, here 2500 of 3000, and
                // the total is the completed amount.
                Assert.Equal(2500, rig.Send(new CompletionRequest { Token = pre.Token, BaseAmount = 2500, CurrencyCode = "0578" }).TotalAmount);
                var pre2 = rig.Send(new PreauthorizationRequest { BaseAmount = 800, CurrencyCode = "0578" });
                // The second preauthorization is released instead of completed.
                var rel = rig.Send(new ReleasePreauthorizationRequest { Token = pre2.Token });
                Assert.Equal("ReleasePreauthorizationResponse", rel.GetMessageType);
                Assert.Equal(0, rel.Result);
            }
        }

        [Fact]
        public void Cash_advance_and_bonus_are_approved()
        {
            using (var rig = new Rig())
            {
                Assert.Equal(20000, rig.Send(new CashAdvanceRequest { BaseAmount = 20000, CurrencyCode = "0578" }).TotalAmount);
                var bonus = rig.Send(new BonusRequest { BaseAmount = 150, CurrencyCode = "0578" });
                Assert.Equal("BonusResponse", bonus.GetMessageType);
                Assert.Equal(0, bonus.Result);
            }
        }

        [Fact]
        public void Restart_and_sales_locations_are_answered()
        {
            using (var rig = new Rig())
            {
                Assert.Equal(30, rig.Send(new RestartRequest()).TimeUntilReboot);
                Assert.Equal(2, rig.Send(new GetSalesLocationsRequest()).SalesLocations.Count);
            }
        }

        [Fact]
        public void Pushed_receipt_is_delivered_and_acknowledged()
        {
            using (var rig = new Rig())
            {
                // With PushReceipts on, the terminal sends a ReceiptRequest ahead of the
                // SaleResponse, and Connection acknowledges it.
                rig.Terminal.PushReceipts = true;
                rig.Connection.SendRequest(new SaleRequest { BaseAmount = 9900, CurrencyCode = "0578" });
                var receipt = rig.NextResponse();
                Assert.Equal("ReceiptRequest", receipt.GetMessageType);
                // 9900 hundredths appear as 99.00 in the pushed receipt text.
                Assert.Contains("99.00", receipt.ReceiptData);
                Assert.Equal("SaleResponse", rig.NextResponse().GetMessageType);
                // Exactly one receipt acknowledgement reached the terminal.
                Assert.Single(rig.Terminal.ReceiptsAcknowledged);
            }
        }

        [Fact]
        public void Network_proxy_connects_sends_receives_and_disconnects_for_the_terminal()
        {
            // An echo server on a free loopback port stands in for the remote host the terminal
            // reaches through the proxy.
            var echo = new TcpListener(IPAddress.Loopback, 0);
            echo.Start();
            // Writes back whatever it reads until the client closes, which happens on
            // ProxyDisconnect.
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
                rig.WaitLinkUp();
                var t = rig.Terminal;
                byte[] payload = { 0x02, 0x41, 0x03, 0x10, 0x42 };
                // Connect, send, receive and disconnect each return 0 on success. The 2000
                // arguments are the timeouts given to each call.
                Assert.Equal(0, t.ProxyConnect("127.0.0.1:" + ((IPEndPoint)echo.LocalEndpoint).Port, 2000));
                Assert.Equal(0, t.ProxySend(payload, 2000));
                // The payload comes back byte for byte through the proxy and the echo server.
                Assert.Equal(payload, t.ProxyReceive(100, 2000, out int result));
                Assert.Equal(0, result);
                Assert.Equal(0, t.ProxyDisconnect());
                // Four network callbacks were recorded for the four proxy operations.
                Assert.Equal(4, rig.Network.Count);
            }
            // The echo server is stopped only after the rig has been disposed.
            echo.Stop();
        }
    }
}
