/*
 * Holds only the suspend priority message number and carries no values of its own.
 */
namespace CalriNo.CommonLib.Protocol
{
	public class AtSuspendReader
	{
        public static readonly int ID = (int)PriorityIDs.Suspend;

		public AtSuspendReader()
		{
		}
	}
}
