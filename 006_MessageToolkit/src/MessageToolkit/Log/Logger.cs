/*
 * Writes log lines to a per-day file from a background task. Warn, Debug and Msg check the shared
 * level and queue a LogMessage on the lazily created singleton's BlockingCollection. The single
 * consumer in WriteToLog works out the file name, and for a new file it writes a version header
 * and prunes old .log files. It then masks the contents of card-data tags through LogFilterUtil,
 * prefixes a timestamp and the sender, and appends the line. Dispose closes the queue and waits
 * for the backlog to be written, while HexDump and PrintBytes format byte buffers as text.
 */
using System;
using System.IO;
using System.Text;
using System.Collections.Concurrent;
using System.Threading.Tasks;
using MessageToolkit.Miscellaneous;
using MessageToolkit.Log;

namespace MessageToolkit.Log
{
    public class Logger
    {
     
        public static string BaxiAgentVersion { get; set; }
        public static string BaxiClientVersion { get; set; }

        /// <summary>
        /// Deletes each *.log file in logDir whose last write is older than now minus the given
        /// days. With 14 and a run at noon, files last written before noon fourteen days earlier
        /// are removed. The else branch runs both when the directory is absent and when the days
        /// are zero or negative. An exception stops the loop and returns false, so later files stay
        /// in place.
        /// </summary>
        public static bool deleteObsoleteLogs(int LogAutoDeleteDays)
        {
            bool success = true;
            DirectoryInfo info = new DirectoryInfo(logDir);

            try
            {
                if (LogAutoDeleteDays > 0 && info.Exists)
                {
                    FileInfo[] files = info.GetFiles("*.log");
                    DateTime fromDate = DateTime.Now.AddDays(-LogAutoDeleteDays);
                    foreach (FileInfo file in files)
                    {
                        if (file.LastWriteTime < fromDate)
                        {
                            file.Delete();

                            Console.WriteLine(file.ToString() + " were deleted");
                        }
                    }
                }
                else
                {
                    Console.WriteLine("Log-Files were not deleted, directory " + logDir + " doesn't exist!");
                }
            }
            catch (Exception e)
            {
                Console.WriteLine("deleteObsoleteLogs failed:" + e.ToString());
                success = false;
            }
            return success;
        }

        public static string AGENTNAME = "agent";
        public static string CLIENTNAME = "client";

        public static string DirectoryDelimiter { get; set; }

        /// <summary>
        /// A call is queued only when the configured level is at or below the call's own level. All
        /// lets everything through, MESSAGE drops Debug but keeps Msg and Warn, and WARN keeps only
        /// Warn.
        /// </summary>
        public enum LogLevel
        {
            All,
            DEBUG,
            MESSAGE,
            WARN
        }
        /*********************************************************************************************************
         * SETTINGS
         *********************************************************************************************************/
        static LogLevel loglevel = LogLevel.DEBUG;

        public static LogLevel Loglevel
        {
            get { return loglevel; }
            set { loglevel = value; }
        }

        static string logName = AGENTNAME;
        public static string LogName
        {
            get { return logName; }
            set { logName = value; }
        }

        static string logDir = "C:\\baxi\\logfiles";    // Set to Baxi log  directory !!!
        public static string LogDir                     // Set to Baxi log  directory !!!
        {
            get { return logDir; }
            set { logDir = value; }
        }

        /// <summary>
        /// The instance property below reads and writes this one static value, shared by the whole
        /// process, and WriteToLog passes it to deleteObsoleteLogs.
        /// </summary>
        static int _logAutoDeleteDays = 14; // Number of days before log files are automatically deleted
        public int LogAutoDeleteDays
        {
            get
            {
                return _logAutoDeleteDays;
            }
            set
            {
                _logAutoDeleteDays = value;
            }
        }

        /*********************************************************************************************************
         */

