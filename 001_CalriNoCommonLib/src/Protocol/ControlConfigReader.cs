using System;
using System.IO;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Control Configuration Reader Class
	/// </summary>
	public class ControlConfigReader : BaseConfig, IBaseXmlReader
	{
		private string m_strDefaultFileName = "ControlConfig.xml";
		private string m_strType = "ControlConfigData";
		private string m_strVersion = "1.0";

		/// <summary>
		/// The settings inside the Data element, kept as read.
		/// </summary>
		protected string m_strContent = "";

		public ControlConfigReader()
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
		/// Data of another type throws FormatException.
		/// </summary>
		public void FromXML(StreamReader poData)
		{
			m_strContent = XmlHelper.ReadDataContent(poData, Type);
		}
		public void FromXML(string pstrData)
		{
			m_strContent = XmlHelper.ReadDataContent(new StringReader(pstrData), Type);
		}
	}
}
