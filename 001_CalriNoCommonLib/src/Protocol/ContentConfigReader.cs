using System;
using System.IO;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Base of the settings documents whose settings inside the Data element are kept as read.
	/// </summary>
	public abstract class ContentConfigReader : BaseConfig, IBaseXmlReader
	{
		private string m_strVersion = "1.0";

		/// <summary>
		/// The settings inside the Data element, kept as read.
		/// </summary>
		protected string m_strContent = "";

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
