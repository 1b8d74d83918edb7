/*
 * Carries an event as two 32-bit words, PayloadHigh and PayloadLow, and converts it between an
 * 8-byte packet form and XML. EventReader holds the words plus the fixed type name, version,
 * display name and opcode 8 that BaseConfig exposes. EventData adds the conversions: its
 * byte-array constructor and ToBytes both put the high word at offset 0 and the low word at offset
 * 4 in the machine's byte order, so each reverses the other. The string ToXML forms hand the
 * object to XmlHelper.
 */
using System;
using System.Xml;
using System.Text;
using System.IO;

namespace CalriNo.CommonLib.Protocol
{
	public class EventReader : BaseConfig, IBaseXmlReader
	{
        public const UInt32	Opcode = 8;
		private static readonly string m_strDisplayName = "Event";
		private	string			m_strDefaultFileName  = "";
		private	string			m_strType			  = "EventData";
		private	string			m_strVersion		  = "1.0";

		// Constructor
		public EventReader()
		{
		}

		// Public property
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
		public static string DisplayName
		{
			get { return m_strDisplayName; }
		}

        private UInt32 m_uiPayloadHigh;
		public UInt32 PayloadHigh
		{
			get { return m_uiPayloadHigh; }
			set { m_uiPayloadHigh = value; }
		}
		private UInt32 m_uiPayloadLow;
		public UInt32 PayloadLow
		{
			get { return m_uiPayloadLow; }
			set { m_uiPayloadLow = value; }
		}

		// Public method
		public void FromXML(StreamReader poData)
		{
			return;
		}
		public void FromXML(string pstrData)
		{
			return;
		}
	}

	public class EventData : EventReader, IBaseXmlWriter, IByteData
	{
		// Public Constant
		public static int ToBytesSize = 8;

		// constructor.
		public EventData()
		{
			return;
		}

		/// <summary>
		/// Needs pbPacketStream of at least 8 bytes: a shorter or null array makes BitConverter
		/// throw, and bytes past offset 8 are ignored. Example on a little-endian machine: 01 00 00
		/// 00 02 00 00 00 gives PayloadHigh 1 and PayloadLow 2.
		/// </summary>
		public EventData(Byte[] pbPacketStream) : base()
		{
			int index = 0;

			PayloadHigh = BitConverter.ToUInt32(pbPacketStream, index);
			index += sizeof(UInt32);
			PayloadLow = BitConverter.ToUInt32(pbPacketStream, index);
			index += sizeof(UInt32);
		}

        // Public Operator
		public Byte[] ToBytes()
		{
			Byte [] abytePayloadHigh = BitConverter.GetBytes(PayloadHigh);
			Byte [] abytePayloadLow = BitConverter.GetBytes(PayloadLow);

			// Copy to array
			byte[]		bBuffer;
			bBuffer = new byte[abytePayloadHigh.Length + abytePayloadLow.Length];

			int bufferindex = 0;
			// Copies the high word's 4 bytes to offsets 0 to 3 and the low word's to offsets 4 to
			// 7, the same 8-byte layout the packet constructor reads.
			System.Array.Copy(abytePayloadHigh, 0, bBuffer, bufferindex, abytePayloadHigh.Length);
            bufferindex += abytePayloadHigh.Length;

			System.Array.Copy(abytePayloadLow, 0, bBuffer, bufferindex, abytePayloadLow.Length);
			bufferindex += abytePayloadLow.Length;

			return bBuffer;
		}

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
			String indent = XmlHelper.Indent(puiTabIndent);

			poWrite.WriteElementString("PayloadHigh", PayloadHigh.ToString());
			// This whitespace puts PayloadLow on its own line, one tab deeper than indent. The
			// last write drops back to indent so whatever follows lines up with the enclosing
			// element.
			poWrite.WriteWhitespace("\r\n" + indent + "\t");
			poWrite.WriteElementString("PayloadLow", PayloadLow.ToString());
			poWrite.WriteWhitespace("\r\n" + indent);
		}
		public void ToXMLHeader(XmlTextWriter poWrite)
		{
			// The header is written with this object's Type and Version, EventData and 1.0.
			XmlHelper.ToXMLHeader(poWrite, this.Type, this.Version);
		}
		public void ToXMLFooter(XmlTextWriter poWrite)
		{
			XmlHelper.ToXMLFooter(poWrite);
		}
	}
}