        private readonly Task _writeTask;
        /// <summary>
        /// This queue connects the static logging calls to the single WriteToLog consumer. Once
        /// Dispose has completed it, Add throws at the caller.
        /// </summary>
        private readonly BlockingCollection<LogMessage> bc = new BlockingCollection<LogMessage>();

        private class LogMessage
        {
            public LogLevel Level { get; set; }
            public DateTime Date { get; set; }
            public string Method { get; set; }
            public string Message { get; set; }
        }

        private Logger()
        {
            _writeTask = Task.Factory.StartNew(WriteToLog);
        }

        public static Logger Instance
        {
            get
            {
                if (_Instance == null)
                {
                    // _Instance is assigned before Msg is called below, so the Instance access
                    // inside Msg returns this object instead of building another.
                    _Instance = new Logger();

                    if (!MessageToolkit.Miscellaneous.Misc.IsRunningLinux())
                    {
                        MessageToolkit.Log.Logger.Msg("Logger.Instance", SystemInfo.GetSystemInformation());
                    }
                }
                return _Instance;
            }
        }
        static private Logger _Instance;

        /// <summary>
        /// Logs and message to the logging application
        /// </summary>
        /// <param name="sender">Name of the method</param>
        /// <param name="message">Message to be logged</param>
        public static void Warn(string sender, string message)
        {
            if (loglevel <= LogLevel.WARN)
            {
                Instance.bc.Add(new LogMessage { Level = LogLevel.WARN, Date = DateTime.Now, Method = sender, Message = message });
            }   
        }

        /// <summary>
        /// Logs and message to the logging application
        /// </summary>
        /// <param name="sender">Name of the method</param>
        /// <param name="message">Message to be logged</param>
        public static void Debug(string sender, string message)
        {
            if (loglevel <= LogLevel.DEBUG)
            {
                Instance.bc.Add(new LogMessage { Level = LogLevel.DEBUG, Date = DateTime.Now, Method = sender, Message = message });
            }
        }

        /// <summary>
        /// Logs and message to the logging application
        /// </summary>
        /// <param name="sender">Name of the method</param>
        /// <param name="message">Message to be logged</param>
        public static void Msg(string sender, string message)
        {
            if (loglevel <= LogLevel.MESSAGE)
            {
                Instance.bc.Add(new LogMessage { Level = LogLevel.MESSAGE, Date = DateTime.Now, Method = sender, Message = message });
            }
        }

