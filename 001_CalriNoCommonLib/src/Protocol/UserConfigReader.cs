/*
 * Reads the user settings document; the inherited FromXML stores the XML inside the Data element,
 * or "" when there is none.
 */
using System;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// User Configuration Reader Class
	/// </summary>
	public class UserConfigReader : ContentConfigReader
	{
		private string m_strDefaultFileName = "UserConfig.xml";
		/// <summary>
		/// A Data element whose type attribute differs from this makes FromXML throw
		/// FormatException.
		/// </summary>
		private string m_strType = "UserConfigData";

		public UserConfigReader()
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
