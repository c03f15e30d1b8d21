using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Belrirex.Connect2T;
using Connect2TTerminal;
using Xunit;

namespace BelrirexConnect2T.Tests
{
    /// <summary>The link-layer and validation faults the jobs rest on.</summary>
    public class ErrorPathTests
    {
        [Theory]
        [InlineData(true)]   // the terminal NAKs the request
        [InlineData(false)]  // the terminal's ACK never comes
        public void Unacknowledged_request_is_resent_with_the_same_sequence_number(bool nak)
        {
            // Unlike the log test, the rig is disposed by using here, and that disposal ends the
            // connection.
            using (var rig = new Rig())
            {
                rig.WaitLinkUp();
                // A count of 1 faults only the first transmission, so the single retry succeeds
                // and the sale still returns 0.
                if (nak) rig.Terminal.NakNext = 1; else rig.Terminal.DropAcks = 1;
                Assert.Equal(0, rig.Send(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" }).Result);
                var seqs = rig.SeqsOf(0);
                Assert.Equal(2, seqs.Length);
                // Both recorded sequence numbers are equal, so a retry reuses the sequence number
                // instead of taking the next one.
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
                // Only frames whose Type is 1 are altered, and only the one field named by the
                // test case is overwritten before the terminal sends it.
                rig.Terminal.BeforeSend = a => { if (a.Type == 1) a.SetStr(field, content); };
                rig.Connection.SendRequest(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" });
                // The parse failure reaches the error callback, and only part of its text is
                // matched.
                Assert.Contains(text, rig.NextError());
            }
        }

        [Fact]
        public void Terminal_that_stops_answering_times_out_as_a_connection_failure()
        {
            using (var rig = new Rig())
            {
                rig.WaitLinkUp();
                rig.Terminal.Mute = true;
                rig.Connection.SendRequest(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" });
                // Three errors are collected and checked with Contains, so the test does not
                // depend on the order in which they are raised.
                var errors = new[] { rig.NextError(), rig.NextError(), rig.NextError() };
                Assert.Contains("Terminal Connection Failure", errors);
                Assert.Contains("Failed to send message", errors);
                // A muted terminal never ACKs, so the sale is transmitted six times before the
                // connection gives up.
                Assert.Equal(6, rig.SeqsOf(0).Length);
            }
        }

        [Fact]
        public void Request_given_up_after_repeated_naks_is_not_sent_again()
        {
            using (var rig = new Rig())
            {
                rig.WaitLinkUp();
                // Six NAKs in a row cover every attempt, so the request is abandoned.
                rig.Terminal.NakNext = 6;
                rig.Connection.SendRequest(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" });
                Assert.Equal("Failed to send message", rig.NextError());
                Thread.Sleep(1000);
                // After a second's wait the count is still six, so an abandoned request is not
                // queued for another send.
                Assert.Equal(6, rig.SeqsOf(0).Length);
            }
        }

        [Fact]
        public void Log_line_that_cannot_be_written_does_not_stop_the_log_thread()
        {
            // A folder where the day's log file should be: every append to it fails.
            string prefix = "Log_Blocked_" + Guid.NewGuid().ToString("N") + "_";
            // The log file name is the prefix, the current date in Swedish short-date form, and
            // .txt. A directory of that exact name makes every append to the file fail.
            string blocked = prefix + DateTime.Now.ToString("d", new CultureInfo("sv-SE")) + ".txt";
            Directory.CreateDirectory(blocked);
            try
            {
                // Not in a using block, because disposal is run on a task below and timed.
                var rig = new Rig();
                rig.Connection.LogPrefix = prefix;
                Assert.Equal(0, rig.Send(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" }).Result);
                // Dispose waits until the log thread has emptied its queue.
                Assert.True(System.Threading.Tasks.Task.Run(() => rig.Dispose()).Wait(10000), "Dispose waits for ever");
                // A non-empty LogError records the failed write, while the sale above still
                // completed.
                Assert.NotEqual("", rig.Connection.LogError);
            }
            finally { Directory.Delete(blocked); }
        }

        [Fact]
        public void Late_ack_of_the_ping_does_not_count_for_the_request()
        {
            // Port 0 lets the operating system pick a free port, which is read back from
            // LocalEndpoint.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            // The three callbacks do nothing. This test observes only the frames on the wire.
            using (var c = new Connection("127.0.0.1", ((IPEndPoint)listener.LocalEndpoint).Port, (s, e) => { }, (s, e) => { }, (s, e) => { }))
            using (var peer = listener.AcceptTcpClient())
            {
                var stream = peer.GetStream();
                stream.ReadTimeout = 3000;
                // Reads one frame byte by byte up to ETX. ReadByte returns -1 at end of stream,
                // and the checked cast turns that into an OverflowException instead of an endless
                // loop.
                Frame Next()
                {
                    var buf = new List<byte>();
                    int b;
                    while ((b = stream.ReadByte()) != Frame.ETX) buf.Add(checked((byte)b));
                    buf.Add(Frame.ETX);
                    return Frame.Parse(buf.ToArray(), 0x12, 0x11);
                }
                void Ack(int seq)
                {
                    // A hand-built ACK from the terminal side, carrying whatever sequence number
                    // the caller gives.
                    byte[] raw = new Frame { Version = "021000", Endpoint = 0, Seq = seq, Type = Frame.Ack }.Build(0x12, 0x11);
                    stream.Write(raw, 0, raw.Length);
                }
                Assert.Equal(Frame.Ping, Next().Type);
                // Acknowledges the ping, which carries sequence number 999.
                Ack(999);
                c.SendRequest(new SaleRequest { BaseAmount = 100, CurrencyCode = "0578" });
                Assert.Equal(0, Next().Seq);
                // A second ACK for 999 arrives after the sale was sent, as a late or duplicate ACK
                // of the ping.
                Ack(999);
                // The ACK for sequence 999 is not the sale's, so the sale is resent when its own does not come.
                var resent = Next();
                Assert.Equal(Frame.Data, resent.Type);
                // The resent sale keeps sequence 0, so the stray ACK was not matched to it.
                Assert.Equal(0, resent.Seq);
            }
            // Runs after the using blocks have closed both the connection and the peer socket.
            listener.Stop();
        }
    }
}
