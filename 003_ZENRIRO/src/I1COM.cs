/*
 * Exposes cheque operations to COM clients: each method passes its XML string straight to a static
 * method in I1XML and returns that method's string result. The constructor first hooks assembly
 * resolution so that dependencies load from an I1Integration folder beside this assembly.
 */
using System;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;

namespace ZENRIRO
{
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("5FA4F560-1379-3961-B8E9-A497134EBFC3")]
    public class I1COM : i_I1COM
    {
        public I1COM()
        {
            // Runs whenever the runtime can't find a referenced assembly; for example, a request
            // for "Foo, Version=..." maps to <this assembly's folder>\I1Integration\Foo.dll.
            AppDomain.CurrentDomain.AssemblyResolve += (s, e) =>
            {
                string assemblyLocation = Assembly.GetAssembly(typeof(I1COM)).Location;
                string workingDirectory = Path.GetDirectoryName(assemblyLocation);
                string name = new AssemblyName(e.Name).Name;
                string targetAssembly = $@"{workingDirectory}\I1Integration\{name}.dll";
                // Names containing "resource" get null, so they stay unresolved instead of being
                // loaded from the folder.
                if (name.Contains("resource"))
                    return null;
                return Assembly.LoadFrom(targetAssembly);
            };
        }

        public string IssueCheque(string xmlString)
        {
            return I1XML.DataClassIssue.ISSUE(xmlString);
        }

        public string VoidCheque(string xmlString)
        {
            return I1XML.DataClassVoid.VOID(xmlString);
        }

        public string ReissueCheque(string xmlString)
        {
            return I1XML.DataClassReissue.REISSUE(xmlString);
        }

        public string EligibilityDetection(string xmlString)
        {
            return I1XML.DataEliligibilityDetection.EligibilityDetection(xmlString);
        }

        public string ReprintLastCheque(string xmlString)
        {
            return I1XML.DataReprint.Reprint(xmlString);
        }
    }
}
