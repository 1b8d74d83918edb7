/*
 * Declares the action document type for code that handles documents as BaseConfig. It reports type
 * ActionData, version 1.0 and an empty default file name, and carries opcode 3 and a raw byte
 * field, ActionContent.
 */
using System;
using System.IO;

namespace CalriNo.CommonLib.Protocol
{
    public class ActionReader : BaseConfig, IBaseXmlReader
    {
        public const UInt32 Opcode = 3;
        /// <summary>
        /// ActionContent stays null until a caller assigns it.
        /// </summary>
        public	Byte[]			ActionContent;

		private string m_strDefaultFileName  = "";
		private string m_strType			 = "ActionData";
		private string m_strVersion			 = "1.0";

		public ActionReader()
        {
        }
        public ActionReader(Byte[] pbPacketStream)
        {
        }
        public override string DefaultFileName
        {
            get { return m_strDefaultFileName; }
        }
        public override string Type
        {
            get { return m_strType; }
        }
        public override string Version
        {
            get { return m_strVersion; }
        }

        // Public method
        public void FromXML(StreamReader poData)
        {
        }
        public void FromXML(string pstrData)
        {
        }
    }
}
