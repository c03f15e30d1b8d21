using System;
using System.Diagnostics;
using System.Text;
using System.IO;
using System.Reflection;

namespace MessageToolkit.Miscellaneous
{
    public static class Misc
    {
        public static string GetApplicationName()
        {
            return Path.GetFileNameWithoutExtension(AppDomain.CurrentDomain.FriendlyName);
        }
        /// <summary>
        /// used to find the current method name for logging/debugging purposes
        /// </summary>
        public static string GetCurrentMethodName()
        {
            StackTrace st = new StackTrace();
            // Frame 0 is this method and frame 1 its caller. Inlining by the JIT can shift which
            // method appears there.
            StackFrame sf = st.GetFrame(1);
            return sf.GetMethod().Name;
        }

		/// <summary>
		/// used to find the current class&method name from a given index in the stacktrace, for logging/debugging purposes
		/// <param name="StackIndex">Indicates the index into the stacktrace</param>
		/// </summary>
		public static string GetClassAndMethodName(int StackIndex)
		{
			StackTrace st = new StackTrace();
			// Index 1 is the direct caller and 2 the caller's caller. An index past the stack
			// depth gives a null frame, and the next line throws.
			StackFrame sf = st.GetFrame(StackIndex);
			MethodBase mb = sf.GetMethod();
			string method = mb.Name;
			string callingclass = mb.ReflectedType.Name;
			return (callingclass + "." + method);
		}

        /// <summary>
        /// used to find the current class name for logging/debugging purposes
        /// </summary>
        public static string GetCurrentClassName()
        {
            StackTrace st = new StackTrace();
            StackFrame sf = st.GetFrame(1);
            return sf.GetMethod().ReflectedType.Name;
        }

        /// <summary>
        /// Adds blanks to the string for printing purposes
        /// </summary>
        public static string PadUpTo16(string s)
        {
            string blanks = "                "; // 16 blanks
            // "abc" becomes "abc" followed by 13 blanks. Input longer than 16 characters throws
            // ArgumentOutOfRangeException.
            return (s + blanks.Substring(0, blanks.Length - s.Length));
        }

        /// <summary>
        /// Adds blanks to the string for printing purposes. The number of blanks are based on the parameter
        /// </summary>
        public static string PadBlanks(string s, int bufferSize)
        {
            string blanks = "";
            for (int i = 0; i < bufferSize; i++)
            {
                blanks += " ";
            }
            // ("ab", 5) gives "ab" followed by 3 blanks. A string longer than bufferSize throws.
            return (s + blanks.Substring(0, blanks.Length - s.Length));
        }

        /// <summary>
        /// Adds a padChar character to the beginning of the specified string. The total padding done will be totalSize - s.Length;
        /// </summary>
        public static string LPad(string s, int bufferSize, char padChar)
        {
            string padding = "";
            for (int i = 0; i < bufferSize; i++)
            {
                padding += padChar;
            }
            // ("7", 3, '0') gives "007". A string longer than bufferSize throws.
            return (padding.Substring(0, padding.Length - s.Length) + s);
        }

        /// <summary>
        /// Printing purposes
        /// </summary>
        /// <param name="s"></param>
        /// <returns></returns>
        public static string Indent(string s)
        {
            StringBuilder indent = new StringBuilder();
            // Each line after the first is prefixed with 21 spaces.
            for (int i = 0; i < 21; i++)
            {
                indent.Append(" ");
            }

            StringBuilder ret = new StringBuilder();
            while (s.Contains("\n"))
            {
                // The newline stays with the line before it. "a\nb" becomes "a\n", then 21 spaces,
                // then "b". A trailing newline leaves a trailing indent.
                int index = s.IndexOf("\n") + "\n".Length;
                ret.Append(s.Substring(0, index) + indent);
                s = s.Substring(index);
            }
            if (!s.Contains("\n"))
            {
                ret.Append(s);
            }
            return ret.ToString();
        }

