// Example: MessageToolkit logs a message, fills an XML message template and reads an ini entry.
using System;
using System.IO;
using BaxiAgentService.PropertyHandlers;
using MessageToolkit.Log;
using MessageToolkit.Miscellaneous;
using MessageToolkit.Xml;

class Program
{
    static void Main()
    {
        // LogDir, DirectoryDelimiter and LogName are all set before the first Msg call, and the
        // log path printed at the end is built from the same LogDir and LogName.
        Logger.LogDir = Path.Combine(Path.GetTempPath(), "messagetoolkit-example");
        Logger.DirectoryDelimiter = Misc.GetDirectoryDelimiter();
        Logger.LogName = "example";
        Logger.Msg("Program.Main", "Hei fra MessageToolkit");

        var xml = XmlUtils.XmlFromString(XmlTemplate.TransferAmount);
        // The node is found by appending /Amount1 to the template's XlsTransferAmount path, and
        // its value is passed as text.
        XmlUtils.SetNodeValue(xml, XmlTemplate.XlsTransferAmount + "/Amount1", "12500");
        Console.WriteLine(XmlUtils.StringFromXml(xml));

        // The ini file is written into the application's base directory before an IniHandler is
        // created and asked for AgentServerPort as an int.
        File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "baxiagentserver.ini"), "AgentServerPort=6001\n");
        Console.WriteLine("AgentServerPort = " + new IniHandler().GetIniFileEntryValueInt("AgentServerPort"));

        Logger.Instance.Dispose();   // flushes the log queue
        // The file name is LogName, an underscore and Misc.DateYYYY_MM_DD(), followed by .log.
        Console.WriteLine("Log: " + Path.Combine(Logger.LogDir, "example_" + Misc.DateYYYY_MM_DD() + ".log"));
    }
}
