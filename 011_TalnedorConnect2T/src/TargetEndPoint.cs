/*
 * Holds an endpoint's input and output sequence numbers, both starting at 999.
 */
namespace Talnedor.Connect2T
{
    internal class TargetEndPoint
    {
        public int InputSeqNr = 999, OutputSeqNr = 999;
    }
}
