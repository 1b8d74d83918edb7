/*
 * Reads the control settings document: the inherited FromXML keeps the XML inside its first Data
 * element as text.
 */
using System;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Control Configuration Reader Class
	/// </summary>
	public class ControlConfigReader : ContentConfigReader
	{
		private string m_strDefaultFileName = "ControlConfig.xml";
		/// <summary>
		/// FromXML compares this with the Data element's type attribute; any other type throws
		/// FormatException.
		/// </summary>
		private string m_strType = "ControlConfigData";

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
	}
}
