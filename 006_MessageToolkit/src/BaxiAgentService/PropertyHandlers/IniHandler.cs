/*
 * Reads single values from INI-style text files kept in the directory of the executing assembly.
 * Each path is built with a separator that the constructor picks once from the operating system.
 * The string lookup scans baxiagentserver.ini for a line that begins with "key="; the int and
 * quoted-string helpers build on that lookup. The terminal lookup scans TerminalECRMapping.ini in
 * the same way. Every call opens the file again, and a read failure is logged and gives an empty
 * result instead of an exception.
 */
using System;
using System.IO;
using System.Reflection;
using System.Security.Cryptography;


namespace BaxiAgentService.PropertyHandlers
{
    public class IniHandler
    {

        string _directoryDelimiter { get; set; }

        public IniHandler()
        {
            // The separator is fixed at construction, so the paths below use "/" on Linux and "\\"
            // on every other system.
            if (MessageToolkit.Miscellaneous.Misc.IsRunningLinux())
            {
                this._directoryDelimiter = "/";
            }
            else
            {
                this._directoryDelimiter = "\\";

            }
        }
        public int GetIniFileEntryValueInt(string iniFileKey)
        {
            return this.GetIntPropetyFromIniFile(iniFileKey);
        }
        public string GetIniFileEntryValueStr(string iniFileKey)
        {
            string value = "";
            try
            {
                using (StreamReader sr = new StreamReader(System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + this._directoryDelimiter + "baxiagentserver.ini"))
                {
                    while (sr.Peek() > -1)
                    {
                        string line = sr.ReadLine();
                        // Matching is exact and case-sensitive: "Port = 5" does not match key
                        // "Port". The loop never breaks, so when a key appears twice the last line
                        // wins; for example, Port=1 followed by Port=2 gives "2". The value is
                        // everything after "=" and is not trimmed.
                        if (line.StartsWith(iniFileKey + "="))
                        {
                            value = line.Substring(iniFileKey.Length + 1);
                        }
                    }
                    sr.Close();
                }
            }
            catch (Exception ex)
            {
                // The exception is swallowed here; a value matched before the failure is still
                // returned.
                MessageToolkit.Log.Logger.Msg("IniHandler.GetIniFileEntryValueStr", "GetIniFileEntry, read of file failed:" + ex.ToString());
            }
            return value;

        }

        private string GetStringPropetyFromIniFile(string currentPropertyValue, string iniFileKey)
        {
            string value = "";
            // A non-empty current value takes priority over the file. A null value is not equal to
            // "", so null is returned unchanged.
            if (currentPropertyValue == "")
            {
                string iniFileValue = this.GetIniFileEntryValueStr(iniFileKey);
                if (iniFileValue != "")
                {
                    // The trims remove every leading and trailing quote, so "\"abc\"" becomes abc.
                    value = iniFileValue.TrimStart('"').TrimEnd('"');
                }
            }
            else
            {
                value = currentPropertyValue;
            }
            return value;
        }
        private int GetIntPropetyFromIniFile(string iniFileKey)
        {
            // -1 means the entry is missing or cannot be parsed, so a file value of -1 looks the
            // same as no entry.
            int value = -1;
            string strValue = this.GetIniFileEntryValueStr(iniFileKey);
            if (strValue != "")
            {
                try
                {
                    // Text such as "12a", or a number beyond the Int32 range, throws here; the
                    // error is logged at Debug level and the result stays -1.
                    value = Int32.Parse(strValue);
                }
                catch (Exception ex)
                {
                    MessageToolkit.Log.Logger.Debug("IniHandler.GetIntPropetyFromIniFile", "setPropety " + iniFileKey + ", Parse int failed:" + ex.ToString());
                }
            }
            return value;
        }

        
        
        public string ReadECRIdForTerminal(string terminalId)
        {
            try
            {
                using (StreamReader sr = new StreamReader(System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + this._directoryDelimiter + "TerminalECRMapping.ini"))
                {
                    while (sr.Peek() > -1)
                    {
                        string line = sr.ReadLine();
                        // Unlike the lookup above, the first matching line returns at once, and
                        // its value is trimmed.
                        if (line.StartsWith(terminalId + "="))
                        {
                            return line.Substring(terminalId.Length + 1).Trim();
                        }
                    }
                    sr.Close();
                }
            }
            catch (Exception ex)
            {
                MessageToolkit.Log.Logger.Msg("IniHandler.ReadECRIdForTerminal", "ReadECRIdForTerminal, read of file failed:" + ex.ToString());
            }
            return "";
        }
    }
}