        /// <summary>
        /// Converts an array of bytes into an array of chars
        /// </summary>
        /// <param name="bytes">byte array to convert</param>
        public static char[] BytesToChars(byte[] bytes)
        {
            if (bytes == null)
            {
                return null;
            }
            char[] chars = new char[bytes.Length];
            for (int i = 0; i < bytes.Length; i++)
            {
                // Each byte becomes the char with the same code, 0 to 255. No text encoding is
                // applied.
                chars[i] = (char)bytes[i];
            }
            return chars;
        }

        /// <summary>
        /// Converts an array of bytes into a single string
        /// </summary>
        /// <param name="bytes">byte array to convert</param>
        public static string BytesToString(byte[] bytes)
        {
            if (bytes == null)
            {
                return null;
            }
            return new string(BytesToChars(bytes));
        }

        /// <summary>
        /// Converts an array of chars to an array of bytes
        /// </summary>
        /// <param name="chars">char array to convert</param>
        public static byte[] CharsToBytes(char[] chars)
        {
            if (chars == null)
            {
                return null;
            }
            byte[] bytes = new byte[chars.Length];
            for (int i = 0; i < chars.Length; i++)
            {
                bytes[i] = (byte)chars[i];
            }
            return bytes;
        }

        /// <summary>
        /// Converts a string to an array of bytes
        /// </summary>
        /// <param name="s">string to convert</param>
        public static byte[] StringToBytes(string s)
        {
            if (s == null)
            {
                return null;
            }
            return CharsToBytes(s.ToCharArray());
        }

        /// <summary>
        /// Replaces the control characters with viewable keywords (useful for debugging)
        /// <param name="data">string to convert</param>
        /// </summary>  
        public static string SeparatorsToString(string data)
        {
            string retVal = data;
            if (retVal == null)
            {
                retVal = "";	// copes with null input data
            }

            if (retVal != "")
            {
                // The output holds no < or >. Converting back is exact only when the input held
                // none of these keywords, because StringToSeparators turns any literal "*US*" and
                // the rest into control characters.
                retVal = retVal.Replace(Convert.ToChar(0x1f).ToString(), "*US*");
                retVal = retVal.Replace(Convert.ToChar(0x1e).ToString(), "*RS*");
                retVal = retVal.Replace(Convert.ToChar(0x1c).ToString(), "*FS*");
                retVal = retVal.Replace(Convert.ToChar(0x0c).ToString(), "*NP*");
                retVal = retVal.Replace(Convert.ToChar(0x0e).ToString(), "*SO*");
                retVal = retVal.Replace(Convert.ToChar(0x3c).ToString(), "*LESS*");
                retVal = retVal.Replace(Convert.ToChar(0x3e).ToString(), "*MORE*");
            }
            return retVal;
        }

        /// <summary>
        /// Replaces the Keywords with actual control characters
        /// <param name="data">string to convert</param>
        /// </summary> 
        public static string StringToSeparators(string data)
        {
            string retVal = data;
            if (retVal == null)
            {
                retVal = "";	// copes with null input data
            }

            if (retVal != "")
            {
                retVal = retVal.Replace("*US*", Convert.ToChar(0x1f).ToString());
                retVal = retVal.Replace("*RS*", Convert.ToChar(0x1e).ToString());
                retVal = retVal.Replace("*FS*", Convert.ToChar(0x1c).ToString());
                retVal = retVal.Replace("*NP*", Convert.ToChar(0x0c).ToString());
                retVal = retVal.Replace("*SO*", Convert.ToChar(0x0e).ToString());
                retVal = retVal.Replace("*LESS*", Convert.ToChar(0x3c).ToString());
                retVal = retVal.Replace("*MORE*", Convert.ToChar(0x3e).ToString());
            }
            return retVal;
        }

        /// <summary>
        /// Converts a hex string to an integer
        /// <param name="hex">hex string to convert</param>
        /// </summary>
        public static int HexToInt(string hex)
        {
            // Hex digits are parsed without a "0x" prefix. "ff" gives 255, and "FFFFFFFF" gives
            // -1.
            return int.Parse(hex, System.Globalization.NumberStyles.HexNumber);
        }

