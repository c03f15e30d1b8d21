// A purchase and its reversal on the BAXI terminal (the stand-in control in stubs/BaxiCtrl
// takes the place of the COM class BaxiCtrlClass, which can't be created without COM).
using System;
using BAXILib;

class Program
{
    static void Main()
    {
        BaxiCtrl terminal = new BaxiCtrlStandIn.SimulatedBaxiCtrl();
        terminal.OnDisplayText_V2 += text => Console.WriteLine("Display: " + text);
        terminal.OnPrinterText_V2 += text => Console.WriteLine("Kvittering:\n" + text);
        terminal.OnStdRsp += response => Console.WriteLine("Svar: " + response);
        terminal.Open();
        terminal.Purchase(12300, "Kasse 1");
        terminal.Reversal(12300, "Kasse 1");
        terminal.Close();
    }
}
