// A sale on the PayPoint terminal, waiting for OnReturn (the stand-in server in
// stubs/PayPointApi takes the place of paypointClass, which can't be created without COM).
using System;
using System.Threading;
using PAYPOINTAPILib;

class Program
{
    static void Main()
    {
        PayPointApiStandIn.SimulatedPaypoint server = new PayPointApiStandIn.SimulatedPaypoint();
        Ipaypoint terminal = server;
        IpaypointEvents_Event events = server;
        ManualResetEvent done = new ManualResetEvent(false);
        events.OnStatus += status => Console.WriteLine("Status: " + status);
        events.OnReturn += () => done.Set();
        terminal.open("COM1", 9600, "1", 0, 0);
        terminal.setEcrId("Kasse 1");
        Console.WriteLine("startTransaction: " + terminal.startTransaction(0, 25000, 25000, 0));
        done.WaitOne(10000);
        Console.WriteLine("Resultat: " + (server.LastStatus == PayPointApiStandIn.SimulatedPaypoint.StatusApproved ? "godkjent" : "avvist"));
        terminal.close();
    }
}
