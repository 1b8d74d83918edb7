using System;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Admin configuration blocks: the settings inside the Data element are kept as read.
	/// </summary>
	public class AdminConfigData : ContentConfigReader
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
	}
}
