/*
 * Produces the byte form of a suspend request and recognizes one in XML, following the same steps
 * as the resume message but with Suspend as the id.
 */
using System;
using System.IO;
using System.Xml;
using System.Runtime.InteropServices;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Authenticate Suspend Protocol for suspend.
	/// </summary>
    public class AtSuspend: AtSuspendReader
    {
        /// <summary>
        /// Authenticate Suspend Protocol constructor
        /// </summary>
		public AtSuspend()
        {
        }

        /// <summary>
        /// The output is only ID: Marshal.SizeOf(ID) bytes, filled from the first 4 bytes of
        /// BitConverter.GetBytes(ID).
        /// </summary>
        public byte[] ToBytes()
        {
            int iLength = Marshal.SizeOf(ID);
            byte[] bytes = new byte[iLength];
            int iIndex = 0;
            Array.Copy(BitConverter.GetBytes(ID), 0, bytes, iIndex, 4);
            iIndex += 4;
			return bytes;
        }
        /// <summary>
        /// Returns true on the first Msg whose id is Suspend. It returns false when a Data element
        /// is not ServiceData, when the first Msg has another id, or when no Msg appears. Other
        /// elements are read past, and a missing type or id attribute throws
        /// NullReferenceException.
        /// </summary>
        public bool FromXML(string pstrData)
        {
            StringReader swReader = new StringReader(pstrData);
            XmlTextReader orReader = new XmlTextReader(swReader);
            bool bSuspend = false;
            bool bRunning = orReader.Read();
            while (bRunning)
            {
                if (orReader.NodeType == XmlNodeType.Element)
                {
                    if (orReader.Name.CompareTo("Data") == 0)
                    {
                        if (orReader.GetAttribute("type").CompareTo("ServiceData") == 0)
                        {
                            bRunning = orReader.Read();
                            continue;
                        }

                        orReader.Close();
                        swReader.Close();

                        return false;
                    }

                    if (orReader.Name.CompareTo("Msg") == 0)
                    {
                        if (orReader.GetAttribute("id").CompareTo("Suspend") == 0)
                        {
                            bSuspend = true;
                        }
                        else
                        {
                            orReader.Close();
                            swReader.Close();

                            return false;
                        }
                    }

                    if (bSuspend)
                    {
                        break;
                    }
                }

                bRunning = orReader.Read();
            }
            // The early false returns close both readers themselves before leaving.
            orReader.Close();
            swReader.Close();

            return bSuspend;
        }
    }
}
