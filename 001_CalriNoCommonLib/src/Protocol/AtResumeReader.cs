/*
 * Holds only the resume priority message number and carries no values of its own.
 */
namespace CalriNo.CommonLib.Protocol
{
	public class AtResumeReader
	{
        public static readonly int ID = (int)PriorityIDs.Resume;

		public AtResumeReader()
		{
		}
	}
}
