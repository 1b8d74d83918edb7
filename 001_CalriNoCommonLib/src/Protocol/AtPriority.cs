/*
 * Maps an XML message to a PriorityIDs value by the id of its first Msg element. Elements are read
 * in document order and a Data element of type ServiceData is passed over. The first element after
 * that decides the result: a Msg with a known id maps to its value, while a Data of another type,
 * an unknown or missing id, or any other element ends with Unknown. Each flag is set just before
 * the scan ends, so at most one is true.
 */
using System;
using System.IO;
using Microsoft.Win32;
using System.Xml;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Authenticate Priority Protocol for marking protocol priority.
	/// </summary>
    public class AtPriority
    {
        /// <summary>
        /// Authenticate Priority Protocol constructor
        /// </summary>
        public AtPriority()
        {
        }

        /// <summary>
        /// Determine the authenticate protocol priority form XML format stream.
        /// </summary>
        /// <param name="pstrData">XML formatting string stream to determine the protocol priority.</param>
        /// <returns>Authenticate protocol priority based on the XML formatting input string.</returns>
        public PriorityIDs FromXML(string pstrData)
        {
            StringReader swReader = new StringReader(pstrData);
            XmlTextReader orReader = new XmlTextReader(swReader);
            // Stays Unknown when the text holds no elements at all, as the loop then ends when
            // Read returns false.
            PriorityIDs eResult = PriorityIDs.Unknown;

            bool bAbortCheck = false;
            bool bSuspendCheck = false;
            bool bResumeCheck = false;
            bool bRegistersCheck = false;
            bool bInterlocksCheck = false;
            bool bOffsetsCheck = false;
            bool bTransformCheck = false;
            bool bRestartCheck = false;
            bool bStopCurrentSequence = false;
            bool bStopAllSequences = false;
            bool bFlushCheck = false;
            bool bRefreshActiveJob2DCheck = false;
            bool bRunning = orReader.Read();
            while (bRunning)
            {
                if (orReader.NodeType == XmlNodeType.Element)
                {
                    if (orReader.Name.CompareTo("Data") == 0)
                    {
                        // The literal is the receiver here, so a missing type attribute compares
                        // against null, does not match and ends the scan with Unknown instead of
                        // throwing.
                        if ("ServiceData".CompareTo(orReader.GetAttribute("type")) == 0)
                        {
                            bRunning = orReader.Read();
                            continue;
                        }

                        break;
                    }

                    if (orReader.Name.CompareTo("Msg") == 0)
                    {
                        if (orReader.GetAttribute("id") == null)
                        {
                            // A Msg without an id ends the scan with Unknown.
                            break;
                        }
                        else if (orReader.GetAttribute("id").CompareTo("Abort") == 0)
                        {
                            bAbortCheck = true;
                        }
                        else if (orReader.GetAttribute("id").CompareTo("Suspend") == 0)
                        {
                            bSuspendCheck = true;
                        }
                        else if (orReader.GetAttribute("id").CompareTo("Resume") == 0)
                        {
                            bResumeCheck = true;
                        }
                        else if (orReader.GetAttribute("id").CompareTo("GetRegisters") == 0)
                        {
                            // GetRegisters and GetRegistersRaw both map to Registers.
                            bRegistersCheck = true;
                        }
                        else if (orReader.GetAttribute("id").CompareTo("GetRegistersRaw") == 0)
                        {
                            bRegistersCheck = true;
                        }
                        else if (orReader.GetAttribute("id").CompareTo("SetInterlockEnable") == 0)
                        {
                            bInterlocksCheck = true;
                        }
                        else if (orReader.GetAttribute("id").CompareTo("Restart") == 0)
                        {
                            bRestartCheck = true;
                        }
                        else if (orReader.GetAttribute("id").CompareTo("StopCurrentSequence") == 0)
                        {
                            bStopCurrentSequence = true;
                        }
                        else if (orReader.GetAttribute("id").CompareTo("StopAllSequences") == 0)
                        {
                            bStopAllSequences = true;
                        }
                        else if (orReader.GetAttribute("id").CompareTo("Flush") == 0)
                        {
                            bFlushCheck = true;
                        }
                        else if (orReader.GetAttribute("id").CompareTo("SetRTJobTransform2D") == 0)
                        {
                            // SetRTJobTransform2D maps to RTTransform2D.
                            bRefreshActiveJob2DCheck = true;
                        }
                        else
                        {
                            // Any other id ends the scan with Unknown.
                            break;
                        }

                    }

                    // Only the flag set for this Msg can be true here, so the order of these tests
                    // does not change the result.
                    if (bAbortCheck)
                    {
                        eResult = PriorityIDs.Abort;
                        break;
                    }

                    if (bSuspendCheck)
                    {
                        eResult = PriorityIDs.Suspend;
                        break;
                    }

                    if (bResumeCheck)
                    {
                        eResult = PriorityIDs.Resume;
                        break;
                    }

                    if (bRegistersCheck)
                    {
                        eResult = PriorityIDs.Registers;
                        break;
                    }

                    if (bInterlocksCheck)
                    {
                        eResult = PriorityIDs.Interlocks;
                        break;
                    }

                    if (bOffsetsCheck)
                    {
                        eResult = PriorityIDs.Offsets;
                        break;
                    }

                    if (bTransformCheck)
                    {
                        eResult = PriorityIDs.Transform;
                        break;
                    }

                    if (bRestartCheck)
                    {
                        eResult = PriorityIDs.Restart;
                        break;
                    }

                    if (bStopCurrentSequence)
                    {
                        eResult = PriorityIDs.StopCurrentSequence;
                        break;
                    }

                    if (bStopAllSequences)
                    {
                        eResult = PriorityIDs.StopAllSequences;
                        break;
                    }

                    if (bFlushCheck)
                    {
                        eResult = PriorityIDs.Flush;
                        break;
                    }

                    if (bRefreshActiveJob2DCheck)
                    {
                        eResult = PriorityIDs.RTTransform2D;
                        break;
                    }

                    // Reached for the first element that is neither a ServiceData Data nor a Msg;
                    // a root element wrapping the Data, for example, gives Unknown.
                    eResult = PriorityIDs.Unknown;
                    break;
                }

                bRunning = orReader.Read();
            }
            // Every break above lands here, so both readers are closed before the result is
            // returned.
            orReader.Close();
            swReader.Close();

            return eResult;
        }
    }
}
