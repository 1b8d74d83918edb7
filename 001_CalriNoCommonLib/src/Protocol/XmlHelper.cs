using System;
using System.IO;
using System.Xml;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Shared pieces of the XML form of the settings and messages: every document is one Data
	/// element whose type and rev attributes name the class and its version.
	/// </summary>
	public class XmlHelper
	{
		/// <summary>
		/// Whole document as text: header, body indented by puiTabIndent tabs, footer. With
		/// pbDeclaration the xml declaration and a line break come first.
		/// </summary>
		public static string ToXML(IBaseXmlWriter poData, UInt32 puiTabIndent, bool pbDeclaration)
		{
			StringWriter swWriter = new StringWriter();
			XmlTextWriter xmlWriter = new XmlTextWriter(swWriter);
			if (pbDeclaration)
			{
				xmlWriter.WriteStartDocument();
				xmlWriter.WriteWhitespace("\r\n");
			}
			if (puiTabIndent > 0)
				xmlWriter.WriteWhitespace(Indent(puiTabIndent));

			poData.ToXMLHeader(xmlWriter);
			poData.ToXML(xmlWriter, puiTabIndent);
			poData.ToXMLFooter(xmlWriter);
			xmlWriter.Close();

			return swWriter.ToString();
		}

		/// <summary>
		/// Opening tag of the document, for example &lt;Data type="EventData" rev="1.0"&gt;.
		/// </summary>
		public static string ToXMLHeader(BaseConfig poData)
		{
			return "<Data type=\"" + poData.Type + "\" rev=\"" + poData.Version + "\">";
		}
		public static string ToXMLFooter(BaseConfig poData)
		{
			return "</Data>";
		}

		public static void ToXMLHeader(XmlTextWriter poWrite, string pstrType, string pstrVersion)
		{
			poWrite.WriteStartElement("Data");
			poWrite.WriteAttributeString("type", pstrType);
			poWrite.WriteAttributeString("rev", pstrVersion);
		}
		public static void ToXMLFooter(XmlTextWriter poWrite)
		{
			poWrite.WriteEndElement();
		}

		/// <summary>
		/// One tab per level.
		/// </summary>
		public static string Indent(UInt32 puiTabIndent)
		{
			return new string('\t', (int)puiTabIndent);
		}

		/// <summary>
		/// Reads up to the first Data element and returns the XML inside it, or "" when there is
		/// none. A Data element of another type than pstrType throws FormatException.
		/// </summary>
		public static string ReadDataContent(TextReader poData, string pstrType)
		{
			XmlTextReader xmlRead = new XmlTextReader(poData);
			// With no resolver, external entities and DTDs named in the input are never fetched.
			xmlRead.XmlResolver = null;
			string strContent = "";
			while (xmlRead.Read())
			{
				if (xmlRead.NodeType == XmlNodeType.Element && xmlRead.Name == "Data")
				{
					string strType = xmlRead.GetAttribute("type");
					if (strType != pstrType)
						throw new FormatException("Parsing " + strType + " when expecting " + pstrType);

					strContent = xmlRead.ReadInnerXml();
					break;
				}
			}
			xmlRead.Close();

			return strContent;
		}

		/// <summary>
		/// Splits comma-separated element text into its trimmed items, so "10, 20" gives "10" and
		/// "20". Every item is returned even past puiMaxParams, so callers can tell that there
		/// were too many.
		/// </summary>
		public static void getElementParams(ref string[] pstrResult, string pstrText, UInt32 puiMaxParams)
		{
			pstrResult = pstrText.Split(',');
			for (int i = 0; i < pstrResult.Length; i++)
				pstrResult[i] = pstrResult[i].Trim();
		}
	}
}
