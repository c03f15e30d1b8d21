/*
 * Checks how Connection handles link faults and bad answers, using the Terminal's fault settings
 * (NakNext, DropAcks, BeforeSend, Mute, Dispose) through Rig. Resent requests keep their sequence
 * number, bad fields reach the error callback, sends stop at a retry limit, and Dispose stops the
 * reconnect attempts. SeqsOf(0) counts the sale request frames the terminal received.
 */
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Talnedor.Connect2T;
using Connect2TTerminal;
using Xunit;

namespace TalnedorConnect2T.Tests
{
    /// <summary>The link-layer and validation faults the jobs rest on.</summary>
    public class ErrorPathTests
    {
        [Theory]
        [InlineData(true)]   // the terminal NAKs the request
        [InlineData(false)]  // the terminal's ACK never comes
        public void Unacknowledged_request_is_resent_with_the_same_sequence_number(bool nak)
        {
            using (var rig = new Rig())
            {
                // One refusal, or one lost ACK, and after that the terminal answers normally.
                if (nak) rig.Terminal.NakNext = 1; else rig.Terminal.DropAcks = 1;
                Assert.Equal(0, rig.Send(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" }).Result);
                var seqs = rig.SeqsOf(0);
                // Two frames in total: the first send and one resend, both with the same sequence
                // number.
                Assert.Equal(2, seqs.Length);
                Assert.Equal(seqs[0], seqs[1]);
            }
        }

        [Theory]
        [InlineData(Terminal.Result, "0", "Content length is incorrect")]                 // an int field is 12 characters
        [InlineData(Terminal.Result, "000000000099", "not one of the acceptable values")] // Result codes are a list
        [InlineData(Terminal.TransactionResult, "000000000007", "not within the range")]  // 0..2
        [InlineData(Terminal.InternalReference, "12AB56", "InternalReference")]           // a digit string
        public void Wrong_field_in_an_answer_reaches_the_error_callback(int field, string content, string text)
        {
            using (var rig = new Rig())
            {
                // This library reports a warning only from the message's last element, so the wrong field goes last.
                rig.Terminal.BeforeSend = a => { if (a.Type == 1) { a.Elements.RemoveAll(e => e.Key == field); a.SetStr(field, content); } };
                rig.Connection.SendRequest(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" });
                Assert.Contains(text, rig.NextError());
            }
        }

        [Fact]
        public void Unreadable_field_before_the_last_one_reaches_the_error_callback()
        {
            using (var rig = new Rig())
            {
                // Here the field is not removed first, unlike in the theory above.
                rig.Terminal.BeforeSend = a => { if (a.Type == 1) a.SetStr(Terminal.InternalReference, "12AB56"); };
                rig.Connection.SendRequest(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" });
                Assert.Contains("InternalReference", rig.NextError());
            }
        }

        [Fact]
        public void Request_refused_past_the_retry_limit_is_reported_and_not_sent_again()
        {
            using (var rig = new Rig())
            {
                // Six refusals. Six frames in all, no seventh after the error and a one-second
                // wait, means the register stops after six sends.
                rig.Terminal.NakNext = 6;
                rig.Connection.SendRequest(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" });
                Assert.Equal("Failed to send message", rig.NextError());
                Thread.Sleep(1000);
                Assert.Equal(6, rig.SeqsOf(0).Length);
            }
        }

        [Fact]
        public void Dispose_ends_the_reconnect_attempts_after_the_terminal_is_gone()
        {
            using (var rig = new Rig())
            {
                // The port is kept so a listener can be opened on it again after the terminal is
                // gone.
                int port = rig.Terminal.Port;
                rig.Terminal.Dispose();
                rig.Connection.SendRequest(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" });
                // Each NextError waits up to 8 seconds and fails the test if no error comes, so
                // this loop can't spin forever.
                while (rig.NextError() != "Network Connection Failure") { }
                rig.Connection.Dispose();
                var terminalBack = new TcpListener(IPAddress.Loopback, port);
                // ReuseAddress lets the listener bind to the port the disposed terminal just
                // released.
                terminalBack.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
                terminalBack.Start();
                // Gives a reconnect attempt 2.5 seconds to happen. ConnectionStatus must still be
                // false after that.
                Thread.Sleep(2500);
                bool reconnected = rig.Connection.ConnectionStatus;
                terminalBack.Stop();
                Assert.False(reconnected);
            }
        }

        [Fact]
        public void Terminal_that_stops_answering_times_out_as_a_connection_failure()
        {
            using (var rig = new Rig())
            {
                // The terminal stops answering, so nothing the register sends is ACKed or
                // answered.
                rig.Terminal.Mute = true;
                rig.Connection.SendRequest(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" });
                // Three errors are taken, and both failure texts must appear among them in any
                // order.
                var errors = new[] { rig.NextError(), rig.NextError(), rig.NextError() };
                Assert.Contains("Network Connection Failure", errors);
                Assert.Contains("Failed to send message", errors);
                Assert.Equal(6, rig.SeqsOf(0).Length);
            }
        }
    }
}
