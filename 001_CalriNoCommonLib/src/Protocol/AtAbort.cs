/*
 * Produces the byte form of an abort request and recognizes one in XML. ToBytes writes ID and then
 * Reason one after the other. FromXML reads elements in document order, passes over a ServiceData
 * Data element, and on the first Msg with id Abort copies its reason attribute into Reason.
 */
using System;
using System.IO;
using System.Xml;
using System.Runtime.InteropServices;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Authenticate Abort Protocol for abort.
	/// </summary>
    public class AtAbort: AtAbortReader
    {
        /// <summary>
        /// Authenticate Abort Protocol constructor
        /// </summary>
		public AtAbort()
        {
        }

        /// <summary>
        /// Layout: 4 bytes of ID at offset 0, then Reason as a 4-byte int, both in the machine's
        /// byte order; the length counts Marshal.SizeOf(ID) plus those 4.
        /// </summary>
        public byte[] ToBytes()
        {
            byte[] bReason = BitConverter.GetBytes((int)Reason);
            int iLength = Marshal.SizeOf(ID) + bReason.Length;
            byte[] bytes = new byte[iLength];
            int iIndex = 0;
            Array.Copy(BitConverter.GetBytes(ID), 0, bytes, iIndex, 4);
            iIndex += 4;
            Array.Copy(bReason, 0, bytes, iIndex, bReason.Length);
            iIndex += bReason.Length;
			return bytes;
        }
        /// <summary>
        /// Returns false when the Data element is not ServiceData, the first Msg is not Abort or
        /// no Msg element is found at all; returns true otherwise.
        /// </summary>
        public bool FromXML(string pstrData)
        {
            StringReader swReader = new StringReader(pstrData);
            XmlTextReader orReader = new XmlTextReader(swReader);
            bool bAbort = false;
            bool bRunning = orReader.Read();
            while (bRunning)
            {
                if (orReader.NodeType == XmlNodeType.Element)
                {
                    // A Data element of another type ends with false at once; without a type
                    // attribute, GetAttribute gives null and CompareTo throws
                    // NullReferenceException.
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

                    // Elements other than Data and Msg are read past without ending the scan.
                    if (orReader.Name.CompareTo("Msg") == 0)
                    {
                        if (orReader.GetAttribute("id").CompareTo("Abort") == 0)
                        {
                            bAbort = true;
                        }
                        else
                        {
                            orReader.Close();
                            swReader.Close();

                            return false;
                        }
                    }

                    // Reason is set only when the attribute is exactly Job or Terminate; any other
                    // value leaves Reason unchanged and still returns true.
                    if (bAbort)
                    {
                        if (orReader.GetAttribute("reason").CompareTo("Job") == 0)
                            Reason = AbortReason.Job;

                        if (orReader.GetAttribute("reason").CompareTo("Terminate") == 0)
                            Reason = AbortReason.Terminate;

                        // The scan stops at the first Abort Msg; later elements are not read.
                        break;
                    }
                }

                bRunning = orReader.Read();
            }
            orReader.Close();
            swReader.Close();

            return bAbort;
        }
    }
}
