using System;
using System.IO;
using System.Net;
using System.Xml;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// System information of a controller: its address, FPGA firmware version, ServerState code
	/// and the folder of its permanent storage. XML: &lt;Data type="SysInfoData"&gt; with one child
	/// element per value, named as the property.
	/// </summary>
	public class SysInfoData : BaseConfig, IBaseXmlReader
	{
		private string m_strDefaultFileName = "SysInfo.xml";
		private string m_strType = "SysInfoData";
		private string m_strVersion = "1.0";

		public IPAddress Address = IPAddress.Any;
		public string FPGAFirmwareVersion = "";
		public UInt32 StateCode = (UInt32)ServerState.Operational;
		public string PermStoragePath = "";

		public SysInfoData()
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
			FromXML(poData.ReadToEnd());
		}
		/// <summary>
		/// Data of another type throws FormatException; values not present keep their defaults.
		/// </summary>
		public void FromXML(string pstrData)
		{
			XmlDocument xmlDoc = new XmlDocument();
			xmlDoc.XmlResolver = null;
			xmlDoc.LoadXml(pstrData);
			string strType = xmlDoc.DocumentElement.GetAttribute("type");
			if (strType != Type)
				throw new FormatException("Parsing " + strType + " when expecting " + Type);

			foreach (XmlNode xmlNode in xmlDoc.DocumentElement.ChildNodes)
			{
				switch (xmlNode.Name)
				{
					case "Address":
						Address = IPAddress.Parse(xmlNode.InnerText.Trim());
						break;
					case "FPGAFirmwareVersion":
						FPGAFirmwareVersion = xmlNode.InnerText.Trim();
						break;
					case "StateCode":
						StateCode = Convert.ToUInt32(xmlNode.InnerText.Trim());
						break;
					case "PermStoragePath":
						PermStoragePath = xmlNode.InnerText.Trim();
						break;
				}
			}
		}
	}
}
