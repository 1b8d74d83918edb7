using System;
using System.IO;

namespace CalriNo.CommonLib.Protocol
{
    public class JobReader : BaseConfig, IBaseXmlReader
    {
        /// <summary>
        /// The job bytes, as built from the job XML by the session; empty until set.
        /// </summary>
        public	Byte[]			JobContent = new Byte[0];

		private string m_strDefaultFileName  = "";
		private string m_strType			 = "JobData";
		private string m_strVersion			 = "1.0";

		public JobReader()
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
        /// <summary>
        /// The job XML is turned into bytes by the session's job parser, so nothing is read here
        /// and JobContent is left as it was.
        /// </summary>
        public void FromXML(StreamReader poData)
        {
        }
        public void FromXML(string pstrData)
        {
        }
    }
}
