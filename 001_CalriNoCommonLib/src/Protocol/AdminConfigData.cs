using System;
using System.IO;
using System.Xml;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Admin configuration blocks: the settings inside the Data element are kept as read and
	/// written back unchanged.
	/// </summary>
	public class AdminConfigData : ContentConfigReader, IBaseXmlWriter
	{
		private string m_strDefaultFileName = "AdminConfig.xml";
		private string m_strType = "AdminConfigData";

		public AdminConfigData()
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

		// Public method
		public string ToXML()
		{
			return XmlHelper.ToXML(this, 0, false);
		}
		public string ToXML(UInt32 puiTabIndent)
		{
			return XmlHelper.ToXML(this, puiTabIndent, false);
		}
		public string ToXMLHeader()
		{
			return XmlHelper.ToXMLHeader(this);
		}
		public string ToXMLFooter()
		{
			return XmlHelper.ToXMLFooter(this);
		}

		public void ToXML(XmlTextWriter poWrite, UInt32 puiTabIndent)
		{
			poWrite.WriteRaw(m_strContent);
		}
		public void ToXMLHeader(XmlTextWriter poWrite)
		{
			XmlHelper.ToXMLHeader(poWrite, Type, Version);
		}
		public void ToXMLFooter(XmlTextWriter poWrite)
		{
			XmlHelper.ToXMLFooter(poWrite);
		}
	}
}
