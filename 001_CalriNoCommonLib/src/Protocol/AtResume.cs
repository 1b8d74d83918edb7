/*
 * Produces the byte form of a resume request and recognizes one in XML. ToBytes writes only ID.
 * FromXML passes a ServiceData Data element and succeeds on the first Msg whose id is Resume.
 */
using System;
using System.IO;
using System.Xml;
using System.Runtime.InteropServices;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Authenticate Resume Protocol for resume.
	/// </summary>
    public class AtResume : AtResumeReader
    {
        /// <summary>
        /// Authenticate Resume Protocol constructor
        /// </summary>
        public AtResume()
        {
        }

        /// <summary>
        /// The buffer is Marshal.SizeOf(ID) bytes, filled from the first 4 bytes of ID; no other
        /// field follows.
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
        /// Returns true unless the Data type or the first Msg id does not match or no Msg is found;
        /// a missing id attribute throws NullReferenceException.
        /// </summary>
        public bool FromXML(string pstrData)
        {
            StringReader swReader = new StringReader(pstrData);
            XmlTextReader orReader = new XmlTextReader(swReader);
            bool bResumeCheck = false;
            bool bRunning = orReader.Read();
            while (bRunning)
            {
                if (orReader.NodeType == XmlNodeType.Element)
                {
                    // A Data element of any other type returns false at once.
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
                        if (orReader.GetAttribute("id").CompareTo("Resume") == 0)
                        {
                            bResumeCheck = true;
                        }
                        else
                        {
                            orReader.Close();
                            swReader.Close();

                            return false;
                        }
                    }

                    // Unlike AtPriority, elements other than Data and Msg do not end the scan;
                    // they are read past until a Data or Msg element turns up.
                    if (bResumeCheck)
                    {
                        break;
                    }
                }

                bRunning = orReader.Read();
            }
            // Reached with false when the text holds no Msg element.
            orReader.Close();
            swReader.Close();

            return bResumeCheck;
        }
    }
}