        /// <summary>
        /// Single consumer that blocks until messages arrive and ends only after CompleteAdding; a
        /// failure to create the log directory drops that message, as a failed write does.
        /// </summary>
        private void WriteToLog()
        {
            foreach (LogMessage lm in bc.GetConsumingEnumerable())
            {
                // Determine output filename
                string output;
                string header;
                // The name is rebuilt for every message, so once Misc.DateYYYY_MM_DD returns a new
                // value, the next message goes to a new file.
                string filename = GetLogName();
                string ts;

                // Format output message
                output = lm.Message;
                // The timestamp is taken when the line is written, and lm.Date and lm.Level are
                // not written.
                ts = Misc.DateYYYY_MM_DD_Time();

                // Auto delete obsolete log-files and create a new one if the file doesn't exist
                bool fileCreatedToday = false;
                try
                {
                    // A header goes only into a file that does not exist yet. It is written only
                    // when LogName contains the agent or client name and the message does not come
                    // from the named startup method. The flag is set even when no header was
                    // written, so pruning runs once per new file.
                    if (!File.Exists(filename))
                    {
                        string headerText = "";
                        if (LogName.Contains(AGENTNAME) && lm.Method != "BaxiAgentService.OnStart")
                        {
                            headerText = string.Format(@"{1}  :  BAXI.Agent - Version {0} <C> Contoso", BaxiAgentVersion,ts);
                        }
                        else if (LogName.Contains(CLIENTNAME) && lm.Method != "BaxiCtrl..ctor")
                        {
                            headerText = string.Format(@"{1}  :  BAXI.Client - Version {0} <C> Contoso", BaxiClientVersion, ts);
                        }
                        if (!String.IsNullOrEmpty(headerText))
                        {
                            try
                            {
                                System.IO.File.AppendAllText(filename, headerText + "\r\n");
                            }
                            catch (Exception e)
                            {
                                System.Console.WriteLine("Failed to write to file. " + filename + "\n" + headerText + "\n" + e.Message);
                            }
                        }
                        fileCreatedToday = true;
                    }
                    if (fileCreatedToday)
                    {
                        deleteObsoleteLogs(_logAutoDeleteDays);
                    }
                }
                catch (Exception e)
                {
                    Console.WriteLine(e);
                }

                // Mask sensitive data like Track2 and PAN
                output = MessageToolkit.Log.LogFilterUtil.maskWholeTag(output, "TrackData");
                output = MessageToolkit.Log.LogFilterUtil.maskWholeTag(output, "PAN");
                output = MessageToolkit.Log.LogFilterUtil.maskWholeTag(output, "PANCardholder");
                output = MessageToolkit.Log.LogFilterUtil.maskWholeTag(output, "PANMerchant");
                output = MessageToolkit.Log.LogFilterUtil.maskWholeTag(output, "TruncatedPan");
                output = MessageToolkit.Log.LogFilterUtil.maskWholeTag(output, "EncryptedPAN");
                output = MessageToolkit.Log.LogFilterUtil.maskWholeTag(output, "LocalModeResultData");

                header = ts + "  :  " + lm.Method + ": ";
                output = header + MessageToolkit.Miscellaneous.Misc.Indent(output);

                try 
	            {	        
                    if (!MessageToolkit.Miscellaneous.Misc.createDir(
                        Path.GetDirectoryName(filename)))
                    {
                        Console.WriteLine("Failed to create log directory.");
                        continue;
                    }
	            }
	            catch (Exception e)
	            {
                    Console.WriteLine("Failed to extract log directory.\n" + e.Message);
                    continue;
	            }
                try
                {
                    // Log message to file
                    System.IO.File.AppendAllText(filename, output + "\r\n");
                }
                catch (Exception e)
                {
                    Console.WriteLine("Failed to write to file. " + filename + "\n" + output + "\n" + e.Message);
                }
            }
        }


        /// <summary>
        /// Ensure that all logging messages have been handled
        /// before the application terminates
        /// </summary>
        public void Dispose()
        {
            // This final message is queued before CompleteAdding so it is still written. Wait then
            // blocks until the consumer has drained the queue, and only after that is the
            // collection disposed.
            MessageToolkit.Log.Logger.Msg("Logger.Dispose", "Disposing");
            bc.CompleteAdding();
            _writeTask.Wait();
            bc.Dispose();
        }

        private static string GetLogName()
        {
            // Built by plain concatenation. With LogDir C:\baxi\logfiles, DirectoryDelimiter \ and
            // logName agent, the result is C:\baxi\logfiles\agent_ followed by the date string and
            // .log. An unset DirectoryDelimiter adds nothing between folder and file name.
            return LogDir + DirectoryDelimiter + logName + "_" + Misc.DateYYYY_MM_DD() + ".log";
        }

