/*
 * Holds raw job bytes and hands out copies of them. The XML methods go through XmlHelper, and the
 * header uses the inherited Type and Version.
 */
using System;
using System.Xml;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Summary description for JobData.
	/// </summary>
	public class JobData: JobReader,IBaseXmlWriter, IByteData
	{
       
        /// <summary>
        /// JobData constructor
        /// </summary>
		public JobData()
		{
		}
        /// <summary>
        /// JobData constructor
        /// </summary>
        /// <param name="pbPacketStream">Byte steam format to construct the Job Data</param>
		public JobData(byte[] pbPacketStream)
		{
            int iBufLen;
            int iIndex;

            // Get job data buffer length
            iBufLen = pbPacketStream.Length;
            // An empty stream returns without assigning JobContent.
            if (iBufLen == 0)
                return;

            iIndex = 0;
            // Copies the stream, so later changes to the caller's array do not reach JobContent.
            JobContent = new byte[iBufLen];
            Array.Copy(pbPacketStream, iIndex, JobContent, 0, iBufLen);

            iIndex += iBufLen;
		}

		public byte[] ToBytes()
		{
			// Empty content gives null rather than an empty array; JobContent must not be null
			// here, since its Length is read directly.
			if(JobContent.Length==0)
				return null;

            // Returns a new copy, so callers can change the result without touching JobContent.
            byte[] buffer = new byte[JobContent.Length];
            int iIndex = 0;
            Array.Copy(JobContent, 0, buffer, iIndex, JobContent.Length);
            iIndex += JobContent.Length;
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
