using System.Collections;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Holds the message ID, the additional info and the names of the updated files; AtUpdate
	/// packs them into bytes.
	/// </summary>
	public class AtUpdateReader
	{
        /// <summary>
        /// Message ID that identifies this command in the byte protocol.
        /// </summary>
        public static readonly int ID = (int)PriorityIDs.Update;
        private string m_strAdditionalInfo = "";
        protected ArrayList m_lstFilenames = new ArrayList();

		public AtUpdateReader()
		{
		}

        /// <summary>
        /// Free text sent ahead of the file names; empty unless set.
        /// </summary>
        public string AdditionalInfo
		{
            get { return m_strAdditionalInfo; }
            set { m_strAdditionalInfo = value; }
		}
	}
}
