/*
 * Holds process-wide settings as public static fields with built-in defaults. The constructor is
 * empty because every value lives on the type itself. Any code that reads or assigns a field
 * shares that one value with all other code.
 */
namespace BaxiAgentService.PropertyHandlers
{
    public class Setting
    {
        public Setting()
        {

        }
        public static int watchProgramFlow = 0;			//Bit 0: INFO param, Bit 1: RawData 

        public static int AgentServerPort = 6000;
        public static int MaxBufferSize = 10240;
        public static int SendTimeOut = 5000;
        public static int OPIInterface = 0;							//TCP-IP = 0, OPI = 1
        public static int OPIInterfaceRequestTimeout = 0;

        public static int AgentLogLevel = 1;
        public static string BaxiAgentLogPath = @"C:\baxi\logfiles";

        public static int DelegateCommunication = 1;
        public static int BaxiCorePort = 6004;
        /// <summary>
        /// On/off options such as EnableTls are ints rather than bools; the defaults shown use 0
        /// and 1.
        /// </summary>
        public static int EnableTls = 0;
        public static int LinkSendMessageDelay = 10;


        public static int LinkMaxConnections = 500;		//To be seen as maximum, limits can be decreased.
        public static int LinkTimeoutPolling = 1000;		//Linktimeout polling for suspect stalled client links.
        public static int LinkTimeout = 5000;				//Linktimeout for client links.
        public static int HandShakeTimeout = 10000;

        public static int OnePayAtTable = 0;
        public static int Opera = 0;
        public static int NotifyTerminalDisconnect = 0;

        public static int PanHashConversion = 0;

        public static int OracleDriver = 1;
        public static string OPIDatabaseFilename = "OPIDatabase.db";
        public static int EODTimeOut = 10000;
        public static int EODQueueTimeOut = 10;
        /// <summary>
        /// The default address is a loopback string; nothing here parses or validates it.
        /// </summary>
        public static string MultiTerminalServerIpAddress = "127.0.0.1";


    }
}