        public static string HexDump(byte[] bytes, bool send)
        {
            if (bytes == null)
            {
                return "<null>";
            }

            try
            {
                string s = Encoding.ASCII.GetString(bytes);
                // Takes a fixed slice starting at the first iflag key and replaces every
                // occurrence of it. The quoted key prefix is 9 characters, and 2 more cover a
                // one-character value and its closing quote, so "iflag":"1" becomes "iflag":"*".
                // The unquoted form takes the 8-character prefix plus one character. Re-encoding
                // as ASCII turns bytes above 127 into '?', and an exception leaves the buffer
                // unchanged.
                if (s.Contains("\"iflag\":\""))
                {
                    string substring = s.Substring(s.IndexOf("\"iflag\":\""), 11);
                    s = s.Replace(substring, "\"iflag\":\"*\"");
                    bytes = Encoding.ASCII.GetBytes(s);
                }
                else if (s.Contains("\"iflag\":"))
                {
                    string substring = s.Substring(s.IndexOf("\"iflag\":"), 9);
                    s = s.Replace(substring, "\"iflag\":*");
                    bytes = Encoding.ASCII.GetBytes(s);
                }
            }
            catch (Exception)
            {
            }


            int len = bytes.Length;
            // Capacity hint of 78 characters per 16-byte row, rounded up, so 20 bytes give 2 rows
            // and 156.
            StringBuilder result = new StringBuilder((len + 15) / 16 * 78);
            char[] line = new char[78];
            bool infoReceipt = false;

            for (int i = 0; i < 77; i++)
            {
                line[i] = ' ';
            }
            // When the third byte is 'I', rows whose offset is 47 or more print as dots. Offsets
            // step by 16, so this starts at offset 48 and only the first 48 bytes are shown.
            if (bytes.Length > 3 && bytes[2] == 'I')
            {
                infoReceipt = true;
            }

            for (int offset = 0; offset < len; offset += 16)
            {
                if (send)
                {
                    line[0] = 'T';
                }
                else
                {
                    line[0] = 'R';
                }
                line[1] = 'x';
                line[2] = ':';
                // Writes four hex digits of the row offset. HexChar keeps only the low nibble of
                // each shift, so offset 0x1230 prints as 1230.
                line[4] = HexChar(offset >> 12);
                line[5] = HexChar(offset >> 8);
                line[6] = HexChar(offset >> 4);
                line[7] = HexChar(offset);

                // Hex pairs start at column 11 and take three columns each, with one extra column
                // after the ninth byte. That gives 11 + 16 × 3 + 1 = 60, the start of the
                // character column.
                int hexCol = 11;
                int charCol = 60;
                for (int i = 0; i < 16; i++)
                {
                    // The char array is reused for every row, so positions past the end of a short
                    // last row are blanked rather than left holding earlier bytes.
                    if (offset + i >= len)
                    {
                        line[hexCol] = ' ';
                        line[hexCol + 1] = ' ';
                        line[charCol] = ' ';
                    }
                    else if (infoReceipt && offset >= 47)
                    {
                        line[hexCol] = '.';
                        line[hexCol + 1] = '.';
                        line[charCol] = '.';
                    }
                    else
                    {
                        byte b = bytes[offset + i];
                        line[hexCol] = HexChar(b >> 4);
                        line[hexCol + 1] = HexChar(b);
                        line[charCol] = (b >= 32) ? (char)b : (char)183;
                    }
                    hexCol = hexCol + 3;
                    if (i == 8)
                    {
                        hexCol++;
                    }
                    charCol++;
                }
                result.Append("\r\n");
                result.Append(line);
            }
            return result.ToString();
        }

        private static char HexChar(int value)
        {
            // Bitwise ops required to avoid negative values on java
            value = value & 0x0f;
            // After masking to 0–15, values 0–9 map to '0'–'9' and 10–15 map to 'A'–'F'. For 0x3C,
            // b >> 4 gives '3' and b gives 'C'.
            if (value >= 0 && value <= 9)
            {
                return (char)(48 + value);
            }
            else
            {
                return (char)(65 + (value - 10));
            }
        }

        public static string PrintBytes(byte[] byteArray)
        {
            // Renders the bytes in decimal as a C# array initializer. {1, 2, 255} gives new byte[]
            // { 1, 2, 255 }, and an empty array gives new byte[] {  }.
            StringBuilder buff = new StringBuilder("new byte[] { ");
            for (int i = 0; i < byteArray.Length; i++)
            {
                byte curByte = byteArray[i];
                buff.Append(curByte);
                if (i < byteArray.Length - 1)
                    buff.Append(", ");
            }
            buff.Append(" }");
            return buff.ToString();
        }

    }
}
