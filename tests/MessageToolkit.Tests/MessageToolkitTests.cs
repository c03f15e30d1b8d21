/*
 * Checks MessageToolkit's helpers: the static Logger, XML template filling and node editing, date
 * strings, and IniHandler reading ini files placed next to the test assembly. The tests poll for
 * logged text instead of reading the file right after the call, and ReadLogOnceWritten does that
 * polling. Logger settings are static and shared by every test, so each log test sets all the
 * settings it uses before it writes.
 */
using System;
using System.IO;
using System.Threading;
using BaxiAgentService.PropertyHandlers;
using MessageToolkit.Log;
using MessageToolkit.Miscellaneous;
using MessageToolkit.Xml;
using Xunit;

namespace MessageToolkit.Tests
{
    public class MessageToolkitTests
    {
        [Fact]
        public void Logger_WritesMessageToDailyLogFile()
        {
            // A fresh directory for each run, so text left by another run or test can't satisfy
            // the read.
            string dir = Path.Combine(Path.GetTempPath(), "mtk-log-" + Guid.NewGuid().ToString("N"));
            Logger.LogDir = dir;
            Logger.DirectoryDelimiter = Misc.GetDirectoryDelimiter();
            Logger.LogName = "testlog";
            // At MESSAGE level the Debug call below is expected to be dropped and the Msg call
            // kept.
            Logger.Loglevel = Logger.LogLevel.MESSAGE;

            Logger.Debug("Test.Debug", "skal ikke med");
            Logger.Msg("Test.Msg", "betaling <PAN>4925000000000004</PAN> godkjent");

            string text = ReadLogOnceWritten(dir, "Test.Msg");
            Assert.Contains("Test.Msg: betaling", text);
            // The digits inside the PAN element must not reach the file, even though the rest of
            // the message is written.
            Assert.DoesNotContain("4925000000000004", text);
            Assert.DoesNotContain("skal ikke med", text);
        }

        [Fact]
        public void Logger_KeepsWritingAfterLogDirectoryCannotBeCreated()
        {
            string blocker = Path.Combine(Path.GetTempPath(), "mtk-file-" + Guid.NewGuid().ToString("N"));
            // A plain file at this path makes blocker/logs impossible to create as a directory, so
            // the next write fails.
            File.WriteAllText(blocker, "");
            Logger.DirectoryDelimiter = Misc.GetDirectoryDelimiter();
            Logger.LogName = "testlog";
            Logger.Loglevel = Logger.LogLevel.MESSAGE;
            Logger.LogDir = Path.Combine(blocker, "logs");
            Logger.Msg("Test.Lost", "ingen mappe");
            // Gives the failing write time to be tried while LogDir still points under the file.
            Thread.Sleep(500);

            string dir = Path.Combine(Path.GetTempPath(), "mtk-log-" + Guid.NewGuid().ToString("N"));
            Logger.LogDir = dir;
            Logger.Msg("Test.After", "skrevet etterpå");

            // Only the later message is checked, so the test passes if the logger kept working
            // after the failed write.
            Assert.Contains("Test.After: skrevet etterpå", ReadLogOnceWritten(dir, "Test.After"));
        }

        /// <summary>The day's "testlog" file in dir, read once it holds the given text or after 20 seconds.</summary>
        private static string ReadLogOnceWritten(string dir, string expected)
        {
            // The name is LogName, an underscore, the day's date from Misc and ".log", and it
            // matches LogName "testlog" set by the callers.
            string file = Path.Combine(dir, "testlog_" + Misc.DateYYYY_MM_DD() + ".log");
            string text = "";
            // 400 tries at 50 ms each give the 20-second cap. The text read so far, possibly "",
            // is returned so that the caller's assert reports the failure.
            for (int i = 0; i < 400 && !text.Contains(expected); i++)
            {
                Thread.Sleep(50);
                if (File.Exists(file)) text = File.ReadAllText(file);
            }
            return text;
        }

        [Fact]
        public void XmlTemplate_IsFilledAndReadBack()
        {
            var xml = XmlUtils.XmlFromString(XmlTemplate.TransferAmount);
            XmlUtils.SetNodeAttribute(xml, XmlTemplate.XlsRequestHeader, "ECRID", "ECR01");
            XmlUtils.SetNodeValue(xml, XmlTemplate.XlsTransferAmount + "/TransactionType", "48");
            XmlUtils.SetNodeValue(xml, XmlTemplate.XlsTransferAmount + "/Amount1", "12500");

            // Serializing and parsing again checks that the values survive as text, not only in
            // the live document.
            var copy = XmlUtils.XmlFromString(XmlUtils.StringFromXml(xml));
            Assert.Equal("ECR01", copy.SelectSingleNode(XmlTemplate.XlsRequestHeader).Attributes["ECRID"].Value);
            Assert.Equal("48", XmlUtils.GetNodeValue(copy, XmlTemplate.XlsTransferAmount + "/TransactionType"));
            // Amount1 is read back as the int 12500 from the string "12500".
            Assert.Equal(12500, XPathUtil.XmlXPathNodeValue_Int(copy, XmlTemplate.XlsTransferAmount + "/Amount1"));
        }

        [Fact]
        public void DateTimeString_RoundTrips()
        {
            var d = new DateTime(2031, 5, 7, 8, 9, 10);
            // d has no fraction of a second, so the round trip can compare equal at second
            // precision.
            Assert.Equal(d, Misc.StringToDateTime(Misc.DateTimeToString(d)));
        }

        [Fact]
        public void XmlUtils_AddNodeKeepsChildren_RemoveEmptySkipsDeclaration()
        {
            var xml = XmlUtils.XmlFromString("<?xml version=\"1.0\"?><Default><Dummy/></Default>");
            XmlUtils.AddNode(xml, "/Default", XmlUtils.XmlFromString("<Item><Amount>100</Amount></Item>").DocumentElement);
            XmlUtils.RemoveAllEmptyElements(xml);
            // The empty Dummy element is removed, while Item and its Amount child stay whole.
            Assert.Equal("<Default><Item><Amount>100</Amount></Item></Default>", xml.DocumentElement.OuterXml);
        }

        [Fact]
        public void IniHandler_ReadsEntriesBesideAssembly()
        {
            string dir = Path.GetDirectoryName(typeof(IniHandler).Assembly.Location);
            // AgentServerPort appears twice, and the expected 6002 means the later line wins. The
            // quotes around the log path are kept in the returned string.
            File.WriteAllText(Path.Combine(dir, "baxiagentserver.ini"),
                "AgentServerPort=6001\r\nBaxiAgentLogPath=\"/var/log/baxi\"\r\nAgentServerPort=6002\r\n");
            // T100 appears twice here, and the expected "ECR7" means the first line wins, with its
            // trailing space trimmed.
            File.WriteAllText(Path.Combine(dir, "TerminalECRMapping.ini"), "T100=ECR7 \r\nT100=ECR8\r\n");

            // The files must already exist when the handler is created.
            var ini = new IniHandler();
            Assert.Equal(6002, ini.GetIniFileEntryValueInt("AgentServerPort"));
            Assert.Equal("\"/var/log/baxi\"", ini.GetIniFileEntryValueStr("BaxiAgentLogPath"));
            Assert.Equal("ECR7", ini.ReadECRIdForTerminal("T100"));
        }
    }
}
