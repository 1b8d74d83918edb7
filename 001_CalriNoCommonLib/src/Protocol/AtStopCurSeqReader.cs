/*
 * Exposes the StopCurrentSequence priority id as an int; the byte constructor reads nothing.
 */
namespace CalriNo.CommonLib.Protocol
{
	public class AtStopCurSeqReader
	{
        public static readonly int ID = (int)PriorityIDs.StopCurrentSequence;

		public AtStopCurSeqReader()
		{
		}

		public AtStopCurSeqReader(byte[] pbyteData)
		{
		}
	}
}
