namespace CalriNo.CommonLib.Protocol
{
	public class AtResumeReader
	{
        /// <summary>
        /// Message ID that identifies this command in the byte protocol (PriorityIDs.Resume).
        /// </summary>
        public static readonly int ID = 1117;

		public AtResumeReader()
		{
		}
	}
}
