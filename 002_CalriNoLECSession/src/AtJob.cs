/*
 * Turns job descriptions written in XML into device command lists and then into one byte buffer.
 * Each FromXML call parses elements into AtCommand instances inside a new AtObject, converting
 * units, applying the session's matrix, offset and origin, and clipping moves to the 16- or 32-bit
 * coordinate range, then appends that object to the job. The shared Session carries state between
 * elements and between calls: last destination, raster mode and parameter, pixel map, and
 * mark/jump step settings, so element order in the XML changes the output. ToBeginJobCommands
 * clears the remembered first absolute jump, ToCommands records it again and ToEndJobCommands
 * reads it, so DisableMOTF reflects the current job only when they run in that order.
 */
using System;
using System.Xml;
using System.Collections;
using System.IO;
using CalriNo.CommonLib.Protocol;
using System.Runtime.InteropServices;
using System.Globalization;


namespace CalriNo.LECSession
{
	/// <summary>
	/// Sequence of AtObject items forming one job, plus the settings that shape the commands placed
	/// before and after them. An instance is tied to one Session, whose state the parsers read and
	/// update.
	/// </summary>
	[ComVisible(false)]
	public sealed class AtJob
    {
        /// <summary>
        /// Null when built with the parameterless constructor; the XML parsing methods dereference
        /// it, so they throw NullReferenceException in that case.
        /// </summary>
        private Session poSession;

        /// <summary>
        /// Together with the two wait counts, controls the extra commands ToBeginJobCommands adds
        /// after LaserOn and whether ToEndJobCommands adds DisableMOTF.
        /// </summary>
        private bool m_bEnableMOTF;
        private int m_iMOTFWaitForCount;
        private int m_iMOTFWaitForTrigger;

        /// <summary>
        /// ToBeginJobCommands emits the external start block, which uses port, debounce, timeout
        /// and TriggerMode, only when this is true.
        /// </summary>
        private bool m_bExternalStart;
        private int m_iExternalPort;
        private int m_iExternalDebounce;
        private uint m_iExternalStartTimeout;

        /// <summary>
        /// Static, so one value is shared by every job; the string overload of FromXML checks its
        /// prefix before rescaling StepXSize/StepYSize values. The default "200" does not start
        /// with "1", so that rescaling is active by default.
        /// </summary>
        public static string FPGAFirmwareVersion = "200";

        /// <summary>
        /// Becomes the high byte of the first Trigger_Measurement_Start parameter; only its low
        /// eight bits survive the byte cast.
        /// </summary>
        private int m_iTriggerMode = 3;

        private int cacheSize = 0;

        /// <summary>
        /// First Jump_Abs or Jump_AbsEx command that ToCommands saw since ToBeginJobCommands last
        /// cleared it; ToEndJobCommands copies some of its parameters into DisableMOTF.
        /// </summary>
        private AtCommand m_oFirstJumpAbs;

        /// <summary>
        /// Passed as the parameter limit to XmlHelper.getElementParams where an element's text is
        /// an open-ended list.
        /// </summary>
        private uint uiMaxInt = UInt32.MaxValue;

        private AtObject oGlobalObject = new AtObject();

        public AtJob()
        {
        }

        public AtJob(Session oSession)
        {
            poSession = oSession;
        }

        public bool EnableMOTF { get { return m_bEnableMOTF; } set { m_bEnableMOTF = value; } }
        public int MOTFWaitForCount { get { return m_iMOTFWaitForCount; } set { m_iMOTFWaitForCount = value; } }
        public int MOTFWaitForTrigger { get { return m_iMOTFWaitForTrigger; } set { m_iMOTFWaitForTrigger = value; } }
        public bool ExternalStart { get { return m_bExternalStart; } set { m_bExternalStart = value; } }
        public int ExternalPort { get { return m_iExternalPort; } set { m_iExternalPort = value; } }
        public int ExternalStartDebounce { get { return m_iExternalDebounce; } set { m_iExternalDebounce = value; } }
        public int TriggerMode { get { return m_iTriggerMode; } set { m_iTriggerMode = value; } }
        public uint ExternalStartTimeout { get { return m_iExternalStartTimeout; } set { m_iExternalStartTimeout = value; } }
        public int CacheSize { get { return cacheSize; } set { cacheSize = value; } }

        string m_strJobName = "";

        public string JobName { get { return m_strJobName; } set { m_strJobName = value; } }

        bool m_bOverwrite;

        public bool Overwrite { get { return m_bOverwrite; } set { m_bOverwrite = value; } }

		/// <summary>
		/// Items are typed as object for the indexer, but Size and ToCommands cast each item to
		/// AtObject in their foreach loops, so storing anything else through the indexer makes
		/// those throw InvalidCastException.
		/// </summary>
		private ArrayList m_lstObjects = new ArrayList();

		/// <summary>
		/// ToCommands overwrites this for each object in turn, so after a call it holds the value
		/// of the last object, not a total.
		/// </summary>
		private uint totalExecutionTime = 0;

		public uint TotalExecutionTime { get { return totalExecutionTime; } }

		/// <summary>
		/// The getter accepts 0 to Count-1; the setter also accepts Count and appends. With two
		/// items, this[2] = x appends a third item while this[3] = x throws
		/// InvalidOperationException.
		/// </summary>
		public object this [int idx]  // indexer declaration
		{
			get 
			{
				if(idx > -1 && idx < m_lstObjects.Count)
					return m_lstObjects[idx];
				else
					throw new InvalidOperationException("[AtJob.get_Item] Index out of range");
			}

			set 
			{
				if(idx > -1 && idx < m_lstObjects.Count)
					m_lstObjects[idx] = value;
				else if(idx == m_lstObjects.Count)
					m_lstObjects.Add(value);
				else
					throw new InvalidOperationException("[AtJob.set_Item] Index out of range");
			}
		}

		/// <summary>
		/// Fixed en-US culture with user overrides off, so parsing does not depend on the machine's
		/// regional settings; the parsers also replace ',' with '.' first, so a value "1,5" is read
		/// as 1.5.
		/// </summary>
		System.Globalization.CultureInfo usCulture = new System.Globalization.CultureInfo ("en-US", false);


		public int Add(AtObject poObject)
		{
			// Returns the index the object was stored at, as given by ArrayList.Add.
			return m_lstObjects.Add(poObject);
		}

		public void Clear()
		{
			// Only the object list is emptied; m_oFirstJumpAbs and TotalExecutionTime keep their
			// values.
			m_lstObjects.Clear();
		}

        /// <summary>
        /// Byte size of the job: each object's Size plus the sizes of the LaserOn and LaserOff
        /// opcodes, which the begin and end command lists each include once whatever the settings.
        /// The other optional begin and end commands are not counted.
        /// </summary>
        public int Size
        {
            get
            {
                int iSum = 0;
                foreach(AtObject poObj in m_lstObjects)
                {
                    iSum += poObj.Size;
                }

                return iSum + AtCommand.OpcodeSize(LECOpcodes.Op_LaserOn) + AtCommand.OpcodeSize(LECOpcodes.Op_LaserOff);
            }
        }

		#region Data Formatting Functions

		//Returns byte array of data
		//Sets pointer to first char of Jump_Abs data
		public byte[] ToBytes()
		{
			// ToCommands also records the first absolute jump when none is held, so this overload
			// has that side effect too.
			return ToBytes(ToCommands());
		}

		/// <summary>
		/// Two passes keep the copy to one allocation: the first serializes each command and sums
		/// the lengths, the second copies the pieces in order. For commands of 4 and 6 bytes the
		/// buffer is 10 bytes, with the second command starting at offset 4. Every list item must
		/// be an AtCommand.
		/// </summary>
		public byte[] ToBytes(ArrayList plstCommands)
		{
			int bufferLength = 0;

			ArrayList lstData = new ArrayList();

			byte[] abyteCommand;
			foreach(AtCommand command in plstCommands)
			{
				abyteCommand = command.ToBytes();

				bufferLength += abyteCommand.Length;

				lstData.Add(abyteCommand);
			}

			byte[] abyteBuffer = new byte[bufferLength];

			int index = 0;

			foreach(byte[] abyteData in lstData)
			{
				Array.Copy(abyteData, 0, abyteBuffer, index, abyteData.Length);
				index += abyteData.Length;
			}

			return abyteBuffer;
        }

        /// <summary>
        /// Flattens all objects' commands in job order, then, only if no first absolute jump is
        /// held yet, scans the result for the first Jump_Abs or Jump_AbsEx. Because of the null
        /// check, a second call keeps the command found by the first until ToBeginJobCommands
        /// clears it.
        /// </summary>
        public ArrayList ToCommands()
        {
            ArrayList lstData = new ArrayList();

            foreach (AtObject poObj in m_lstObjects)
            {
                // Inserting at Count appends this object's commands after those already collected.
                lstData.InsertRange(lstData.Count, poObj.ToCommands());
                totalExecutionTime = poObj.TotalExecutionTime;
            }

            if (null == m_oFirstJumpAbs)
            {
                foreach (AtCommand poCmd in lstData)
                {
                    if (LECOpcodes.Op_Jump_Abs == poCmd.Opcode
                        || LECOpcodes.Op_Jump_AbsEx == poCmd.Opcode)
                    {
                        m_oFirstJumpAbs = poCmd;
                        break;
                    }
                }
            }

            return lstData;
        }

		#endregion

		/// <summary>
		/// Builds the commands that open a job. Clearing m_oFirstJumpAbs here means the next
		/// ToCommands call records the first absolute jump of the job being built, which
		/// ToEndJobCommands later needs.
		/// </summary>
		public ArrayList ToBeginJobCommands()
		{
			ArrayList lstData = new ArrayList();

			AtCommand command = null;

			m_oFirstJumpAbs = null;

			// Five commands in fixed order: External_Start(0,1), FlexLaser_On(2), the trigger
			// measurement start, FlexLaser_On(3), External_Start(0,0).
			if(ExternalStart == true)
			{
				command = new AtCommand(LECOpcodes.Op_External_Start, (short)0, (short)1);
				lstData.Add(command);

				command = new AtCommand(LECOpcodes.Op_FlexLaser_On, (short)2, 0xFFFF);
				lstData.Add(command);

				// TriggerMode goes into the high byte and ExternalPort is added to the low byte,
				// so mode 3 and port 2 give 3*256+2 = 770 (0x0302). A port of 256 or more carries
				// into the high byte, and a mode of 128 or more wraps the short negative because
				// the cast is unchecked.
				short modeAndPort = (short)(((byte)TriggerMode)*256);
				modeAndPort += (short)ExternalPort;

				command = new AtCommand(LECOpcodes.Op_Trigger_Measurement_Start, 
					modeAndPort, 
					ExternalStartTimeout, 
					(uint)ExternalStartDebounce);
				lstData.Add(command);


				command = new AtCommand(LECOpcodes.Op_FlexLaser_On, (short)3, 0xFFFF);
				lstData.Add(command);

				command = new AtCommand(LECOpcodes.Op_External_Start, (short)0, (short)0);
				lstData.Add(command);
			}

			// LaserOn is always emitted, after the external start block when there is one.
			command = new AtCommand(LECOpcodes.Op_LaserOn);
			lstData.Add(command);

            if (EnableMOTF)
            {
                command = new AtCommand(LECOpcodes.Op_EnableMOTF, (short)1);
                lstData.Add(command);
            }

            // Each of the two wait commands is added whenever its count is nonzero, independently
            // of EnableMOTF.
            if (MOTFWaitForCount != 0)
            {
                command = new AtCommand(LECOpcodes.Op_Wait_For_Trigger_Ticks, (short)0, MOTFWaitForCount);
                lstData.Add(command);
            }

            if (MOTFWaitForTrigger != 0)
            {
                command = new AtCommand(LECOpcodes.Op_Wait_For_Trigger, (short)0, MOTFWaitForTrigger);
                lstData.Add(command);
            }

			return lstData;
		}

