/*
 * Exercises the cheque operations of I1COM: issue, reprint, void, reissue and eligibility. Each
 * operation takes an XML request string and returns an XML reply string. The tests build requests
 * by concatenation and parse the replies with LINQ to XML. Most tests first issue a cheque and
 * then pass its returned ChequeNumber into the follow-up request.
 */
using System.Xml.Linq;
using ZENRIRO;
using Xunit;

namespace ZENRIRO.Tests
{
    /// <summary>The cheque jobs through I1COM as a COM client calls it; the I1XML stand-in is
    /// loaded from the I1Integration subfolder by I1COM's own resolver (needs MONO_IOMAP=all).</summary>
    public class I1COMTests
    {
        /// <summary>
        /// The field is typed as the i_I1COM interface, so tests reach only the members declared
        /// there. xUnit creates a fresh instance per test.
        /// </summary>
        private readonly i_I1COM _com = new I1COM();

        /// <summary>
        /// XElement.Parse throws if the reply is not well-formed XML, which fails the test.
        /// </summary>
        private static XElement Reply(string xml) { return XElement.Parse(xml); }

        /// <summary>
        /// The amount is concatenated with its default ToString. Tests pass whole numbers, so no
        /// decimal separator appears in the request. The helper checks for Status "OK" and the
        /// echoed "R1" reference, then returns the cheque number. A reply without a Cheque element
        /// would throw a NullReferenceException here.
        /// </summary>
        private string Issue(decimal amount)
        {
            XElement r = Reply(_com.IssueCheque("<Issue><Amount>" + amount + "</Amount><Payee>Ola Nordmann</Payee><Reference>R1</Reference></Issue>"));
            Assert.Equal("OK", (string)r.Element("Status"));
            Assert.Equal("R1", (string)r.Element("Reference"));
            return (string)r.Element("Cheque").Element("ChequeNumber");
        }

        [Fact]
        public void IssueAnswersWithTheChequeOfTheAmount()
        {
            string number = Issue(250);
            // Reprint returns the stored cheque with the amount formatted to two decimals, so 250
            // comes back as "250.00".
            XElement r = Reply(_com.ReprintLastCheque("<Reprint><ChequeNumber>" + number + "</ChequeNumber></Reprint>"));
            Assert.Equal("250.00", (string)r.Element("Cheque").Element("Amount"));
            Assert.Equal("Ola Nordmann", (string)r.Element("Cheque").Element("Payee"));
        }

        [Fact]
        public void VoidMarksTheChequeVoided()
        {
            string number = Issue(100);
            string request = "<Void><ChequeNumber>" + number + "</ChequeNumber></Void>";
            Assert.Equal("VOIDED", (string)Reply(_com.VoidCheque(request)).Element("Cheque").Element("ChequeStatus"));
        }

        [Fact]
        public void ReissueReplacesTheChequeWithANewNumber()
        {
            string number = Issue(75);
            // Reissue reports the old number as OriginalChequeNumber and gives the cheque a
            // different number. It keeps the amount, so 75 comes back as "75.00".
            XElement r = Reply(_com.ReissueCheque("<Reissue><ChequeNumber>" + number + "</ChequeNumber></Reissue>"));
            Assert.Equal(number, (string)r.Element("OriginalChequeNumber"));
            Assert.NotEqual(number, (string)r.Element("Cheque").Element("ChequeNumber"));
            Assert.Equal("75.00", (string)r.Element("Cheque").Element("Amount"));
        }

        [Fact]
        public void EligibilityOfAnAmount()
        {
            // The reply's Eligible element is compared as the literal string "true".
            Assert.Equal("true", (string)Reply(_com.EligibilityDetection("<Check><Amount>10</Amount></Check>")).Element("Eligible"));
        }
    }
}