        /// <summary>
        /// Generates a string in the format yyyy_MM_dd
        /// </summary>
        /// <returns>string</returns>
        public static string DateYYYY_MM_DD()
        {
            return DateTime.Now.ToString("yyyy_MM_dd");
        }

        /// <summary>
        /// Generates a string in the format yyyy_MM_dd HH:mm:ss.fffffff
        /// </summary>
        /// <returns>string</returns>
        public static string DateYYYY_MM_DD_Time()
        {
            return DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fffffff");
        }

        /// <summary>
        /// Converts a string to a DateTime structure
        /// </summary>
        /// <param name="d">string to convert</param>
        /// <returns>DateTime</returns>
        public static DateTime StringToDateTime(string d)
        {
            // Expects the fixed layout "YY-MM-DD HH:mm:ss" that DateTimeToString writes, and
            // separators are not checked. The two-digit year is read as a year of this century,
            // so "07" becomes year 2007.
            int YY = 2000 + Convert.ToInt32(d.Substring(0, 2));
            int MM = Convert.ToInt32(d.Substring(3, 2));
            int DD = Convert.ToInt32(d.Substring(6, 2));
            int HH = Convert.ToInt32(d.Substring(9, 2));
            int mm = Convert.ToInt32(d.Substring(12, 2));
            int ss = Convert.ToInt32(d.Substring(15, 2));
            return new DateTime(YY, MM, DD, HH, mm, ss);
        }

        /// <summary>
        /// Converts a DateTime structure to a string
        /// </summary>
        /// <param name="d">DateTime to convert</param>
        /// <returns>string</returns>
        public static string DateTimeToString(DateTime d)
        {
            string YY = d.Year.ToString();
            string MM = d.Month.ToString();
            string DD = d.Day.ToString();
            string HH = d.Hour.ToString();
            string mm = d.Minute.ToString();
            string ss = d.Second.ToString();
            if (YY.Length < 2) { YY = "0" + YY; }
            // Only four-digit years are cut to two digits. Years from 100 to 999 keep three
            // digits.
            if (YY.Length == 4) { YY = YY.Substring(2); }
            if (MM.Length < 2) { MM = "0" + MM; }
            if (DD.Length < 2) { DD = "0" + DD; }
            if (HH.Length < 2) { HH = "0" + HH; }
            if (mm.Length < 2) { mm = "0" + mm; }
            if (ss.Length < 2) { ss = "0" + ss; }
            return YY + "-" + MM + "-" + DD + " " + HH + ":" + mm + ":" + ss;
        }

        /// <summary>
        /// Creates directory from a string
        /// </summary>
        /// <param name="path">Path to create directory</param>
        /// <returns></returns>
        public static bool createDir(string path)
        {
            if (Directory.Exists(path))
            {
                return true;
            }
            else
            {
                try
                {
                    Directory.CreateDirectory(path);
                }
                catch (Exception e)
                {
                    // Only the listed exceptions give false. Any other exception is also caught
                    // and ends in true.
                    if ((e is IOException ||
                        e is UnauthorizedAccessException ||
                        e is ArgumentException ||
                        e is ArgumentNullException ||
                        e is PathTooLongException ||
                        e is DirectoryNotFoundException ||
                        e is NotSupportedException))
                    {
                        return false;
                    }
                }
                return true;
            }
        }

        /// <summary>
        /// MacOSX is also counted as Linux here.
        /// </summary>
        public static bool IsRunningLinux()
        {
            switch (Environment.OSVersion.Platform)
            {
                case PlatformID.Unix:
                case PlatformID.MacOSX:
                case (PlatformID)128:
                    return true;
                default:
                    return false;
            }
        }

        public static string GetDirectoryDelimiter()
        {
            return IsRunningLinux() ? "/": @"\";
        }
    }
}
