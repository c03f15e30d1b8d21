// Issue a cheque and void it through I1COM (run with MONO_IOMAP=all under Mono: I1COM loads
// I1XML from I1Integration by a backslash path).
using System;
using System.Xml.Linq;
using ZENRIRO;

class Program
{
    static void Main()
    {
        i_I1COM com = new I1COM();
        string issued = com.IssueCheque("<Issue><Amount>250.00</Amount><Payee>Ola Nordmann</Payee></Issue>");
        Console.WriteLine(issued);
        string number = (string)XElement.Parse(issued).Element("Cheque").Element("ChequeNumber");
        Console.WriteLine(com.VoidCheque("<Void><ChequeNumber>" + number + "</ChequeNumber></Void>"));
    }
}
