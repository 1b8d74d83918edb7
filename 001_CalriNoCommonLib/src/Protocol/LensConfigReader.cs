/*
 * Reads the lens settings document: the inherited FromXML keeps the XML inside its first Data
 * element as text.
 */
using System;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Lens Configuration Reader Class
	/// </summary>
	public class LensConfigReader : ContentConfigReader
	{
		private string m_strDefaultFileName = "LensConfig.xml";
		/// <summary>
		/// FromXML compares this with the type attribute; a mismatch throws FormatException instead
		/// of storing content.
		/// </summary>
		private string m_strType = "LensConfigData";

		public LensConfigReader()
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
