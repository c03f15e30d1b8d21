using System;
using System.Text;
using System.Management; // Required for getting device details
using Microsoft.VisualBasic.Devices; // Required for getting ComputerInfo

namespace MessageToolkit.Log
{
    /// <summary>
	/// This class attempts to get some basic system info that may or may not 
	/// be helpful when examining logs
	/// </summary>
    public class SystemInfo
    {
        /// <summary>
		/// Method prints out OS related info, Memory and CPU.
		/// 
		/// It uses WMI (Windows Management Instrumentation) to do so
		/// </summary>
		/// <returns></returns>
		public static string GetSystemInformation()
        {
            StringBuilder errorString = new StringBuilder(string.Empty);

            // A failure stops collection at that point. Whatever was appended so far is still
            // returned, and the error only goes to the console.
            try
            {
                // Show some of the Environment variables
                errorString.AppendFormat("{0}", Environment.NewLine);
                // This line ends with a space, not a newline, so the 64 or 32 bit text follows on
                // the same line.
                errorString.AppendFormat("Operation System: {0} ", Environment.OSVersion, Environment.NewLine);

                if (Environment.Is64BitOperatingSystem)
                {
                    errorString.AppendFormat("64 Bit Operating System{0}", Environment.NewLine);
                }
                else
                {
                    errorString.AppendFormat("32 Bit Operating System{0}", Environment.NewLine);
                }

                errorString.AppendFormat("SystemDirectory := {0}{1}", Environment.SystemDirectory, Environment.NewLine);
                errorString.AppendFormat("ProcessorCount := {0}{1}", Environment.ProcessorCount, Environment.NewLine);
                errorString.AppendFormat("UserDomainName := {0}{1}", Environment.UserDomainName, Environment.NewLine);
                errorString.AppendFormat("UserName := {0}{1}", Environment.UserName, Environment.NewLine);
                errorString.AppendFormat("SystemPageSize := {0}{1}", Environment.SystemPageSize, Environment.NewLine);
                errorString.AppendFormat("Version := {0}{1}", Environment.Version, Environment.NewLine);

                // Get computer card and processor info, and memory
                errorString.AppendFormat("{0}{1}", DeviceInformation("Win32_Processor"), Environment.NewLine);
                // Each line creates a new ComputerInfo, so the four values are read at slightly
                // different moments. Values are in bytes.
                errorString.AppendFormat("TotalPhysicalMemory := {0}{1}", new ComputerInfo().TotalPhysicalMemory, Environment.NewLine);
                errorString.AppendFormat("TotalVirtualMemory := {0}{1}", new ComputerInfo().TotalVirtualMemory, Environment.NewLine);
                errorString.AppendFormat("AvailablePhysicalMemory := {0}{1}", new ComputerInfo().AvailablePhysicalMemory, Environment.NewLine);
                errorString.AppendFormat("AvailableVirtualMemory := {0}{1}", new ComputerInfo().AvailableVirtualMemory, Environment.NewLine);
            }
            catch (Exception err)
            {
                Console.WriteLine(err.Message + " " + err.StackTrace);
            }

            return errorString.ToString();
        }

        /// <summary>
        /// Find out what the properties are of the given device class
        /// </summary>
        /// <param name="stringIn"></param>
        /// <returns></returns>
        private static string DeviceInformation(string stringIn)
        {
            StringBuilder errorString = new StringBuilder(string.Empty);

            // stringIn is a WMI class name such as "Win32_Processor".
            ManagementClass cardClass = new ManagementClass(stringIn);
            // If the class or its instances cannot be read, the exception is not caught here and
            // reaches the caller's catch.
            ManagementObjectCollection cardInstances = cardClass.GetInstances();
            // The property list comes from the class definition and is looked up on every
            // instance.
            PropertyDataCollection cardProperties = cardClass.Properties;



            foreach (ManagementObject cardInst in cardInstances)
            {
                foreach (PropertyData cardProp in cardProperties)
                {
                    // Each property has its own try, so one unreadable value does not drop the
                    // rest of the instance.
                    try
                    {
                        if (cardProp != null && cardInst.Properties != null && cardInst.Properties[cardProp.Name] != null)
                        {
                            errorString.AppendFormat("{0} := {1}{2}", cardProp.Name, cardInst.Properties[cardProp.Name].Value, Environment.NewLine);
                        }
                    }
                    catch (Exception err)
                    {
                        Console.WriteLine(err.Message + " " + err.StackTrace);
                    }
                }
                // A blank line separates instances, giving one block per processor.
                errorString.AppendLine();
            }

            return errorString.ToString();
        }
    }
}