		/// <summary>
		/// Builds the commands that close a job; LaserOff is always the last one.
		/// </summary>
		public ArrayList ToEndJobCommands()
		{
			ArrayList lstData = new ArrayList();

			AtCommand command = null;

			// DisableMOTF needs the job's first absolute jump, so it is emitted only when MOTF is
			// on and ToCommands has recorded one since ToBeginJobCommands.
			if(EnableMOTF && null != m_oFirstJumpAbs)
			{
                // Uses the values at positions 0, 1, 2 and 5 of that jump's parameter list, each
                // cast to short, followed by 0.
                command = new AtCommand(LECOpcodes.Op_DisableMOTF, (short)m_oFirstJumpAbs.Parameters[0], (short)m_oFirstJumpAbs.Parameters[1], (short)m_oFirstJumpAbs.Parameters[2], (short)m_oFirstJumpAbs.Parameters[5], (short)0);
				lstData.Add(command);
			}

			command = new AtCommand(LECOpcodes.Op_LaserOff);
			lstData.Add(command);

			return lstData;
		}

		

        /// <summary>
        /// Converts Draw xml element to list of 16-bit integers
        /// </summary>
        /// <param name="opcode">The opcode.</param>
        /// <param name="xmlRead">The XMLRead.</param>
        /// <param name="cObject">The CObject.</param>
        /// <returns>true if conversion is done, false if opcode did not need conversion.</returns>
        private bool DrawListFromXML(LECOpcodes opcode, ref XmlTextReader xmlRead, ref AtObject cObject)
        {
            // Holds vertex coordinates as strings, two per vertex, in document order.
            ArrayList parameters = new ArrayList();

            string[] val = null;

            // Each text node replaces val, and each closing vertex tag appends the first two
            // values of the latest text, so a vertex with fewer than two values throws. Reading
            // stops at the closing draw tag or at the end of input.
            while (xmlRead.Read())
            {
                if (xmlRead.NodeType == XmlNodeType.Text)
                {
                    XmlHelper.getElementParams(ref val, xmlRead.Value, uiMaxInt);
                }
                else if (xmlRead.NodeType == XmlNodeType.EndElement)
                {
                    if (xmlRead.Name.ToLower().CompareTo("vertex") == 0)
                    {
                        parameters.Add(val[0]);
                        parameters.Add(val[1]);

                    }
                    else if (xmlRead.Name.ToLower().CompareTo("draw") == 0)
                    {
                        break;
                    }
                }
            }

            // Without a completed vertex no command is added and false is returned.
            if(parameters.Count == 0)
            {
                return false;
            }

            AtCommand command = new AtCommand(opcode, parameters);

            cObject.Add(command);
            return true;
        }

        /// <summary>
        /// Method convert to parameters for opcode Op_Wobble_List
        /// </summary>
        /// <param name="opCode"></param>
        /// <param name="xmlRead"></param>
        /// <param name="cObject"></param>
        /// <returns></returns>
        private bool WobbleFromXML(LECOpcodes opCode, ref XmlTextReader xmlRead, ref AtObject cObject)
        {
            // With a zero mark step period no step size can be derived, so the element is rejected
            // before any of it is read.
            if (poSession.oMarkJumpParams.MarkStepPeriod == 0)
            {
                return false;
            }
            // One table index advances the angle by 2π/1024, so the 256 samples cover a quarter
            // period: index 255 is at about 0.498π, just short of π/2.
            const double constAngularFreqPerTable = 2 * Math.PI / 1024;

            // Index 0 holds the step size and indexes 1 to 256 hold the samples, 257 shorts in
            // all, matching the count passed to AtCommand.
            short[] parameters = new short[256 + 1];
            uint uiMaxParams = 2;
            string[] pstrElementParams = null;

            while (xmlRead.Read())
            {
                if (xmlRead.NodeType == XmlNodeType.Text)
                {
                    XmlHelper.getElementParams(ref pstrElementParams, xmlRead.Value, uiMaxParams);
                }
                else if (xmlRead.NodeType == XmlNodeType.EndElement)
                {
                    // The first closing tag decides the outcome: a closing set tag after parsed
                    // text builds the table and ends the loop; any other closing tag, or a closing
                    // tag before any text, rejects the element.
                    if ((pstrElementParams != null) && (String.Compare(xmlRead.Name, "set", true) == 0))
                    {
                        double frequency = Convert.ToDouble(pstrElementParams[0].Replace(',', '.'), this.usCulture);
                        double amplitude = Convert.ToDouble(pstrElementParams[1].Replace(',', '.'), this.usCulture);
                        // Only the amplitude is converted to bits; the frequency is used as given.
                        this.ConvertUnitsToBits(ref amplitude);
                        // Equivalent to 1024 × MarkStepPeriod / frequency. With frequency 100 and
                        // a period of 10, 100/4 = 25, 25/10 = 2.5 and 256/2.5 = 102.4, which
                        // Convert.ToInt16 rounds to 102.
                        double stepSize = 256 / ((frequency / 4) / poSession.oMarkJumpParams.MarkStepPeriod);
                        Int16 stepSizeInt = Convert.ToInt16(stepSize);
                        // Results below 1, such as 0.4 rounding to 0, are raised to 1. A result
                        // beyond the Int16 range throws OverflowException in the conversion above,
                        // before this check runs.
                        if (stepSize < 1)
                        {
                            stepSizeInt = 1;
                        }
                        parameters[0] = stepSizeInt;

                        for (int x = 0; x < 256; x++)
                        {
                            // Each sample is sin(angle) × amplitude rounded to a short; with an
                            // amplitude of 1000 bits, index 128 (angle π/4) gives 707. An
                            // amplitude above 32767 bits makes the conversion throw
                            // OverflowException.
                            Int16 val = Convert.ToInt16(Math.Sin(constAngularFreqPerTable * x) * amplitude);
                            parameters[1 + x] = val;
                        }
                        break;
                    }
                    else
                    {
                        return false;
                    }
                }
            }

            // Null here means the input ended before any text was read.
            if (pstrElementParams == null)
            {
                return false;
            }

            AtCommand command = new AtCommand(opCode, parameters, 257);
            cObject.Add(command);
            return true;
        }


