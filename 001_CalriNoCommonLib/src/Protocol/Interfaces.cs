/*
 * Three contracts: loading state from XML text or a stream, writing XML whole or as header, body
 * and footer with a tab indent, and producing a byte array.
 */
using System;
using System.IO;
using System.Xml;

namespace CalriNo.CommonLib.Protocol
{
	public interface IBaseXmlReader
	{
		string Type { get; }

		void FromXML(string pstrData);
		void FromXML(StreamReader poData);
	}

	public interface IBaseXmlWriter
	{
		string ToXML();
		string ToXML(uint puiTabIndent);
		string ToXMLHeader();
		string ToXMLFooter();

		void ToXML(XmlTextWriter poWrite, uint puiTabIndent);
		void ToXMLHeader(XmlTextWriter poWrite);
		void ToXMLFooter(XmlTextWriter poWrite);
	}

	public interface IByteData
	{
		byte[] ToBytes();
	}
}
