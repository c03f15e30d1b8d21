/*
 * Declares the five operations that I1COM exposes to COM callers, each taking and returning a
 * string; the Guid fixes the interface's COM identity.
 */
using System.Runtime.InteropServices;

namespace ZENRIRO
{
    [Guid("C6218B88-1A33-3AF7-91EE-9D9088932A1F")]
    public interface i_I1COM
    {
        string IssueCheque(string xmlString);
        string VoidCheque(string xmlString);
        string ReissueCheque(string xmlString);
        string EligibilityDetection(string xmlString);
        string ReprintLastCheque(string xmlString);
    }
}
