using System;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Every settings document derives from this, and its Type string is the value matched against
	/// the Data type attribute.
	/// </summary>
	public abstract class BaseConfig
	{
		public abstract string DefaultFileName
		{
			get;
		}
        public abstract string Type
		{
			get;
		}
        public abstract string Version
		{
			get;
        }

        protected string m_strServerName = "";
        public string ServerName
        {
            get { return m_strServerName; }
        }

        protected string macAddress = "";
		public string MACAddressString
		{
			get { return macAddress; }
		}

		// Public constant
        public static int iIPLength = 8;
        protected BaseConfig()
        {
        }

        /// <summary>
        /// The session handles every document as a BaseConfig; these hand the call to the
        /// subclass's own reader, writer or byte form, and throw InvalidCastException for a
        /// subclass that has none.
        /// </summary>
        public string ToXML()
        {
            return ((IBaseXmlWriter)this).ToXML();
        }
        public void FromXML(string pstrData)
        {
            ((IBaseXmlReader)this).FromXML(pstrData);
        }
        public byte[] ToBytes()
        {
            return ((IByteData)this).ToBytes();
        }
    }
}
