using System;
using System.Xml;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Summary description for ActionData.
	/// </summary>
	public class ActionData: ActionReader, IBaseXmlWriter, IByteData
	{
        /// <summary>
        /// ActionData constructor
        /// </summary>
		public ActionData()
		{

		}
        /// <summary>
        /// ActionData constructor
        /// </summary>
        /// <param name="pbPacketStream">Byte steam format to construct the Action Data</param>
		public ActionData(byte[] pbPacketStream)
		{

		}

		/// <summary>
		/// Returns null rather than an empty array when there is no content, so callers must check
		/// for null.
		/// </summary>
		public byte[] ToBytes()
		{
			// No content assigned (null) is no content too.
			if(ActionContent == null || ActionContent.Length==0)
				return null;
			// The result is a separate copy, so changes to it do not affect ActionContent.
			byte[] buffer = new byte[ActionContent.Length];
			int iIndex = 0;
			Array.Copy(ActionContent, 0, buffer, iIndex, ActionContent.Length);
			iIndex += ActionContent.Length;
			return buffer;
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

        /// <summary>
        /// Writes nothing, so the writer-based body output for this type is empty.
        /// </summary>
        public void ToXML(XmlTextWriter poWrite, uint puiTabIndent)
        {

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
