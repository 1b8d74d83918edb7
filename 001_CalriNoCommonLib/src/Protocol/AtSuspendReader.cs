namespace CalriNo.CommonLib.Protocol
{
	public class AtSuspendReader
	{
        /// <summary>
        /// Message ID that identifies this command in the byte protocol (PriorityIDs.Suspend).
        /// </summary>
        public static readonly int ID = 1116;

		public AtSuspendReader()
		{
		}
	}
}