        /// <summary>
        /// Method to read the pixel map of the session.
        /// </summary>
        /// <param name="oCmd">The OpCmd.</param>
        /// <param name="xmlRead">The XMLRead.</param>
        /// <param name="oObject">The OObject.</param>
        /// <param name="strErrorMsg">The StrErrorMsg.</param>
        /// <returns></returns>
        private bool PixelMapsFromXML(LECOpcodes oCmd, ref XmlTextReader xmlRead, ref AtObject oObject, out string strErrorMsg)
        {
            strErrorMsg = "";

            string[]    oValues = null;

            while (xmlRead.Read())
            {
                if (System.Xml.XmlNodeType.Text == xmlRead.NodeType)
                {
                    // The text must hold exactly 256 values; any other count stops parsing with an
                    // error that names the count received.
                    XmlHelper.getElementParams( ref oValues, xmlRead.Value, uiMaxInt );

                    if (256 != oValues.Length)
                    {
                        strErrorMsg = "Invalid PixelMap data: 256 items are expected, instead got " + oValues.Length;
                        return false;
                    }
                }
                else if( System.Xml.XmlNodeType.EndElement == xmlRead.NodeType )
                {
                    // The closing set tag copies the values into the session's pixel map and marks
                    // it set. No command is added to oObject, because RasterFromXML reads the map
                    // from the session. Any other closing tag, or one before the text, returns
                    // false.
                    if (oValues != null && String.Compare(xmlRead.Name, "set", true) == 0)
                    {
                        for (int i = 0; i < oValues.Length; i++)
                        {
                            // Convert.ToUInt32 throws on negative or non-numeric entries, and
                            // entries already copied stay in the map.
                            poSession.uiPixelMap[i] = Convert.ToUInt32(oValues[i]);
                        }
                        
                        poSession.bPixelMapSet = true;

                        break;
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            // Also reached when the input ends before a closing set tag, in which case the map is
            // left unchanged.
            return true;
        }


        /// <summary>
        /// Method to convert to parameters for a raster line opcode.
        /// </summary>
        /// <param name="oCmd">The OpCmd.</param>
        /// <param name="xmlRead">The XMLRead.</param>
        /// <param name="oObject">The OObject.</param>
        /// <param name="strErrorMsg">The StrErrorMsg.</param>
        /// <returns></returns>
        private bool RasterFromXML(LECOpcodes oCmd, ref XmlTextReader xmlRead, ref AtObject oObject, out string strErrorMsg)
        {
            // Builds one raster line command from the session's raster mode, raster parameter and
            // pixel map, which earlier setting elements must have filled in.
            strErrorMsg = "";

            // Error checking
            if( 3 < poSession.usRasterMode )
            {
                strErrorMsg = "Missing Raster data: no Mode selected.";
                return false;
            }

            // Modes 0 to 3 pass the first check; mode 3 also needs a raster parameter, and every
            // mode needs a pixel map.
            if( 3 == poSession.usRasterMode && false == poSession.bRasterParamSet )
            {
                strErrorMsg = "Missing Raster data: no RasterParams set.";
                return false;
            }

            if( false == poSession.bPixelMapSet )
            {
                strErrorMsg = "Missing Raster data: no PixelMaps set.";
                return false;
            }

            // Raster parameters
            ArrayList lstParameters = new ArrayList();
            bool bOptimize = true;

            // An Optimize attribute equal to "false" in any letter case keeps zero-valued pixels
            // in modes 2 and 3; otherwise they are skipped.
            if( null != xmlRead.GetAttribute("Optimize") && 0 == String.Compare(xmlRead.GetAttribute("Optimize"), "false", true) )
                bOptimize = false;

            // Raster line destination
            double xDest = Convert.ToDouble( xmlRead.GetAttribute("X").Replace(',', '.'), this.usCulture );
            // The X, Y and Z attributes are required: GetAttribute returns null for a missing one
            // and the Replace call then throws NullReferenceException, which this method does not
            // catch.
            double yDest = Convert.ToDouble( xmlRead.GetAttribute("Y").Replace(',', '.'), this.usCulture );
            double zDest = Convert.ToDouble( xmlRead.GetAttribute("Z").Replace(',', '.'), this.usCulture );
            ConvertUnitsToBits( ref xDest, ref yDest, ref zDest);

            // Raster line altered destination
            double x = poSession.sLastXDest;
            double y = poSession.sLastYDest;
            double z = poSession.sLastZDest;
            // The session keeps the converted but untransformed destination, so the start and end
            // of the line both go through ScaleRotateOffset below with the same matrix, offset and
            // origin.
            poSession.sLastXDest = xDest;
            poSession.sLastYDest = yDest;
            poSession.sLastZDest = zDest;
            ScaleRotateOffset(ref x, ref y, ref z);
            ScaleRotateOffset(ref xDest, ref yDest, ref zDest);
            // AbsTruncate may clip xDest and yDest to the 16-bit range and may add Jump_Abs
            // commands to oObject ahead of the raster command; on failure its message is returned
            // as this method's error.
            if (false == AbsTruncate(x, y, ref xDest, ref yDest, ref oObject, ref strErrorMsg))
            {
                return false;
            }

            // Raster line length
            uint length = (uint)oObject.CalcLength(x, y, z, xDest, yDest, zDest);

            // Raster line record count
            uint recordCount = 0;

            // Format Module
            ushort formatModule = 0;
            // Both read the same session value truncated to ushort; mode 1 uses its low two bits
            // and mode 3 its low fourteen.
            ushort pixelPeriod = (ushort)poSession.dRasterParam;
            ushort moduleMask = (ushort)poSession.dRasterParam;
            
            // Raster line step size
            double stepSize = 0;

            // Assemble the module settings ( IMPORTANT: since we erase them every raster line,
            // we need to recreate this on every pass! )
            formatModule = (ushort)(poSession.usRasterMode<<14);
            // The mode fills the top two bits. Mode 1 with raster parameter 6 gives 16384 + (6 &
            // 3) = 16386; mode 3 with 20000 gives 49152 + (20000 & 16383) = 52768, which the later
            // short cast stores as -12768 with the same bit pattern.
            switch( poSession.usRasterMode ) 
            {
                case 1:
                    formatModule += (ushort)((pixelPeriod)&0x3);
                    break;
                case 3:
                    formatModule += (ushort)((moduleMask)&((1<<14)-1));
                    break;
                default:
                    break;
            }

            // Line parameters
            lstParameters.Add( (short)xDest );
            // The header is nine shorts: x, y, z, line length as low and high halves, mark delay,
            // format word, and the record count as low and high halves at indexes 7 and 8.
            lstParameters.Add( (short)yDest );
            lstParameters.Add( (short)zDest );
            // A length of 70000 (0x11170) splits into 4464 (0x1170) and 1.
            lstParameters.Add( (short)(length & 0xFFFF));
            lstParameters.Add( (short)(length >> 0x10));
            lstParameters.Add( poSession.oMarkJumpParams.sMarkDelay );
            lstParameters.Add( (short)formatModule );
            // Placeholder values, overwritten at the end of the rasterline element once the
            // emitted records are counted.
            lstParameters.Add( (short)0/*recordlength*/ ); // 0
            lstParameters.Add( (short)0/*recordlength*/ ); // 0



            string[] strSegments = null;
            while (xmlRead.Read())
            {
                if (xmlRead.NodeType == XmlNodeType.Text)
                {
                    XmlHelper.getElementParams(ref strSegments, xmlRead.Value, uiMaxInt);
                    // Each comma-separated value is one pixel index into the session's pixel map.
                    recordCount = (uint)strSegments.Length;

                    // Modes 0 and 1 pack four pixels per record, so their list is padded with
                    // zeros to a multiple of four: 10 pixels get two zeros and become 12. Modes 2
                    // and 3 keep the count as given.
                    if (recordCount % 4 != 0)
                    {
                        if (poSession.usRasterMode == 0 || poSession.usRasterMode == 1)
                        {
                            string strPixels = xmlRead.Value;
                            for (int iPad = 0; iPad < 4 - recordCount % 4; iPad++) strPixels += ",0";
                            XmlHelper.getElementParams(ref strSegments, strPixels, uiMaxInt);
                            recordCount += 4 - recordCount % 4;
                        }
                    }
                    // Spacing between pixels along the line: a length of 1000 bits with 11 pixels
                    // gives 100.
                    stepSize = (double)length / (recordCount - 1);
                }
                else if (xmlRead.NodeType == XmlNodeType.EndElement)
                {
                    if ((strSegments != null) && (String.Compare(xmlRead.Name, "rasterline", true) == 0))
                    {
                        uint newRecordCount = 0;
                        double offset = stepSize;
                        bool bLowData = false;
                        bool bSingle = false;
                        byte pixelA = 0;
                        // newRecordCount counts the records actually written, which can be fewer
                        // than recordCount when optimization skips zero pixels.
                        for (int pixelIndex = 0; pixelIndex < recordCount; pixelIndex++)
                        {
					        // The value indexes uiPixelMap, so an index outside the map throws.
					        int pixel = Convert.ToInt32(strSegments[pixelIndex]);
                            switch (poSession.usRasterMode)
                            {
                                // Modes 0 and 1 pack two pixels per short: the first pixel's
                                // mapped low byte is held in pixelA and the second pixel's becomes
                                // the high byte, so mapped values 0x12 then 0x34 give 0x3412. Two
                                // such shorts form one record, so 12 padded pixels yield 6 shorts
                                // and 3 records.
                                case 0:
                                case 1:
                                    // Check if Data cycle needs to happen (low data).
                                    if (false == bLowData)
                                    {
                                        // Low Data needed. Record pixel value and get out',
                                        bLowData = true;
                                        pixelA = (byte)poSession.uiPixelMap[pixel];
                                        continue;
                                    }

                                    // Reset low data indicator.
                                    bLowData = false;

                                    // Combine high and low parts of the pixel data.
                                    Int16 outPixel = (Int16)(poSession.uiPixelMap[pixel] & 0xFF);
                                    outPixel = (Int16)((outPixel<<8) | pixelA);
                                    lstParameters.Add(outPixel);
                                    if (bSingle)
                                    {
                                        bSingle = false;
                                        newRecordCount++;
                                        break;
                                    }
                                    bSingle = true;
                                    break;
                                case 2:
                                default:
                                    // The offset starts at one step and grows by one step from the
                                    // third pixel on; with stepSize 100, pixels 0 and 1 are at
                                    // 100, pixel 2 at 200 and pixel 3 at 300.
                                    if (pixelIndex > 1)
                                    {
                                        offset += stepSize;
                                    }
                                    if (0 != poSession.uiPixelMap[pixel] || false == bOptimize)
                                    {
                                        // Math.Truncate drops the fraction, so an offset of 250.7
                                        // is written as 250.
                                        lstParameters.Add((short)Math.Truncate( offset ));

                                        switch (poSession.usRasterMode)
                                        {
                                            // Mode 2 writes the offset and the low 16 bits of the
                                            // mapped value, counted as one record.
                                            case 2:
                                                lstParameters.Add((short)(poSession.uiPixelMap[pixel] & 0xFFFF));
                                                newRecordCount++;
                                                break;
                                            // Mode 3 and any other mode write the offset, 0, then
                                            // the mapped value's low and high halves, counted as
                                            // two records; 0x00012345 gives 0x2345 and 0x0001.
                                            case 3:
                                            default:
                                                lstParameters.Add( (short)0 );
                                                lstParameters.Add((short)(poSession.uiPixelMap[pixel] & 0xFFFF));
                                                lstParameters.Add((short)((poSession.uiPixelMap[pixel] & 0xFFFF0000)>>16));
                                                newRecordCount += 2;
                                                break;
                                        }
                                    }
                                    
                                    break;
                            }
                        }

                        // Stores the final record count into the header placeholders, low half
                        // first.
                        lstParameters[7] = (short)(newRecordCount & 0xFFFF);
                        lstParameters[8] = (short)((newRecordCount & 0xFFFF0000)>>16);

                        break;
                    }
                    else
                    {
                        return false;
                    }
                }
            }

            // Null means no pixel text was read before the input ended.
            if (strSegments == null)
            {
                return false;
            }

            // The explicit count passes the full parameter list length, header plus records.
            AtCommand command = new AtCommand(oCmd, lstParameters, lstParameters.Count);
            oObject.Add(command);
            return true;
        }


        /// <summary>
        /// Method to convert to parameters for the JumpListAbs and MarkListAbs opcodes.
        /// </summary>
        /// <param name="oCmd">The OpCmd.</param>
        /// <param name="xmlRead">The XMLRead.</param>
        /// <param name="oObject">The OObject.</param>
        /// <param name="strErrorMsg">The StrErrorMsg.</param>
        /// <returns></returns>
        private bool JumpMarkListFromXML(LECOpcodes oCmd, ref XmlTextReader xmlRead, ref AtObject oObject, out string strErrorMsg)
        {
            strErrorMsg = "";

            ArrayList   parameters = new ArrayList();
            string[]    pstrElementParams = null;

            try
            {
                // The tick attribute is required and becomes the first parameter, kept as text.
                if (xmlRead.GetAttribute("tick") != null)
                {
                    parameters.Add(xmlRead.GetAttribute("tick"));
                }
                else
                {
                    strErrorMsg = "Invalid JumpListAbs or MarkListAbs data: missing Tick count.";
                    return false;
                                        
                }
                // Points are taken as written, with no unit conversion, transformation or
                // clipping, unlike single moves.
                while (xmlRead.Read())
                {
                    if (System.Xml.XmlNodeType.Text == xmlRead.NodeType)
                    {
                        // Each text node may give up to three values; a new text node replaces the
                        // previous one.
                        XmlHelper.getElementParams( ref pstrElementParams, xmlRead.Value, 3);
                    }
                    else if( System.Xml.XmlNodeType.EndElement == xmlRead.NodeType )
                    {
                        // Each closing pt tag appends the latest point's x and y, plus its third
                        // value when present.
                        if (String.Compare(xmlRead.Name, "pt", true) == 0)
                        {
                            parameters.Add(pstrElementParams[0]);
                            parameters.Add(pstrElementParams[1]);
                            if (3 == pstrElementParams.Length) /// With optional belinging joints
                            {
                                parameters.Add(pstrElementParams[2]); 
                            }
                        }
                        else if (String.Compare(xmlRead.Name, "jumplistabs",true) == 0)
                        {
                            // Only the last point's value count is checked: with exactly two
                            // values the opcode becomes the 16-bit list opcode, otherwise the
                            // opcode passed in is kept. If no point text was read, the Length
                            // access throws and the catch below reports it.
                            if(2 != pstrElementParams.Length) /// Backward compatible with optional belinging joints
                            {
                                break;
                            }

                            oCmd = LECOpcodes.Op_Jump_ListAbs; 
                            break;
                        }
                        else if (String.Compare(xmlRead.Name, "marklistabs", true) == 0)
                        {
                            if (2 != pstrElementParams.Length) /// Backward compatible with optional belinging joints
                            {
                                break;
                            }

                            oCmd = LECOpcodes.Op_Mark_ListAbs; 
                            break;
                        }
                        else 
                        {
                                // Any other closing tag, for example from an unexpected child
                                // element, rejects the list.
                                strErrorMsg = "Error in JumpListAbs or MarkListAbs data: unknown element.";
                                return false;
                        }
                    }
                }
                
                // Also reached when the input ends before the closing list tag, in which case the
                // parameters gathered so far are used.
                if (parameters.Count == 0)
                {
                    return false;
                }
                AtCommand command = new AtCommand(oCmd, parameters);
                oObject.Add(command);
            }
            catch(Exception e)
            {
                // Parsing exceptions, such as too few values in a point, are turned into an error
                // message instead of propagating.
                strErrorMsg = "Error in JumpListAbs or MarkListAbs data: " + e.Message;
                return false;
            }
            return true;
        }



        /// <summary>
        /// Method converts xml element to list of parameters for Op_JumpAndFire_List.
        /// </summary>
        /// <param name="oCmd">The OpCmd.</param>
        /// <param name="xmlRead">The XMLRead.</param>
        /// <param name="oObject">The OObject.</param>
        /// <param name="strErrorMsg">The StrErrorMsg.</param>
        /// <returns></returns>
        private bool JumpAndFireListFromXML(LECOpcodes oCmd, ref XmlTextReader xmlRead, ref AtObject oObject, out string strErrorMsg)
        {
            strErrorMsg = "";

            ArrayList   parameters = new ArrayList();
            string[]    pstrElementParams = null;

            try
            {
                // LaserOnTime and LaserOnDelay are both required and become the first two
                // parameters, as text.
                if (xmlRead.GetAttribute("LaserOnTime") != null)
                {
                    parameters.Add(xmlRead.GetAttribute("LaserOnTime"));
                }
                else
                {
                    strErrorMsg = "Invalid JumpAndFireList data: missing LaserOnTime.";
                    return false;
                }
                if (xmlRead.GetAttribute("LaserOnDelay") != null)
                {
                    parameters.Add(xmlRead.GetAttribute("LaserOnDelay"));
                }
                else
                {
                    strErrorMsg = "Invalid JumpAndFireList data: missing LaserOnDelay.";
                    return false;
                }         
                while (xmlRead.Read())
                {
                    if (System.Xml.XmlNodeType.Text == xmlRead.NodeType)
                    {
                        // Each point needs exactly four values: x, y, z and a fourth that is
                        // passed through unchanged as t.
                        XmlHelper.getElementParams( ref pstrElementParams, xmlRead.Value, 4);
                        if (4 != pstrElementParams.Length)
                        {
                            strErrorMsg = "Error in JumpAndFireList data: <Pt> should have 4 values."; 
                            return false;
                        }
                    }
                    else if( System.Xml.XmlNodeType.EndElement == xmlRead.NodeType )
                    {
                        if (String.Compare(xmlRead.Name, "pt", true) == 0)
                        {
                            double x = Convert.ToDouble(pstrElementParams[0].Replace(',', '.'), this.usCulture);
                            double y = Convert.ToDouble(pstrElementParams[1].Replace(',', '.'), this.usCulture);
                            double z = Convert.ToDouble(pstrElementParams[2].Replace(',', '.'), this.usCulture);
                            // x, y and z go through unit conversion and then, along with the
                            // previous destination, through ScaleRotateOffset, so each point is
                            // clipped as a move from the one before it.
                            ConvertUnitsToBits(ref x, ref y, ref z);
                             
                            double lastx = poSession.sLastXDest;
						    double lasty = poSession.sLastYDest;
                            double lastz = poSession.sLastZDest;
						    // The last destination is updated before clipping, so it advances even
						    // when the point is dropped below.
						    poSession.sLastXDest = x;
						    poSession.sLastYDest = y;
                            poSession.sLastZDest = z;
						    ScaleRotateOffset(ref lastx,ref lasty,ref lastz);
						    ScaleRotateOffset(ref x,ref y,ref z);
						    // A point that cannot be clipped into range is left out without ending
						    // the parse; a clipping warning left in strErrorMsg survives even when
						    // the method returns true.
						    if( AbsTruncate(lastx, lasty, ref x, ref y, ref oObject, ref strErrorMsg) )
						    {
                                // Convert.ToInt16 rounds to the nearest integer, ties to even, and
                                // throws OverflowException past the 16-bit range, which the catch
                                // turns into an error.
                                parameters.Add(Convert.ToInt16(x).ToString()); //X
                                parameters.Add(Convert.ToInt16(y).ToString()); //Y
                                parameters.Add(Convert.ToInt16(z).ToString()); //Z
                                parameters.Add(pstrElementParams[3]);          //t
						    }
                        }
                        else if (String.Compare(xmlRead.Name, "jumpandfirelist",true) == 0)
                        {
                            break;
                        }
                        else 
                        {
                            strErrorMsg = "Error in JumpAndFireList data: unknown element.";
                            return false;
                        }
                    }
                }
                
                if (parameters.Count == 0)
                {
                    return false;
                }
                AtCommand command = new AtCommand(oCmd, parameters);
                oObject.Add(command);
            }
            catch(Exception e)
            {
                strErrorMsg = "Error in JumpAndFireList data: "+e.Message; 
                return false;
            }
            return true;
        }

        /// <summary>
        /// Finds an integer step period and step size whose ratio, in bits per microsecond, comes
        /// close to the target. Periods run from 10 up to one less than MaxUpdateInterval, and for
        /// each period step sizes run from 200 down to 2.
        /// </summary>
        private void CalculateOptimizedIntegerValuesForSpeed(float targetSpeedInBitsPerMicroSecond, out int stepPeriodInMicroSeconds, out int stepSizeInBits, out float speedErrorPct)
        {
            // Check for stepPeriodInMicroSeconds, then try all stepSizeInBits
            // This speeds up the calculation and gives preference to stepPeriodInMicroSeconds
            ushort maxStepTime = (ushort)poSession.oMarkJumpParams.MaxUpdateInterval;  // Limited because of FPGA default clock period...
            // MaxSpeedError is a percentage, so a setting of 3 gives 0.03.
            float maxErrorPercentage = poSession.oMarkJumpParams.MaxSpeedError / 100f; // should be less than 3 %.
            ushort bestStepPeriod = 10;
            ushort bestStepSize = 1;
            ushort stepSize = 1;
            float calculatedSpeed;
            float bestError = 100;
            float calculatedError = 0;
            bool goodValues = false;
            bool firstTime = true;
            for (bestStepPeriod = 10; bestStepPeriod < maxStepTime; bestStepPeriod++)
            {
                for (stepSize = 200; stepSize > 1; stepSize--) // calc time = (max_time - min_time) * 200 = 650 * 200 = 130k cycles = pretty heavy...
                {
                    calculatedSpeed = (float)stepSize / (float)bestStepPeriod;
                    calculatedError = (calculatedSpeed - targetSpeedInBitsPerMicroSecond) / targetSpeedInBitsPerMicroSecond;
                    // The first pair tried is the fastest, 200/10 = 20 bits/µs; if even that is
                    // below the target, the error is negative and step size 200 with period 10 is
                    // returned at once.
                    if (firstTime)
                    {
                        firstTime = false;
                        bestError = calculatedError;
                        if (bestError < 0)
                        {
                            bestStepSize = stepSize;
                            goodValues = true;
                            break;
                        }
                    }
                    // Within one period, the step size with the smallest absolute error inside the
                    // tolerance wins, and the search stops after the first period that has any
                    // such size. For a target of 0.5 bits/µs, period 10 with size 5 gives exactly
                    // 0.5 and error 0.
                    if (Math.Abs(calculatedError) <= maxErrorPercentage)
                    {
                        goodValues = true;
                        if (Math.Abs(calculatedError) < Math.Abs(bestError))
                        {
                            bestError = calculatedError;
                            bestStepSize = stepSize;
                        }
                    }
                }
                if (goodValues) break;
            }

            // Wrapup by storing values.
            stepPeriodInMicroSeconds = bestStepPeriod;
            stepSizeInBits = bestStepSize;
            // Returned as a signed percentage, positive when the achieved speed is above the
            // target.
            speedErrorPct = bestError * 100;
        }

        /// <summary>
        /// Converts a speed in bits per second to bits per microsecond, searches for the step pair,
        /// and returns period then size as strings; the speed error is not passed on.
        /// </summary>
        private void calc_best_step_values(float speed, out string[] lstParams)
        {
            int step_size = 1;
            int step_period = 10;
            float error = 100;
            // Convert speed from bits/sec to bits/us
            CalculateOptimizedIntegerValuesForSpeed(speed / 1000000f, out step_period, out step_size, out error);

            lstParams = new string[2];
            lstParams[0] = step_period.ToString();
            lstParams[1] = step_size.ToString();
        }

        /// <summary>
        /// Unit code 1 multiplies by dXYCalFactor, 2 by dXYCalFactor × 25.4 and 3 by dXYCalFactor ×
        /// 25.4 / 1000; any other code leaves the value as it is. With a factor of 100 and code 2,
        /// a value of 2 becomes 5080.
        /// </summary>
        void ConvertUnitsToBits( ref double num)
        {
            switch( poSession.oMarkJumpParams.Units )
            {
                case 1:
                    num *= poSession.oMarkJumpParams.dXYCalFactor;
                    break;
                case 2:
                    num *= poSession.oMarkJumpParams.dXYCalFactor * 25.4;
                    break;
                case 3:
                    num *= poSession.oMarkJumpParams.dXYCalFactor * 25.4 / 1000;
                    break;
                default:
                    break;
            }
            return;
        }

        /// <summary>
        /// All three axes, z included, are scaled with the XY factor.
        /// </summary>
        public void ConvertUnitsToBits(ref double x, ref double y, ref double z)
        {
            ConvertUnitsToBits( ref x );
            ConvertUnitsToBits( ref y );
            ConvertUnitsToBits( ref z );
        }

        /// <summary>
        /// Applies the session's 2×2 matrix and XY offset, then adds the origin; z only receives
        /// the origin. With an identity matrix, offset (10, 0) and origin (100, 100), the point (5,
        /// 5) becomes (115, 105).
        /// </summary>
        void ScaleRotateOffset( ref double x, ref double y, ref double z )
        {
            // x is overwritten on the next line, so its old value is kept for computing y.
            double tempx = x;
            x = x * poSession.oMarkJumpParams.dfMatrix11 + y * poSession.oMarkJumpParams.dfMatrix12 + poSession.oMarkJumpParams.dOffsetX;
            y = tempx * poSession.oMarkJumpParams.dfMatrix21 + y * poSession.oMarkJumpParams.dfMatrix22 + poSession.oMarkJumpParams.dOffsetY;

            x = x + poSession.oMarkJumpParams.dOriginX;
            y = y + poSession.oMarkJumpParams.dOriginY;
            z = z + poSession.oMarkJumpParams.dOriginZ;
            return;
        }

        /// <summary>
        /// Relative move opcodes become their absolute counterparts and the coordinates are added
        /// to the session's last destination; the opcode changes through the ref parameter, so the
        /// caller emits the absolute form. Absolute opcodes pass through unchanged. With last
        /// destination (100, 50, 0), a relative move of (10, -5, 0) becomes an absolute move to
        /// (110, 45, 0).
        /// </summary>
        void RelativeToAbsolutes( ref LECOpcodes oCmd, ref double x, ref double y, ref double z )
        {
            if( oCmd == LECOpcodes.Op_Jump_Rel || oCmd == LECOpcodes.Op_Mark_Rel )
            {
                if( oCmd == LECOpcodes.Op_Jump_Rel )
                    oCmd = LECOpcodes.Op_Jump_Abs;
                else
                    oCmd = LECOpcodes.Op_Mark_Abs;

                x = x + poSession.sLastXDest;
                y = y + poSession.sLastYDest;
                z = z + poSession.sLastZDest;
            }

            if( oCmd == LECOpcodes.Op_Jump_RelEx || oCmd == LECOpcodes.Op_Mark_RelEx )
            {
                if( oCmd == LECOpcodes.Op_Jump_RelEx )
                    oCmd = LECOpcodes.Op_Jump_AbsEx;
                else
                    oCmd = LECOpcodes.Op_Mark_AbsEx;

                x = x + poSession.sLastXDest;
                y = y + poSession.sLastYDest;
                z = z + poSession.sLastZDest;
            }

            return;
        }

		//Truncate for Op_Jump_Abs (signed 16-bit integer)
		private bool AbsTruncate(double fromX, double fromY, ref double toX, ref double toY, ref AtObject oObject, ref string strErrorMsg)
		{
            // Keeps a move from (fromX, fromY) to (toX, toY) inside the signed 16-bit range.
            // Out-of-range values are clamped to 32767 or -32767 and the other coordinate is moved
            // along the line to match. True means the move can be emitted with the possibly
            // clipped target; false means it cannot be brought into range or an exception
            // occurred.
            try
            {
                double xOverride = toX;
                double yOverride = toY;
                double originalX, originalY;
                double deltaX, deltaY, tmpX, tmpY;
                originalX = toX;
                originalY = toY;
                bool xTruncFlag = false;
                bool yTruncFlag = false;
                bool xOvrFlag = false;
                bool yOvrFlag = false;
                // A start point out of range takes priority; the target is only checked when the
                // start is inside.
                if (fromX > 32767)
                {
                    xOverride = 32767;
                    xOvrFlag = true;
                }
                else if (fromX < -32768)
                {
                    xOverride = -32767;
                    xOvrFlag = true;
                }
                if (fromY > 32767)
                {
                    yOverride = 32767;
                    yOvrFlag = true;
                }
                else if (fromY < -32768)
                {
                    yOverride = -32767;
                    yOvrFlag = true;
                }
                if (false == xOvrFlag && false == yOvrFlag)
                {
                    if (toX > 32767)
                    {
                        xOverride = 32767;
                        xTruncFlag = true;
                    }
                    else if (toX < -32768)
                    {
                        xOverride = -32767;
                        xTruncFlag = true;
                    }
                    if (toY > 32767)
                    {
                        yOverride = 32767;
                        yTruncFlag = true;
                    }
                    else if (toY < -32768)
                    {
                        yOverride = -32767;
                        yTruncFlag = true;
                    }
                }
                // Any clipping sets a warning in strErrorMsg even though the method may still
                // return true.
                if (xTruncFlag || yTruncFlag || xOvrFlag || yOvrFlag)
                {
                    strErrorMsg = "WARNING: Image extends out of bounds and has been TRUNCATED. x=" + originalX + "y=" + originalY;
                    // Compute target coordinates based on overflow or truncation case
                    deltaX = toX - fromX;
                    deltaY = toY - fromY;
                    // Clipping x moves y to where the line crosses the clamp value. From (0, 0) to
                    // (40000, 20000), x clamps to 32767 and y becomes 32767 × (20000 / 40000) =
                    // 16383.5, so the target becomes (32767, 16383.5).
                    if (xTruncFlag || xOvrFlag)
                    {
                        tmpX = xOverride - fromX;
                        if (0 != deltaX)
                        {
                            yOverride = tmpX * (deltaY / deltaX) + fromY;
                        }
                    }
                    // Clipping y moves x the same way using the slope; when the line is vertical
                    // or horizontal, x is left as it was.
                    if (yTruncFlag || yOvrFlag)
                    {
                        tmpY = yOverride - fromY;
                        if (0 != deltaX && 0 != deltaY)
                        {
                            xOverride = tmpY / (deltaY / deltaX) + fromX;
                        }
                    }
                    // If the second pass still exceeds bounds then this is a problem!
                    if ((xOverride > 32767) || (xOverride < -32768) || (yOverride > 32767) || (yOverride < -32768))
                    {
                        return false;
                    }
                    // When the start was out of range, a Jump_Abs to the clamped point is added
                    // and the check is repeated from there. From (40000, 0) to (0, 0), the jump
                    // goes to (32767, 0) and the second call finds the rest in range.
                    if (xOvrFlag || yOvrFlag)
                    {
                        string[] pstrParams = null;
                        AtCommand command;
                        // The template gives a three-value array whose first two entries are then
                        // replaced with the clamped x and y.
                        XmlHelper.getElementParams(ref pstrParams, "1,1,0", 3);
                        pstrParams[0] = Convert.ToInt16(xOverride).ToString(); // X
                        pstrParams[1] = Convert.ToInt16(yOverride).ToString(); // Y	
                        command = new AtCommand(LECOpcodes.Op_Jump_Abs, pstrParams);
                        oObject.Add(command);
                        return AbsTruncate(xOverride, yOverride, ref toX, ref toY, ref oObject, ref strErrorMsg);
                    }
                    toX = xOverride;
                    toY = yOverride;
                    return true;
                }
            }
            catch (Exception e)
            {
                strErrorMsg = e.Message;
                return false;
            }
			return true;
		}

        //Truncate for Op_Jump_AbsEx (signed 32-bit integer)
        private bool AbsTruncateEx(double fromX, double fromY, ref double toX, ref double toY, ref AtObject oObject, ref string strErrorMsg)
        {
            // Same clipping as AbsTruncate but against the signed 32-bit range, clamping to
            // Int32.MaxValue or Int32.MinValue + 1 and adding Jump_AbsEx commands when the start
            // is out of range.
            try
            {
                double xOverride = toX;
                double yOverride = toY;
                double originalX, originalY;
                double deltaX, deltaY, tmpX, tmpY;
                originalX = toX;
                originalY = toY;

                bool xTruncFlag = false;
                bool yTruncFlag = false;
                bool xOvrFlag = false;
                bool yOvrFlag = false;

                if (fromX > Int32.MaxValue)
                {
                    xOverride = Int32.MaxValue; 
                    xOvrFlag = true;
                }
                else if (fromX < Int32.MinValue)
                {
                    xOverride = Int32.MinValue+1;
                    xOvrFlag = true;
                }
                if (fromY > Int32.MaxValue)
                {
                    yOverride = Int32.MaxValue; 
                    yOvrFlag = true;
                }
                else if (fromY < Int32.MinValue)
                {
                    yOverride = Int32.MinValue+1;
                    yOvrFlag = true;
                }
                if (false == xOvrFlag && false == yOvrFlag)
                {
                    if (toX > Int32.MaxValue)
                    {
                        xOverride = Int32.MaxValue;
                        xTruncFlag = true;
                    }
                    else if (toX < Int32.MinValue)
                    {
                        xOverride = Int32.MinValue+1;
                        xTruncFlag = true;
                    }
                    if (toY > Int32.MaxValue)
                    {
                        yOverride = Int32.MaxValue;
                        yTruncFlag = true;
                    }
                    else if (toY < Int32.MinValue)
                    {
                        yOverride = Int32.MinValue+1;
                        yTruncFlag = true;
                    }
                }
                if (xTruncFlag || yTruncFlag || xOvrFlag || yOvrFlag)
                {
                    strErrorMsg = "WARNING: Image extends out of bounds and has been TRUNCATED. x=" + originalX + "y=" + originalY;
                    // Compute target coordinates based on overflow or truncation case
                    deltaX = toX - fromX;
                    deltaY = toY - fromY;
                    if (xTruncFlag || xOvrFlag)
                    {
                        tmpX = xOverride - fromX;
                        if (0 != deltaX)
                        {
                            yOverride = tmpX * (deltaY / deltaX) + fromY;
                        }
                    }
                    if (yTruncFlag || yOvrFlag)
                    {
                        tmpY = yOverride - fromY;
                        if (0 != deltaX && 0 != deltaY)
                        {
                            xOverride = tmpY / (deltaY / deltaX) + fromX;
                        }
                    }
                    // If the second pass still exceeds bounds then this is a problem!
                    if ((xOverride > Int32.MaxValue) || (xOverride < Int32.MinValue) || (yOverride > Int32.MaxValue) || (yOverride < Int32.MinValue))
                    {
                        return false;
                    }
                    if (xOvrFlag || yOvrFlag)
                    {
                        string[] pstrParams = null;
                        AtCommand command;
                        XmlHelper.getElementParams(ref pstrParams, "1,1,0", 3);
                        pstrParams[0] = Convert.ToInt32(xOverride).ToString(); // X
                        pstrParams[1] = Convert.ToInt32(yOverride).ToString(); // Y	
                        command = new AtCommand(LECOpcodes.Op_Jump_AbsEx, pstrParams);
                        oObject.Add(command);
                        return AbsTruncateEx(xOverride, yOverride, ref toX, ref toY, ref oObject, ref strErrorMsg);
                    }
                    toX = xOverride;
                    toY = yOverride;
                    return true;
                }
            }
            catch (Exception e)
            {
                strErrorMsg = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Parses a complete job document held in a string, using the first opcode table, and adds
        /// everything inside the Data element as one AtObject. Returns false with strErrorMsg set
        /// at the first unrecognized data type, opcode or parameter count.
        /// </summary>
        public bool FromXML(string pstrData, out string strErrorMsg)
        {
            strErrorMsg = "";

            StringReader 	sr = new StringReader(pstrData);
            XmlTextReader	xmlRead = new XmlTextReader(sr);

            // The new object takes the session's MarkJump parameters by reference.
            AtObject 		oObject = new AtObject(ref poSession.oMarkJumpParams);
            AtCommand 		command = null;
            bool 			bInData = false;

            bool bReadMoreXml = xmlRead.Read();
            while (bReadMoreXml)
            {
                if (xmlRead.NodeType == XmlNodeType.Element)
                {
                    // The Data element name is matched case-sensitively; its type attribute must
                    // be exactly "JobData" or "LoopJobData", and a missing attribute fails like
                    // any other value.
                    if (String.Compare(xmlRead.Name, "Data", false) == 0)
                    {
                        if (String.Compare(xmlRead.GetAttribute("type"), "JobData", false) == 0)
                        {
                            bInData = true;
                        }
                        else if (String.Compare(xmlRead.GetAttribute("type"), "LoopJobData", false) == 0)
                        {
                            // LoopJobData starts the object with a Goto_Loop command whose three
                            // parameters come from a template, the second replaced by the loops
                            // attribute when present; the jump distance is appended after parsing
                            // ends.
                            string[] Params = null;
                            XmlHelper.getElementParams(ref Params, "1.0 loopJOBdata,1,false", 3);
                            if (xmlRead.GetAttribute("loops") != null)
                            {
                                Params[1] = xmlRead.GetAttribute("loops");
                            }
                            command = new AtCommand(LECOpcodes.Op_Goto_Loop, Params);
                            oObject.Add(command);
                            bInData = true;
                        }
                        else
                        {
                            strErrorMsg = "Unrecognized Data Type.";
                            xmlRead.Close();
                            sr.Close();
                            return false;
                        }
                    }
                    else if (bInData)
                    {
                        // Elements read before the Data element are ignored. A set element is
                        // looked up by "Set" plus its id attribute, so id "Foo" looks up "SetFoo".
                        string strName = xmlRead.Name;
                        if (String.Compare(strName, "set", true) == 0)
                        {
                            strName = "Set" + xmlRead.GetAttribute("id");
                        }

                        LECOpcodes oCmd = AtCommand.ToOpcode(strName);

                        if (oCmd == LECOpcodes.Opcode_Invalid)
                        {
                            strErrorMsg = "Invalid opcode " + strName;
                            xmlRead.Close();
                            sr.Close();
                            return false;
                        }

                        // Special case, DrawList format is different from others
                        if (oCmd == LECOpcodes.Op_Draw_List)
                        {
							// Draw elements are always rejected with the message below.
							bool bDone = false;
							if(false ==  bDone)
							{
								strErrorMsg = "Draw command has been Obsoleted. \nUse Segment construct instead.";
								return false;
							}                        
							if (!DrawListFromXML(oCmd, ref xmlRead, ref oObject))
                            {
                                strErrorMsg = "Invalid DrawList format.";
                                xmlRead.Close();
                                sr.Close();
                                return false;
                            }
                        }
                        // Special case, Wobble format is differnt from the others
                        else if (oCmd == LECOpcodes.Op_Wobble_List)
                        {
                            if (!WobbleFromXML(oCmd, ref xmlRead, ref oObject))
                            {
                                strErrorMsg = "Invalid Wobble format";
                                xmlRead.Close();
                                sr.Close();
                                return false;
                            }
                        }
                        else
                        {
                            // Reads forward to the element's first text node, or to its end tag
                            // when it has none, and splits that text into at most uiMaxParams
                            // values.
                            uint uiMaxParams = AtCommand.ParameterCount(oCmd);
                            uint uiMinParams = AtCommand.ParameterMinCount(oCmd);
                            string[] pstrParams = null;

                            if (uiMaxParams != 0 || uiMinParams != 0)
                            {
                                while (xmlRead.Read())
                                {
                                    if (xmlRead.NodeType == XmlNodeType.Text)
                                    {
                                        XmlHelper.getElementParams(ref pstrParams, xmlRead.Value, uiMaxParams);
                                        break;
                                    }
                                    else if (xmlRead.NodeType == XmlNodeType.EndElement)
                                    {
                                        break;
                                    }
                                }
                            }

                            // An element without text becomes a command without parameters,
                            // whatever its minimum count.
                            if (pstrParams == null)
                            {
                                command = new AtCommand(oCmd);
                                oObject.Add(command);
                            }
                            else
                            {
                                if (pstrParams.Length < uiMinParams || pstrParams.Length > uiMaxParams)
                                {
                                    strErrorMsg = "Invalid number of parameters in opcode " + strName;
                                    xmlRead.Close();
                                    sr.Close();
                                    return false;
                                }

                                // Last Destination Code
                                if (LECOpcodes.Op_Jump_Abs == oCmd || LECOpcodes.Op_Mark_Abs == oCmd)
                                {
                                    // In this overload the last destination is taken straight from
                                    // the parameters, without unit conversion or transformation.
                                    poSession.sLastXDest = Convert.ToDouble(pstrParams[0].Replace(',', '.'), this.usCulture);
                                    poSession.sLastYDest = Convert.ToDouble(pstrParams[1].Replace(',', '.'), this.usCulture);
                                    poSession.sLastZDest = 0;
                                    if (pstrParams.Length > 2)
                                    {
                                        poSession.sLastZDest = Convert.ToDouble(pstrParams[2].Replace(',', '.'), this.usCulture);
                                    }
                                }

                                 // handle OpLaser On/Off.
                                if ((LECOpcodes.Op_LaserOff_Delay == oCmd || LECOpcodes.Op_LaserOn_Delay == oCmd) && 1 == pstrParams.Length)
                                {
                                    // A single parameter is a speed in bits per second. With a
                                    // step time set, the period is that time and the size is speed
                                    // / 1,000,000 × time truncated, so 500000 with a time of 10
                                    // gives period 10 and size 5. With no step time, period and
                                    // size come from calc_best_step_values.
                                    float fSpeed = Convert.ToSingle(pstrParams[0].Replace(',', '.'), this.usCulture);
                                    long stepTime = poSession.oMarkJumpParams.JumpStepTime;
                                    if (LECOpcodes.Op_LaserOn_Delay == oCmd)
                                    {
                                        stepTime = poSession.oMarkJumpParams.MarkStepTime;
                                    }
                                    if (0 != stepTime)
                                    {
                                        pstrParams = new string[2];
                                        pstrParams[0] = stepTime.ToString();
                                        pstrParams[1] = ((long)(fSpeed / 1000000f * stepTime)).ToString();
                                    }
                                    else
                                    {
                                        calc_best_step_values(fSpeed, out pstrParams);
                                    }

                                    if (LECOpcodes.Op_LaserOn_Delay == oCmd)
                                    {
                                        poSession.oMarkJumpParams.MarkStepPeriod = Convert.ToUInt32(pstrParams[0]);
                                        poSession.oMarkJumpParams.MarkStepSize = Convert.ToUInt32(pstrParams[1]);
                                    }
                                    else
                                    {
                                        poSession.oMarkJumpParams.JumpStepPeriod = Convert.ToUInt32(pstrParams[0]);
                                        poSession.oMarkJumpParams.JumpStepSize = Convert.ToUInt32(pstrParams[1]);
                                    }
                                }

                                // Runs for both forms; after the one-parameter form, pstrParams
                                // already holds the computed period and size.
                                if (oCmd == LECOpcodes.Op_LaserOn_Delay)
                                {
                                    poSession.oMarkJumpParams.MarkStepPeriod = Convert.ToUInt32(pstrParams[0]);
                                    poSession.oMarkJumpParams.MarkStepSize = Convert.ToUInt32(pstrParams[1]);
                                }
                                else if (oCmd == LECOpcodes.Op_LaserOff_Delay)
                                {
                                    poSession.oMarkJumpParams.JumpStepPeriod = Convert.ToUInt32(pstrParams[0]);
                                    poSession.oMarkJumpParams.JumpStepSize = Convert.ToUInt32(pstrParams[1]);
                                }

                                // The angle is rounded down to 0, 90, 180 or 270, so 200 becomes
                                // 180 and 400 becomes 270. Convert.ToUInt16 throws for values
                                // outside 0 to 65535.
                                if (LECOpcodes.Op_SetSpinSpeed == oCmd)
                                {
                                    int i = (int)Convert.ToUInt16(pstrParams[0]);
                                    if (i < 0)
                                    {
                                        i = 360 - i;
                                    }
                                    if (i >= 270)
                                    {
                                        i = 270;
                                    }
                                    else if (i >= 180)
                                    {
                                        i = 180;
                                    }
                                    else if (i >= 90)
                                    {
                                        i = 90;
                                    }

                                    else i = 0;

                                    pstrParams[0] = i.ToString();

                                }
                                else if (LECOpcodes.Op_StepXSize == oCmd || LECOpcodes.Op_StepYSize == oCmd)
                                {
                                    // When the firmware version text does not start with "1", or
                                    // starts with "155", values above 1000 are divided by 1024
                                    // with integer division, so 5000 becomes 4.
                                    if (!FPGAFirmwareVersion.StartsWith("1")
                                        || FPGAFirmwareVersion.StartsWith("155"))
                                    {
                                        if (Convert.ToUInt16(pstrParams[0]) > 1000)
                                        {
                                            uint newValue = (uint)(Convert.ToUInt16(pstrParams[0]) / 1024);
                                            pstrParams[0] = newValue.ToString();
                                        }
                                    }
                                }

								command = new AtCommand(oCmd, pstrParams);
								oObject.Add(command);
							}
                        }
                    }
                }

				bReadMoreXml = xmlRead.Read();
			}

			// For a looping job, the jump distance oObject.Size - 8 - 140 is appended to the
			// leading Goto_Loop as two shorts, low half first: a size of 1000 gives 852 and 0. The
			// size is read before these two values are added.
			if(null != command && ((AtCommand) oObject[0]).Opcode == LECOpcodes.Op_Goto_Loop)
			{
				AtCommand LoopCommand = (AtCommand) oObject[0];
				int jumpTo = oObject.Size-8-140;
				short parameter = (short)(jumpTo&0xFFFF);
				LoopCommand.Parameters.Add(parameter);
				parameter = (short)((((uint)(jumpTo&0xFFFF0000))>>16));
				LoopCommand.Parameters.Add(parameter);
			}

			// Each successful call adds exactly one AtObject to the job.
			Add(oObject);

            xmlRead.Close();
            sr.Close();
            return true;
        }

        /// <summary>
        /// Parses one segment, sequence or block of unsegmented commands from a reader shared
        /// across calls and adds it as one AtObject. iSegmentCount carries state between calls: 0
        /// or more on entry means the Data element was already read, -1 on return means the reader
        /// ran out, and -2 means this call produced nothing. Setting and transform elements change
        /// the session instead of emitting commands.
        /// </summary>
        public bool FromXML(ref XmlTextReader xmlRead, ref int iSegmentCount, out string strErrorMsg)
        {
            strErrorMsg = "";

            AtObject 		oObject = new AtObject(ref poSession.oMarkJumpParams);
            bool 			bInData = false;
            bool 			bInSegment = false;
            bool 			bNonSegmentData = false;
            AtCommand 		oLoopCommand = null;

            // A nonnegative count means an earlier call already passed the Data element, so
            // parsing starts inside it.
            if (iSegmentCount >= 0)
            {
                bInData = true;
            }

            bool bReadMoreXml = xmlRead.Read();
            while (bReadMoreXml)
            {
                if (xmlRead.NodeType == XmlNodeType.Element)
                {
                    if (String.Compare(xmlRead.Name, "Data", false) == 0)
                    {
                        if (String.Compare(xmlRead.GetAttribute("type"), "JobData", false) == 0)
                        {
                            bInData = true;
                        }
                        else if (String.Compare(xmlRead.GetAttribute("type"), "LoopJobData", false) == 0)
                        {
                            strErrorMsg = "Error: LoopJobData is not supported in XML rev 2.0.";
                            return false;
                        }
                        else
                        {
                            strErrorMsg = "Unrecognized Data Type.";
                            return false;
                        }
                    }
                    else if (bInData)
                    {
                        string strName = xmlRead.Name;

                        if (String.Compare(strName, "segment", true) == 0)
                        {
                            // The count goes up by two from -1 and by one otherwise, so the first
                            // segment is numbered 1 whether the caller passed -1 or 0.
                            if (iSegmentCount == -1)
                            {
                                iSegmentCount = iSegmentCount + 1;
                            }
                            iSegmentCount = iSegmentCount + 1;

                            // Commands outside any segment earlier in this call cannot be followed
                            // by a segment.
                            if (bNonSegmentData)
                            {
                                strErrorMsg = "Error: mixing non-segment data with segment data in XML rev 2.0.";
                                return false;
                            }
                            bInSegment = true;

                            string[] pstrSegmentParams = null;
                            // The template supplies the segment number, 1 and "false" as defaults,
                            // replaced by the id, iterations and deferred attributes when present.
                            XmlHelper.getElementParams(ref pstrSegmentParams, iSegmentCount.ToString() + ",1,false", 3);
                            if (xmlRead.GetAttribute("id") != null)
                            {
                                pstrSegmentParams[0] = xmlRead.GetAttribute("id");
                            }
                            if (xmlRead.GetAttribute("iterations") != null)
                            {
                                pstrSegmentParams[1] = xmlRead.GetAttribute("iterations");
                            }
                            if (xmlRead.GetAttribute("deferred") != null)
                            {
                                pstrSegmentParams[2] = xmlRead.GetAttribute("deferred");
                            }
                            oLoopCommand = new AtCommand(LECOpcodes.Op_Goto_Loop, pstrSegmentParams);
                            oObject.Add(oLoopCommand);
                            // The reader is advanced here because continue skips the read at the
                            // bottom of the loop.
                            bReadMoreXml = xmlRead.Read();
                            continue;
                        }

                        // A sequence opens like a segment but adds a Begin_Sequence command whose
                        // single parameter defaults to "0" or takes the iterations attribute; it
                        // raises the count by one and does no mixing check.
                        if (String.Compare(strName, "sequence", true) == 0)
                        {
                            bInSegment = true;
                            iSegmentCount = iSegmentCount + 1;

                            string[] pstrSequenceParams = null;
                            XmlHelper.getElementParams(ref pstrSequenceParams, "0", 1);
                            if (xmlRead.GetAttribute("iterations") != null)
                            {
                                pstrSequenceParams[0] = xmlRead.GetAttribute("iterations");
                            }
                            AtCommand oSequenceCommand = new AtCommand(LECOpcodes.Op_Begin_Sequence, pstrSequenceParams);
                            oObject.Add(oSequenceCommand);
                            bReadMoreXml = xmlRead.Read();
                            continue;
                        }

                        if (String.Compare(strName, "set", true) == 0)
                        {
                            strName = "Set" + xmlRead.GetAttribute("id");
                        }

                        // Elements here are looked up in the second opcode table.
                        LECOpcodes oCmd = AtCommand.ToOpcode2(strName);

                        // Marked before the opcode is validated; SetEndOfList is the only element
                        // allowed outside a segment without blocking later segments.
                        if (!bInSegment && oCmd != LECOpcodes.Op_SetEndOfList)
                        {
                            bNonSegmentData = true;
                        }

                        if (oCmd == LECOpcodes.Opcode_Invalid)
                        {
                            strErrorMsg = "Invalid opcode " + strName;
                            return false;
                        }

                        // Special case, DrawList format is different from others
                        if (oCmd == LECOpcodes.Op_Draw_List)
                        {
							// As in the string overload, Draw elements are always rejected.
							bool bDone = false;
							if(false ==  bDone)
							{
								strErrorMsg = "Draw command has been Obsoleted. \nUse Segment construct instead.";
								return false;
							}
                            if (DrawListFromXML(oCmd, ref xmlRead, ref oObject))
                            {
                                continue;
                            }
                            strErrorMsg = "Invalid DrawList format.";
                            return false;
                        }

                        // Special case, Wobble format is differnt from the others
                        if (oCmd == LECOpcodes.Op_Wobble_List)
                        {
                            // On success each special parser leaves the reader on its own closing
                            // tag; continue skips the read at the bottom, so the next pass looks
                            // at that tag, which only matters if it is a segment or sequence end.
                            if (WobbleFromXML(oCmd, ref xmlRead, ref oObject))
                            {
                                continue;
                            }
                            strErrorMsg = "Invalid Wobble format";
                            return false;
                        }

                        if (oCmd == LECOpcodes.Op_Raster_Line)
                        {
                            // RasterFromXML returns its error through strErrorMsg, so failure
                            // needs no message here.
                            if (RasterFromXML(oCmd, ref xmlRead, ref oObject, out strErrorMsg))
                            {
                                continue;
                            }
                            return false;
                        }

                        if (oCmd == LECOpcodes.Op_SetPixelMap)
                        {
                            // Pixel maps go into the session and add no command.
                            if (PixelMapsFromXML(oCmd, ref xmlRead, ref oObject, out strErrorMsg))
                            {
                                continue;
                            }
                            return false;
                        }

                        if (oCmd == LECOpcodes.Op_Mark_ListAbs || oCmd == LECOpcodes.Op_Mark_ListAbsEx
                            || oCmd == LECOpcodes.Op_Jump_ListAbs || oCmd == LECOpcodes.Op_Jump_ListAbsEx)
                        {
                            if (JumpMarkListFromXML(oCmd, ref xmlRead, ref oObject, out strErrorMsg))
                            {
                                continue;
                            }
                            return false;
                        }

                        if (oCmd == LECOpcodes.Op_JumpAndFire_List)
                        {
                            if (JumpAndFireListFromXML(oCmd, ref xmlRead, ref oObject, out strErrorMsg))
                            {
                                continue;
                            }
                            return false;
                        }

                        uint uiMaxParams = AtCommand.ParameterCount(oCmd);
                        uint uiMinParams = AtCommand.ParameterMinCount(oCmd);
                        string[] pstrParams = null;

                        // Same text-reading rule as the string overload: the first text node, or
                        // nothing when the end tag comes first.
                        if (uiMaxParams != 0 || uiMinParams != 0)
                        {
                            while (xmlRead.Read())
                            {
                                if (xmlRead.NodeType == XmlNodeType.Text)
                                {
                                    XmlHelper.getElementParams(ref pstrParams, xmlRead.Value, uiMaxParams);
                                    break;
                                }
                                else if (xmlRead.NodeType == XmlNodeType.EndElement)
                                {
                                    break;
                                }
                            }
                        }

                        if (pstrParams == null)
                        {
                            AtCommand oEmptyCommand = new AtCommand(oCmd);
                            oObject.Add(oEmptyCommand);
                        }
                        else
                        {
                            if (pstrParams.Length < uiMinParams || pstrParams.Length > uiMaxParams)
                            {
                                strErrorMsg = "Invalid number of parameters in opcode " + strName;
                                return false;
                            }

                            // Session settings, no command is generated for them
                            if (oCmd == LECOpcodes.Op_SetRasterMode)
                            {
                                // Setting elements change the session and emit no command;
                                // continue leaves the reader on the text node, which the next pass
                                // skips. Later elements see the new values, so settings must come
                                // before the moves they should affect.
                                poSession.usRasterMode = Convert.ToUInt16(pstrParams[0]);
                                continue;
                            }
                            if (oCmd == LECOpcodes.Op_SetRasterParam)
                            {
                                poSession.dRasterParam = Convert.ToDouble(pstrParams[0].Replace(',', '.'), this.usCulture);
                                poSession.bRasterParamSet = true;
                                continue;
                            }
                            if (oCmd == LECOpcodes.Op_SetUnits)
                            {
                                // Unit conversions later in this call and in later calls use the
                                // new code.
                                poSession.oMarkJumpParams.Units = Convert.ToInt16(pstrParams[0]);
                                continue;
                            }
                            if (oCmd == LECOpcodes.Op_SetXYCalFactor)
                            {
                                poSession.oMarkJumpParams.dXYCalFactor = Convert.ToDouble(pstrParams[0].Replace(',', '.'), this.usCulture);
                                continue;
                            }
                            if (oCmd == LECOpcodes.Op_SetZCalFactor)
                            {
                                poSession.oMarkJumpParams.dZCalFactor = Convert.ToDouble(pstrParams[0].Replace(',', '.'), this.usCulture);
                                continue;
                            }
                            if (oCmd == LECOpcodes.Op_SetMarkStepTime)
                            {
                                poSession.oMarkJumpParams.MarkStepTime = Convert.ToInt32(pstrParams[0]);
                                continue;
                            }
                            if (oCmd == LECOpcodes.Op_SetJumpStepTime)
                            {
                                poSession.oMarkJumpParams.JumpStepTime = Convert.ToInt32(pstrParams[0]);
                                continue;
                            }
                            if (oCmd == LECOpcodes.Op_SetSpeedLimits)
                            {
                                poSession.oMarkJumpParams.MaxUpdateInterval = Convert.ToInt32(pstrParams[0]);
                                poSession.oMarkJumpParams.MaxSpeedError = Convert.ToInt32(pstrParams[1]);
                                continue;
                            }
                            if (oCmd == LECOpcodes.Op_SetOrigin)
                            {
                                poSession.oMarkJumpParams.dOriginX = Convert.ToDouble(pstrParams[0].Replace(',', '.'), this.usCulture);
                                poSession.oMarkJumpParams.dOriginY = Convert.ToDouble(pstrParams[1].Replace(',', '.'), this.usCulture);
                                poSession.oMarkJumpParams.dOriginZ = 0;
                                if (pstrParams.Length > 2)
                                {
                                    poSession.oMarkJumpParams.dOriginZ = Convert.ToDouble(pstrParams[2].Replace(',', '.'), this.usCulture);
                                }
                                continue;
                            }
                            if (oCmd == LECOpcodes.Op_SetOffset)
                            {
                                poSession.oMarkJumpParams.dOffsetX = Convert.ToDouble(pstrParams[0].Replace(',', '.'), this.usCulture);
                                poSession.oMarkJumpParams.dOffsetY = Convert.ToDouble(pstrParams[1].Replace(',', '.'), this.usCulture);
                                poSession.oMarkJumpParams.dOffsetZ = 0;
                                if (pstrParams.Length > 2)
                                {
                                    poSession.oMarkJumpParams.dOffsetZ = Convert.ToDouble(pstrParams[2].Replace(',', '.'), this.usCulture);
                                }
                                // Offsets are converted to bits when read, with the units and XY
                                // factor in force at that moment, while origin values are stored
                                // as given; SetUnits and SetXYCalFactor must come first to affect
                                // an offset.
                                ConvertUnitsToBits(ref poSession.oMarkJumpParams.dOffsetX, ref poSession.oMarkJumpParams.dOffsetY, ref poSession.oMarkJumpParams.dOffsetZ);
                                continue;
                            }
                            if (oCmd == LECOpcodes.Op_SetMatrix)
                            {
                                poSession.oMarkJumpParams.dfMatrix11 = Convert.ToDouble(pstrParams[0].Replace(',', '.'), this.usCulture);
                                poSession.oMarkJumpParams.dfMatrix12 = Convert.ToDouble(pstrParams[1].Replace(',', '.'), this.usCulture);
                                poSession.oMarkJumpParams.dfMatrix21 = Convert.ToDouble(pstrParams[2].Replace(',', '.'), this.usCulture);
                                poSession.oMarkJumpParams.dfMatrix22 = Convert.ToDouble(pstrParams[3].Replace(',', '.'), this.usCulture);
                                continue;
                            }

                            // A move is converted to bits, made absolute, recorded as the last
                            // destination before transformation, then transformed together with
                            // the previous destination and clipped to 16 bits.
                            if (oCmd == LECOpcodes.Op_Jump_Rel || oCmd == LECOpcodes.Op_Mark_Rel
                                || oCmd == LECOpcodes.Op_Jump_Abs || oCmd == LECOpcodes.Op_Mark_Abs)
                            {
                                double x = Convert.ToDouble(pstrParams[0].Replace(',', '.'), this.usCulture);
                                double y = Convert.ToDouble(pstrParams[1].Replace(',', '.'), this.usCulture);
                                double z = 0;
                                if (pstrParams.Length > 2)
                                {
                                    z = Convert.ToDouble(pstrParams[2].Replace(',', '.'), this.usCulture);
                                }
                                ConvertUnitsToBits(ref x, ref y, ref z);
                                RelativeToAbsolutes(ref oCmd, ref x, ref y, ref z);

                                double lastx = poSession.sLastXDest;
                                double lasty = poSession.sLastYDest;
                                double lastz = poSession.sLastZDest;
                                poSession.sLastXDest = x;
                                poSession.sLastYDest = y;
                                poSession.sLastZDest = z;
                                ScaleRotateOffset(ref lastx, ref lasty, ref lastz);
                                ScaleRotateOffset(ref x, ref y, ref z);
                                // A move that cannot be clipped is dropped and parsing goes on; a
                                // clipping warning left in strErrorMsg survives even when the
                                // method later returns true.
                                if (false == AbsTruncate(lastx, lasty, ref x, ref y, ref oObject, ref strErrorMsg))
                                {
                                    continue;
                                }
                                // Convert.ToInt16 rounds ties to even, so 2.5 becomes 2; z is not
                                // clipped, so a z outside the 16-bit range throws
                                // OverflowException out of this method.
                                pstrParams[0] = Convert.ToInt16(x).ToString(); // X
                                pstrParams[1] = Convert.ToInt16(y).ToString(); // Y
                                if (pstrParams.Length > 2)
                                {
                                    pstrParams[2] = Convert.ToInt16(z).ToString(); // Z
                                }
                            }
                            else if (oCmd == LECOpcodes.Op_Jump_AbsEx || oCmd == LECOpcodes.Op_Mark_AbsEx
                                || oCmd == LECOpcodes.Op_Jump_RelEx || oCmd == LECOpcodes.Op_Mark_RelEx)
                            {
                                // Same steps as the 16-bit moves, clipped against the 32-bit range
                                // by AbsTruncateEx and written with Convert.ToInt32.
                                double x = Convert.ToDouble(pstrParams[0].Replace(',', '.'), this.usCulture);
                                double y = Convert.ToDouble(pstrParams[1].Replace(',', '.'), this.usCulture);
                                double z = 0;
                                if (pstrParams.Length > 2)
                                {
                                    z = Convert.ToDouble(pstrParams[2].Replace(',', '.'), this.usCulture);
                                }
                                ConvertUnitsToBits(ref x, ref y, ref z);
                                RelativeToAbsolutes(ref oCmd, ref x, ref y, ref z);

                                double lastx = poSession.sLastXDest;
                                double lasty = poSession.sLastYDest;
                                double lastz = poSession.sLastZDest;
                                poSession.sLastXDest = x;
                                poSession.sLastYDest = y;
                                poSession.sLastZDest = z;
                                ScaleRotateOffset(ref lastx, ref lasty, ref lastz);
                                ScaleRotateOffset(ref x, ref y, ref z);
                                if (false == AbsTruncateEx(lastx, lasty, ref x, ref y, ref oObject, ref strErrorMsg))
                                {
                                    continue;
                                }
                                pstrParams[0] = Convert.ToInt32(x).ToString(); // X
                                pstrParams[1] = Convert.ToInt32(y).ToString(); // Y
                                if (pstrParams.Length > 2)
                                {
                                    pstrParams[2] = Convert.ToInt32(z).ToString(); // Z
                                }
                            }
                            // handle OpLaser On/Off.
                            else if ((LECOpcodes.Op_LaserOff_Delay == oCmd || LECOpcodes.Op_LaserOn_Delay == oCmd) && 1 == pstrParams.Length)
                            {
                                // Unlike the string overload, the speed is converted from units to
                                // bits before the step pair is worked out. With unit code 1 and an
                                // XY factor of 1000, a speed of 100 becomes 100000 bits/s, and a
                                // step time of 20 gives size 0.1 × 20 = 2.
                                long stepTime = poSession.oMarkJumpParams.JumpStepTime;
                                if (LECOpcodes.Op_LaserOn_Delay == oCmd)
                                {
                                    stepTime = poSession.oMarkJumpParams.MarkStepTime;
                                }
                                double dSpeed = Convert.ToDouble(pstrParams[0].Replace(',', '.'), this.usCulture);
                                ConvertUnitsToBits(ref dSpeed);
                                float fSpeed = (float)dSpeed;
                                if (0 != stepTime)
                                {
                                    pstrParams = new string[2];
                                    pstrParams[0] = stepTime.ToString();
                                    pstrParams[1] = ((long)(fSpeed / 1000000f * stepTime)).ToString();
                                }
                                else
                                {
                                    calc_best_step_values(fSpeed, out pstrParams);
                                }
                                // A computed step size of 0 is raised to 1.
                                if (pstrParams[1] == "0")
                                {
                                    pstrParams[1] = "1";
                                }

                                if (LECOpcodes.Op_LaserOn_Delay == oCmd)
                                {
                                    poSession.oMarkJumpParams.MarkStepPeriod = Convert.ToUInt32(pstrParams[0]);
                                    poSession.oMarkJumpParams.MarkStepSize = Convert.ToUInt32(pstrParams[1]);
                                }
                                else
                                {
                                    poSession.oMarkJumpParams.JumpStepPeriod = Convert.ToUInt32(pstrParams[0]);
                                    poSession.oMarkJumpParams.JumpStepSize = Convert.ToUInt32(pstrParams[1]);
                                }
                            }
                            else if (oCmd == LECOpcodes.Op_LaserOn_Delay)
                            {
                                poSession.oMarkJumpParams.MarkStepPeriod = Convert.ToUInt32(pstrParams[0]);
                                poSession.oMarkJumpParams.MarkStepSize = Convert.ToUInt32(pstrParams[1]);
                            }
                            else if (oCmd == LECOpcodes.Op_LaserOff_Delay)
                            {
                                poSession.oMarkJumpParams.JumpStepPeriod = Convert.ToUInt32(pstrParams[0]);
                                poSession.oMarkJumpParams.JumpStepSize = Convert.ToUInt32(pstrParams[1]);
                            }
                            else if (oCmd == LECOpcodes.Op_Set_Displacement)
                            {
                                // Displacements are converted to bits only; no transform or
                                // clipping is applied.
                                double x = Convert.ToDouble(pstrParams[0].Replace(',', '.'), this.usCulture);
                                double y = Convert.ToDouble(pstrParams[1].Replace(',', '.'), this.usCulture);
                                double z = 0;
                                if (pstrParams.Length > 2)
                                {
                                    z = Convert.ToDouble(pstrParams[2].Replace(',', '.'), this.usCulture);
                                }
                                ConvertUnitsToBits(ref x, ref y, ref z);
                                pstrParams[0] = Convert.ToInt16(x).ToString();
                                pstrParams[1] = Convert.ToInt16(y).ToString();
                                if (pstrParams.Length > 2)
                                {
                                    pstrParams[2] = Convert.ToInt16(z).ToString();
                                }
                            }
                            else if (LECOpcodes.Op_SetSpinSpeed == oCmd)
                            {
                                int i = (int)Convert.ToUInt16(pstrParams[0]);
                                if (i < 0)
                                {
                                    i = 360 - i;
                                }
                                if (i >= 270)
                                {
                                    i = 270;
                                }
                                else if (i >= 180)
                                {
                                    i = 180;
                                }
                                else if (i >= 90)
                                {
                                    i = 90;
                                }

                                else i = 0;

                                pstrParams[0] = i.ToString();
                            }
                            else if (oCmd == LECOpcodes.Op_StartList_1)
                            {
                                // Checks come first: sizes must lie in 0 to 1, periods must be at
                                // most 20000, and the stop period must be strictly above the start
                                // period.
                                UInt16 startStepPeriod = Convert.ToUInt16(pstrParams[0]);
                                UInt16 stopStepPeriod = Convert.ToUInt16(pstrParams[1]);
                                float startStepSize = Convert.ToSingle(pstrParams[2].Replace(',', '.'), this.usCulture);
                                float stopStepSize = Convert.ToSingle(pstrParams[3].Replace(',', '.'), this.usCulture);
                                if (stopStepSize > 1.0 || stopStepSize < 0 ||
                                    startStepSize > 1.0 || startStepSize < 0 ||
                                    stopStepPeriod > 20000 || startStepPeriod > 20000)
                                {
                                    strErrorMsg = "Invalid parameter. Parameters out of range in opcode " + strName;
                                    return false;
                                }
                                if (stopStepPeriod - startStepPeriod == 0)
                                {
                                    strErrorMsg = "Invalid parameter. Min and Max frequency can not be the same value in opcode" + strName;
                                    return false;
                                }
                                if (stopStepPeriod < startStepPeriod)
                                {
                                    strErrorMsg = "Invalid parameter. Min frequency can not be greater than Max frequency in opcode" + strName;
                                    return false;
                                }
                                // Step size becomes a linear function of step period, written
                                // scaled by 65536: a leading 0, then slope, intercept, stop size
                                // and start size. Periods 100 and 200 with sizes 0.5 and 1.0 give
                                // m = 0.005, so the list is 0, 327, 0, 65536, 32768.
                                float m = (stopStepSize - startStepSize) / (stopStepPeriod - startStepPeriod);
                                pstrParams = new string[5];
                                pstrParams[0] = ((UInt16)0).ToString();
                                pstrParams[1] = ((int)(m * 65536d)).ToString();
                                pstrParams[2] = ((int)((stopStepSize - m * stopStepPeriod) * 65536d)).ToString();
                                pstrParams[3] = ((int)((stopStepSize * 65536d))).ToString();
                                pstrParams[4] = ((int)(startStepSize * 65536d)).ToString();
                            }
                            else if (LECOpcodes.Op_SetMotfScale == oCmd)
                            {
                                // The factor is stored for later MOTF conversions, and the command
                                // is still emitted with the value as written.
                                poSession.oMarkJumpParams.dfMotfCalFactor = Convert.ToDouble(pstrParams[0].Replace(',', '.'), this.usCulture); //Reserved for movement tracking
                            }
                            else if (oCmd == LECOpcodes.Op_EnableMOTF_Rel_Ex)
                            {
                                // Scaled by |factor| / 10000 × 65536, so value 100 with factor 50
                                // gives 0.5 × 65536 = 32768.
                                UInt32 value = Convert.ToUInt32(pstrParams[0]);
                                double scale = Math.Abs(poSession.oMarkJumpParams.dfMotfCalFactor);
                                value = (UInt32)((double)value * scale / 10000.0 * 65536.0);
                                pstrParams[0] = value.ToString();
                            }
                            else if (LECOpcodes.Op_Enable_OptoRef == oCmd)
                            {
                                // Three values are packed into one: the first in the low bits, the
                                // second shifted by 4, the third by 8. Values 1, 2, 3 give 0x321
                                // (801); the first value is not masked, so 16 or more overlaps the
                                // second.
                                UInt16 value = 0;
                                value = Convert.ToUInt16(pstrParams[0]);
                                value |= (UInt16)(Convert.ToUInt16(pstrParams[1]) << 4);
                                value |= (UInt16)(Convert.ToUInt16(pstrParams[2]) << 8);
                                pstrParams = new string[1];
                                pstrParams[0] = value.ToString();
                            }
                            else if( LECOpcodes.Op_Wait_For_Trigger_Ticks == oCmd )
                            {
                                 // The target is converted from units to bits and truncated toward
                                 // zero.
                                 double target = Convert.ToDouble( pstrParams[0].Replace(',', '.'), this.usCulture );
                                 ConvertUnitsToBits( ref target );
                                 int targetInt = (int)target;
                                 pstrParams[0] = targetInt.ToString();
                            }
                            else if( LECOpcodes.Op_Wait_For_Trigger == oCmd )
                            {
                                // Divided by |factor|, so 1000 with a factor of 2.5 becomes 400.
                                UInt32 value = Convert.ToUInt32(pstrParams[0]);
                                double scale = Math.Abs(poSession.oMarkJumpParams.dfMotfCalFactor);
                                value = (UInt32)((double)value / scale);
                                pstrParams[0] = value.ToString();
                            }
                            else if (LECOpcodes.Op_SetMOTFMode == oCmd)
                            {
                                // Bit 8 (0x100) is set when the second value is nonzero, so 3 and
                                // 1 give 259.
                                UInt16 value = 0;
                                value = Convert.ToUInt16(pstrParams[0]);
                                if (Convert.ToUInt16(pstrParams[1]) != 0)
                                {
                                    value |= (0x100);
                                }
                                pstrParams = new string[1];
                                pstrParams[0] = value.ToString();
                            }
                            else if(oCmd == LECOpcodes.Op_Loop_End && pstrParams.Length == 1)
                            {
                                // A single value gets a second parameter of 1.
                                string param = pstrParams[0];
                                pstrParams = new string[2];
                                pstrParams[0] = param;
                                pstrParams[1] = 1.ToString();
                            }

                            AtCommand command = new AtCommand(oCmd, pstrParams); // Start/End of segment, etc.
                            oObject.Add(command);

                            // SetEndOfList ends this call once its command is added, and raises
                            // the count the same way a segment does.
                            if(oCmd == LECOpcodes.Op_SetEndOfList)
                            {
                                if (iSegmentCount == -1)
                                {
                                    iSegmentCount = iSegmentCount + 1;
                                }
                                iSegmentCount = iSegmentCount + 1;
                                break;
                            }
                        }
                    }
                }
				else if( xmlRead.NodeType == XmlNodeType.EndElement)
				{
					// A closing segment tag ends this call; bInSegment is also set by sequences,
					// so either closing tag closes either kind.
					if(String.Compare(xmlRead.Name,"segment",true) == 0)
					{
						if(!bInSegment)
						{
							strErrorMsg = "Missing Begin Segment.";
							return false;
						}
						bInSegment = false;
						break;
					}
					else if(String.Compare(xmlRead.Name,"sequence",true) == 0)
					{
						if(!bInSegment)
						{
							strErrorMsg = "Missing Begin Sequence.";
							return false;
						}
						bInSegment = false;
						break;
					}
				}

				bReadMoreXml = xmlRead.Read();
			}

			// Only reached with bReadMoreXml false when the reader ran out; the breaks leave it
			// true.
			if(	false == bReadMoreXml && 0 <= iSegmentCount )
			{
				iSegmentCount = -1;
			}

			// Checked before the open-segment test, so an exhausted reader with nothing parsed
			// returns true with -2.
			if(oObject.Count == 0)
			{
				iSegmentCount = -2;
				return true;
			}
			if( 	bInSegment)
			{
				strErrorMsg = "Missing End Segment.";
				return false;
			}

			// Appends the jump distance to oObject[0] as two shorts, low half first, in the same
			// way as the string overload.
			if(null != oLoopCommand)
			{
				AtCommand LoopCommand = (AtCommand) oObject[0];
				int jumpTo = oObject.Size-8-140;
				short parameter = (short)(jumpTo&0xFFFF);
				LoopCommand.Parameters.Add(parameter);
				parameter = (short)((((uint)(jumpTo&0xFFFF0000))>>16));
				LoopCommand.Parameters.Add(parameter);
			}

			// Adds this call's object to the job.
			Add(oObject);
            
            return true;
        }	

    }
}
