namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Holds the message ID and the reason of an abort; AtAbort packs them into bytes.
	/// </summary>
	public class AtAbortReader
	{
        /// <summary>
        /// Message ID that identifies this command in the byte protocol.
        /// </summary>
        public static readonly int ID = (int)PriorityIDs.Abort;
        private AbortReason m_eReason = AbortReason.Job;

		public AtAbortReader()
		{
		}

        /// <summary>
        /// Why the abort is sent; a job abort unless set otherwise.
        /// </summary>
        public AbortReason Reason
		{
            get { return m_eReason; }
            set { m_eReason = value; }
		}
	}
}
