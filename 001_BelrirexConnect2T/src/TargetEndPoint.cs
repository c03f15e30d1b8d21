/*
 * Holds an input and an output sequence number for one communication target. Both start at 999 and
 * are public fields that callers read and update directly.
 */
namespace Belrirex.Connect2T
{
	//*************************************************************************************************
	/// <summary>
	/// Helper class for communication targets
	/// </summary>
	//*************************************************************************************************
	internal class TargetEndPoint
	//*************************************************************************************************
	{
		public TargetEndPoint()
		{
		}
		public int InputSeqNr = 999;
		public int OutputSeqNr = 999;
	}
}
