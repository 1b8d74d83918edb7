using System;
using System.Collections;
using System.Runtime.InteropServices;
using System.Globalization;
using CalriNo.CommonLib.General;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Summary description for AtCommand.
	/// </summary>
	[ComVisible(false)]
	public class AtCommand
	{
		#region constructors

		/// <summary>
		/// Default constructor
		/// </summary>
		public AtCommand()
		{
		}


		/// <summary>
		/// This constructor accepts an opcode without parameters.
		/// </summary>
		/// <param name="pusOpcode">An enumerated type of the command to
		/// be executed.
		/// </param>
		public AtCommand(LECOpcodes pusOpcode)
		{
			Opcode = pusOpcode;
		}


		/// <summary>
		/// This constructor accepts an opcode and a string array of parameters.  This enables
		/// the calling application can be agnostic about the command being sent.
		/// </summary>
		/// <param name="pusOpcode">An enumerated type of the command to
		/// be executed.
		/// </param>
		/// <param name="plstParams">An array of parameters which the LEC is then
		/// able to interpret according to the command.
		/// </param>
		public AtCommand(LECOpcodes pusOpcode, string [] plstParams)
		{
			Opcode = pusOpcode;

			bool bTrigger = false;
			byte bTempData = 0;
			int iCurrentParam = 0;

			foreach (string lstrTemp in plstParams)
			{
				// The category flags are tested in a fixed order below, so a parameter that
				// matches several of them takes the earliest branch.
				bool bIsHexConfig =
					(pusOpcode == LECOpcodes.SetLaserModeConfig ||
					pusOpcode == LECOpcodes.SetAxisDACConfig ||
					pusOpcode == LECOpcodes.SetServoConfig)
					;
				bool bIsFloat =
					(pusOpcode == LECOpcodes.SetMotfCalFactor);
				bool bIsPercent =
					(pusOpcode == LECOpcodes.SetTransform);
				bool bIsUnsigned = 
					((pusOpcode == LECOpcodes.LaserOn ||
					pusOpcode == LECOpcodes.LongDelay ||
					pusOpcode == LECOpcodes.SetLaserPowerChangeDelay ||
					pusOpcode == LECOpcodes.LaserScribe ||
					pusOpcode == LECOpcodes.SetMOTFDelayCompensation ||
					pusOpcode == LECOpcodes.MotfWaitForTrigger) 
					|| (pusOpcode == LECOpcodes.ApplicationEvent && iCurrentParam == 1))
					|| ((pusOpcode == LECOpcodes.SetLaserPulse || 
					pusOpcode == LECOpcodes.SetLaserStandby) && (iCurrentParam == 1 || iCurrentParam == 2))
					|| (pusOpcode == LECOpcodes.WaitForIO && (iCurrentParam == 2 || iCurrentParam == 3))
					|| (pusOpcode == LECOpcodes.Segment && (iCurrentParam == 1 || iCurrentParam == 3))
					|| (pusOpcode == LECOpcodes.Run && iCurrentParam == 1)
					|| (pusOpcode == LECOpcodes.Sequence && iCurrentParam == 0)
					;
				bool bIsSigned = 
					((pusOpcode == LECOpcodes.JumpAbsEx || 
					pusOpcode == LECOpcodes.MarkAbsEx || 
					pusOpcode == LECOpcodes.JumpRelEx ||
					pusOpcode == LECOpcodes.MarkRelEx) && (iCurrentParam == 0 || iCurrentParam == 1 || iCurrentParam == 2))
					|| (pusOpcode == LECOpcodes.MotfWaitForCount)
					|| (pusOpcode == LECOpcodes.LaserRegulation && iCurrentParam > 0)
					|| (pusOpcode == LECOpcodes.SetCorrectionTable && iCurrentParam == 1);
				bool bIsShort = 
					(pusOpcode == LECOpcodes.SetLaserOnDelay)
					|| (pusOpcode == LECOpcodes.SetOffset)
					|| (pusOpcode == LECOpcodes.SetPMFieldOffset)
					|| ((pusOpcode == LECOpcodes.JumpAbs || 
					pusOpcode == LECOpcodes.MarkAbs || 
					pusOpcode == LECOpcodes.JumpRel ||
					pusOpcode == LECOpcodes.MarkRel) && (iCurrentParam == 0 || iCurrentParam == 1 || iCurrentParam == 2))
					|| (pusOpcode == LECOpcodes.ApplicationEvent && iCurrentParam == 0)
					|| (pusOpcode == LECOpcodes.SetLaserFPK && iCurrentParam == 0)
					|| (pusOpcode == LECOpcodes.MotfResetJump && (iCurrentParam == 0 || iCurrentParam == 1 || iCurrentParam == 2))
					;
				bool bIsBytePair =
					(pusOpcode == LECOpcodes.WaitForIO && (iCurrentParam == 0 || iCurrentParam == 1));
				bool bIsString =
					(pusOpcode == LECOpcodes.Segment && iCurrentParam == 0)
					|| (pusOpcode == LECOpcodes.Using && iCurrentParam == 0)
					|| (pusOpcode == LECOpcodes.Run && iCurrentParam == 0)
					|| (pusOpcode == LECOpcodes.Stop && iCurrentParam == 0)
					|| (pusOpcode == LECOpcodes.DisableSeg && iCurrentParam == 0)
					|| (pusOpcode == LECOpcodes.EnableSeg && iCurrentParam == 0)
					|| (pusOpcode == LECOpcodes.Delete && iCurrentParam == 0)
					;

				if (bIsHexConfig)
				{
					// Configuration words are hexadecimal text, so "FFFF"
					// parses to -1 and anything above four hex digits throws an OverflowException.
					short sValue = System.Convert.ToInt16(lstrTemp, 16);
					Parameters.Add(sValue);
				}
				else if (bIsBytePair)
				{
					// WaitForIO parameters 0 and 1 are packed into a single word, parameter 0 in
					// the low byte and parameter 1 in the high byte, so "3","5" becomes 0x0503.
					// Each must be in 0..255.
					if(bTrigger == false)
					{
						bTrigger = true;
						bTempData = System.Convert.ToByte(lstrTemp);
					}
					else
					{
						bTrigger = false;
						short sValue;
						sValue = System.Convert.ToByte(lstrTemp);
						// The high byte can push the value past short.MaxValue; the cast keeps the
						// bit pattern, so 200 in the high byte gives a negative short.
						sValue = (short)((sValue << 8) + bTempData);
						Parameters.Add(sValue);
					}
				}
				else if (bIsPercent)
				{
					// The string is normalised to a decimal point and parsed with the en-US
					// culture, so "1,5" and "1.5" both read as 1.5 whatever the machine culture
					// is.
					float fPercentage = System.Convert.ToSingle(lstrTemp.Replace(',','.'),usCulture);
					short sValue;
					sValue = 0;
					if(iCurrentParam == 0)
						Parameters.Add(sValue);
					byte[] arlBytes = System.BitConverter.GetBytes(fPercentage);
					// The IEEE single is split into two little-endian words, low half first, in
					// the byte order BitConverter gives on this machine.
					sValue = (short)(arlBytes[0] + (arlBytes[1] << 8));
					Parameters.Add(sValue);
					sValue = (short)(arlBytes[2] + (arlBytes[3] << 8));
					Parameters.Add(sValue);
				}
				else if(bIsFloat)
				{
					int iValue;
					// The value is sent as 16.16 fixed point: 1.5 becomes 98304 (0x00018000), sent
					// as low word 0x8000 then high word 0x0001.
					iValue = (int)( System.Convert.ToDouble(lstrTemp.Replace(',','.'), usCulture) * 65536);
					short sValue;
					sValue = (short)(iValue & 0x0000ffff);
					Parameters.Add(sValue);
					// The high word is taken with the sign bits in place, so a negative factor
					// such as -1.0 (0xFFFF0000) yields a high word of 0xFFFF.
					sValue = (short)((iValue & 0xffff0000) >> 16);
					Parameters.Add(sValue);
				}
				else if(bIsSigned)
				{
					int iTemp;
					// Signed values are 32-bit and go out as low word then high word, so -2
					// becomes 0xFFFE, 0xFFFF.
					iTemp = System.Convert.ToInt32(lstrTemp);
					short sTempUnsigned;
					sTempUnsigned = (short)(iTemp & 0x0000ffff);
					Parameters.Add(sTempUnsigned);
					sTempUnsigned = (short)((iTemp & 0xffff0000) >> 16);
					Parameters.Add(sTempUnsigned);
				}
				else if(bIsUnsigned)
				{
					uint uiTemp;
					// Unsigned values take the full 0..4294967295 range; a negative string throws
					// an OverflowException.
					uiTemp = System.Convert.ToUInt32(lstrTemp);
					short sTempUnsigned;
					sTempUnsigned = (short)(uiTemp & 0x0000ffff);
					Parameters.Add(sTempUnsigned);
					sTempUnsigned = (short)((uiTemp & 0xffff0000) >> 16);
					Parameters.Add(sTempUnsigned);
				}
				else if(bIsShort)
				{
					short sTemp;
					// Single-word values must fit -32768..32767 or Convert throws.
					sTemp = System.Convert.ToInt16(lstrTemp);
					Parameters.Add(sTemp);
				}
				else if(bIsString)
				{
					// A string is always sent as 64 words (128 bytes), two characters per word
					// with the first character in the low byte, padded with zero words. At most
					// 127 characters are sent.
					int stringLenth = lstrTemp.Length;
					if(stringLenth>127)
						stringLenth = 127;

					for(int n=0; n<128; n+=2)
					{
						short sCurValue = 0;
						if(n<stringLenth)
						{
							// Each character is converted as a full UTF-16 value, so a character
							// above 0x7FFF throws, and one above 0xFF spills into the high byte
							// when the next character is added.
							sCurValue = System.Convert.ToInt16(lstrTemp[n]);
						}
						if((n+1)<stringLenth)
						{
							// The second character's code is shifted into the high byte; for "AB"
							// the word is 0x4241.
							sCurValue = (short)((lstrTemp[n+1]<<8) + sCurValue);
						}
						Parameters.Add(sCurValue);
					}
				}
				else
				{
					// Everything else can be converted directly as a short.
					short sTemp1;
					// Boolean text is matched case-insensitively and sent as 1 or 0. Any other
					// text must be an unsigned 16-bit number, and values above 32767 wrap to
					// negative shorts with the same bits.
					if(lstrTemp.ToLower() == "true")
						sTemp1 = 1;
					else if(lstrTemp.ToLower() == "false")
						sTemp1 = 0;
					else
						sTemp1 = (short)System.Convert.ToUInt16(lstrTemp);
					// The active correction table is numbered from 1 in the input but from 0 on
					// the wire: 0 and 1 both send 0, 2..4 send 1..3, and larger values pass
					// through unchanged.
					if ( pusOpcode == LECOpcodes.SetActiveCorrectionTable)
					{
						if ( sTemp1 <= 1)
						{
							sTemp1 = 0;
						}
						else if (sTemp1 <= 4)
						{
							sTemp1--;
						}
					}
					Parameters.Add(sTemp1);
				}
				// The parameter index drives the typing above, so the same text can be encoded
				// differently depending on where it sits in the array.
				iCurrentParam++;
			}
		}

		/// <summary>
		/// Expects a flat list of x, y pairs. Output is the point count, then for each point x, y
		/// and a 32-bit distance from the previous point, low word first.
		/// </summary>
		private void AtCommandDrawList(LECOpcodes pusOpcode, ArrayList plstParams)
		{
			short swTemp = 0;
			short sX = 0;
			short sLastX = 0;
			short sY = 0;
			short sLastY = 0;
			Opcode = pusOpcode;

			// An odd trailing x is still written as a word but is not counted as a point.
			Parameters.Add((short)((plstParams.Count/2) & 0xffff));

			int posCnt = 0;
			foreach (string lstrTemp in plstParams)
			{
				// Odd positions (1, 3, 5 ...) are y values; even positions are x values.
				bool bIsY =
					(pusOpcode == LECOpcodes.OutputDrawList && (posCnt + 1) % 2 == 0);

				if (bIsY)
				{
					sY = System.Convert.ToInt16(lstrTemp);
					Parameters.Add(sY);

					swTemp = 0;
					// The first point has no predecessor, so its distance is sent as two zero
					// words.
					if (posCnt == 1)
					{
						Parameters.Add(swTemp);
						Parameters.Add(swTemp);
					}
					else
					{
						// Distance from the previous point
						uint uiDist = System.Convert.ToUInt32(System.Math.Round(System.Math.Sqrt(System.Math.Pow((sX - sLastX), 2) + System.Math.Pow((sY - sLastY), 2))));
						swTemp = (short)(uiDist & 0x0000ffff);
						Parameters.Add(swTemp);
						swTemp = (short)((uiDist & 0xffff0000) >> 16);
						Parameters.Add(swTemp);
					}
					// Last point is now the current point
					sLastX = sX;
					sLastY = sY;
				}
					// X coordinate.
				else
				{
					sX = System.Convert.ToInt16(lstrTemp);
					Parameters.Add(sX);
				}
				posCnt++;
			}
		}

		/// <summary>
		/// The first element is a leading word written as given. After it comes the 32-bit point
		/// count, low word first, then the coordinates one per word.
		/// </summary>
		private void AtCommandListAbs(LECOpcodes pusOpcode, ArrayList plstParams)
		{
			short sTemp = 0;
			short sCoordCount = 0;
			bool isAxis3d = false;
			bool isFirstParam = true;
			Opcode = pusOpcode;

			foreach (string lstrTemp in plstParams)
			{
				if (isFirstParam)
				{
					isFirstParam = false;
					sTemp = System.Convert.ToInt16(lstrTemp);
					Parameters.Add(sTemp);
					// The point count leaves out the leading element and drops any leftover
					// partial point: 7 elements in 2D give 3 points, and in 3D give 2.
					long lNumPoints = (plstParams.Count - 1) / 2;
					if (Opcode == LECOpcodes.JumpListAbs3D || Opcode == LECOpcodes.MarkListAbs3D)
					{
						lNumPoints = (plstParams.Count - 1) / 3;
						isAxis3d = true;
					}
					sTemp = (short)(lNumPoints & 0xffff);
					Parameters.Add(sTemp);// Number of points (unsigned model size)
					sTemp = (short)((lNumPoints & 0xffff0000) >> 16);//High order word of number of points
					Parameters.Add(sTemp);
				}
				else
				{
					sTemp = System.Convert.ToInt16(lstrTemp);
					Parameters.Add(sTemp);
					// In 3D each x, y, z triple is followed by a zero word, so each point takes
					// four words on the wire.
					if (isAxis3d)
					{
						// Pad each x, y, z triple with a zero word
						sCoordCount++;
						if (sCoordCount == 3)
						{
							sCoordCount = 0;
							Parameters.Add((short)0);
						}
					}
				}
			}
		}

		/// <summary>
		/// Output starts with the point count, then the first element as the resolution word, then
		/// every remaining element as one word.
		/// </summary>
		private void AtCommandJumpAndFireList(LECOpcodes pusOpcode, ArrayList plstParams)
		{
			short sTemp = 0;
			bool isFirstParam = true;
			bool isFirst3dParam = true;
			Opcode = pusOpcode;

			foreach (string lstrTemp in plstParams)
			{
				if (isFirstParam)
				{
					isFirstParam = false;
					// The count is (n - 2) / 4, taken from the element count and not from what is
					// written, so 10 elements give a count of 2.
					long lengthValue = (plstParams.Count - 2) / 4;
					//Number of points (unsigned model size)
					sTemp = (short)(lengthValue & 0xffff);
					Parameters.Add(sTemp);
					//Model resolution
					sTemp = System.Convert.ToInt16(lstrTemp);
					Parameters.Add(sTemp);
				}
				else
				{
					//Write the x and y coordinates
					if (isFirst3dParam)
					{
						isFirst3dParam = false;
						sTemp = System.Convert.ToInt16(lstrTemp);
						Parameters.Add(sTemp);
					}
					else
					{
						sTemp = System.Convert.ToInt16(lstrTemp);
						Parameters.Add(sTemp);
					}
				}
			}
		}
		
		/// <summary>
		/// Constructor used to export output drawlists and jumplistabs commands
		/// </summary>
		/// <param name="pusOpcode">OutputDrawList or JumpListAbs command</param>
		/// <param name="plstParams">list of parameters</param>
		public AtCommand(LECOpcodes pusOpcode, ArrayList plstParams)
		{
			// Only JumpAndFireList and OutputDrawList have their own layout; every other opcode
			// passed here is encoded as an absolute coordinate list.
			if(LECOpcodes.JumpAndFireList == pusOpcode)
			{
				AtCommandJumpAndFireList(pusOpcode, plstParams);
			}
			else if (LECOpcodes.OutputDrawList == pusOpcode)
			{
				AtCommandDrawList(pusOpcode, plstParams);
			}
			else
			{
				AtCommandListAbs(pusOpcode, plstParams);
			}
		}

		/// <summary>
		/// This constructor accepts an opcode and a single short parameter.
		/// This enables the calling application to be agnostic about the command
		/// being sent.
		/// </summary>
		/// <param name="pusOpcode">An enumerated type of the command to
		/// be executed.
		/// </param>
		/// <param name="psParam1">
		/// First signed short parameter that corresponds to the command
		/// </param>
		public AtCommand(LECOpcodes pusOpcode, short psParam1)
		{
			Opcode = pusOpcode;
			Parameters.Add(psParam1);
		}

		/// <summary>
		/// This constructor accepts an opcode and a single integer parameter.
		/// This enables the calling application to be agnostic about the command
		/// being sent.
		/// </summary>
		/// <param name="pusOpcode">An enumerated type of the command to
		/// be executed.
		/// </param>
		/// <param name="piParam1">
		/// First signed integer parameter that corresponds to the command
		/// </param>
		public AtCommand(LECOpcodes pusOpcode, int piParam1)
		{
			Opcode = pusOpcode;
			short sTempUnsigned;
			// Every int and uint parameter in these constructors is split into two words, low word
			// first; 0x12345678 goes out as 0x5678 then 0x1234.
			sTempUnsigned = (short)(piParam1 & 0x0000ffff);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)((piParam1 & 0xffff0000) >> 16);
			Parameters.Add(sTempUnsigned);
		}


		/// <summary>
		/// This constructor accepts an opcode and two integer parameters.
		/// This enables the calling application to be agnostic about the command
		/// being sent.
		/// </summary>
		/// <param name="pusOpcode">An enumerated type of the command to be sent.</param>
		/// <param name="psParam1">
		/// First unsigned integer parameter.
		/// For example, in the JumpAbs command this parameter
		/// is the X coordinate of where the command is to be executed.
		/// </param>
		/// <param name="psParam2">
		/// Second unsigned integer parameter.
		/// For example, in the JumpAbs command this parameter
		/// is the Y coordinate of where the command is to be executed.
		/// </param>
		public AtCommand(LECOpcodes pusOpcode, short psParam1, short psParam2)
		{
			Opcode = pusOpcode;
			Parameters.Add(psParam1);
			Parameters.Add(psParam2);
		}


		public AtCommand(LECOpcodes pusOpcode, short psParam1, int piParam2)
		{
			Opcode = pusOpcode;
			Parameters.Add(psParam1);
			short sTempUnsigned;
			sTempUnsigned = (short)(piParam2 & 0x0000ffff);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)((piParam2 & 0xffff0000) >> 16);
			Parameters.Add(sTempUnsigned);
		}


		public AtCommand(LECOpcodes pusOpcode, short psParam1, short psParam2,
			short psParam3)
		{
			Opcode = pusOpcode;
			Parameters.Add(psParam1);
			Parameters.Add(psParam2);
			Parameters.Add(psParam3);	
		}


		public AtCommand(LECOpcodes pusOpcode, short psParam1, short psParam2,
			int piParam3)
		{
			Opcode = pusOpcode;
			Parameters.Add(psParam1);
			Parameters.Add(psParam2);
			short sTempUnsigned;
			sTempUnsigned = (short)(piParam3 & 0x0000ffff);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)((piParam3 & 0xffff0000) >> 16);
			Parameters.Add(sTempUnsigned);
		}


		public AtCommand(LECOpcodes pusOpcode, short psParam1, short psParam2,
			int piParam3, int piParam4)
		{
			Opcode = pusOpcode;
			Parameters.Add(psParam1);
			Parameters.Add(psParam2);
			short sTempUnsigned;
			sTempUnsigned = (short)(piParam3 & 0x0000ffff);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)((piParam3 & 0xffff0000) >> 16);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)(piParam4 & 0x0000ffff);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)((piParam4 & 0xffff0000) >> 16);
			Parameters.Add(sTempUnsigned);
		}

		
		public AtCommand(LECOpcodes pusOpcode, short psParam1, short psParam2,
			short psParam3, int piParam4, int piParam5)
		{
			Opcode = pusOpcode;
			Parameters.Add(psParam1);
			Parameters.Add(psParam2);
			Parameters.Add(psParam3);
			short sTempUnsigned;
			sTempUnsigned = (short)(piParam4 & 0x0000ffff);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)((piParam4 & 0xffff0000) >> 16);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)(piParam5 & 0x0000ffff);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)((piParam5 & 0xffff0000) >> 16);
			Parameters.Add(sTempUnsigned);
		}


		public AtCommand(LECOpcodes pusOpcode, short psParam1, 
			int piParam2, int piParam3)
		{
			Opcode = pusOpcode;
			Parameters.Add(psParam1);
			short sTempUnsigned;
			sTempUnsigned = (short)(piParam2 & 0x0000ffff);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)((piParam2 & 0xffff0000) >> 16);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)(piParam3 & 0x0000ffff);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)((piParam3 & 0xffff0000) >> 16);
			Parameters.Add(sTempUnsigned);
		}


		public AtCommand(LECOpcodes pusOpcode, short psParam1, 
			uint piParam2)
		{
			Opcode = pusOpcode;
			Parameters.Add(psParam1);
			short sTempUnsigned;
			sTempUnsigned = (short)(piParam2 & 0x0000ffff);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)((piParam2 & 0xffff0000) >> 16);
			Parameters.Add(sTempUnsigned);
		}


		public AtCommand(LECOpcodes pusOpcode, short psParam1, 
			uint piParam2, uint piParam3)
		{
			Opcode = pusOpcode;
			Parameters.Add(psParam1);
			short sTempUnsigned;
			sTempUnsigned = (short)(piParam2 & 0x0000ffff);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)((piParam2 & 0xffff0000) >> 16);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)(piParam3 & 0x0000ffff);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)((piParam3 & 0xffff0000) >> 16);
			Parameters.Add(sTempUnsigned);
		}


		public AtCommand(LECOpcodes pusOpcode, short psParam1, short psParam2,
			short psParam3, short psParam4)
		{
			Opcode = pusOpcode;
			Parameters.Add(psParam1);
			Parameters.Add(psParam2);
			Parameters.Add(psParam3);
			Parameters.Add(psParam4);
		}


		public AtCommand(LECOpcodes pusOpcode, short psParam1, short psParam2,
			short psParam3, short psParam4, short psParam5)
		{
			Opcode = pusOpcode;
			Parameters.Add(psParam1);
			Parameters.Add(psParam2);
			Parameters.Add(psParam3);
			Parameters.Add(psParam4);
			Parameters.Add(psParam5);
		}


		public AtCommand(LECOpcodes pusOpcode, short psParam1, short psParam2,
			short psParam3, int piParam4)
		{
			Opcode = pusOpcode;
			Parameters.Add(psParam1);
			Parameters.Add(psParam2);
			Parameters.Add(psParam3);
			short sTempUnsigned;
			sTempUnsigned = (short)(piParam4 & 0x0000ffff);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)((piParam4 & 0xffff0000) >> 16);
			Parameters.Add(sTempUnsigned);
		}


		public AtCommand(LECOpcodes pusOpcode, byte pbParam1, byte pbParam2,
			int piParam3, int piParam4)
		{
			Opcode = pusOpcode;
			short sTempUnsigned;
			// Unlike the string constructor's WaitForIO packing, this puts the first byte in the
			// high half and the second byte in the low half.
			sTempUnsigned = (short)(pbParam1 << 8);
			sTempUnsigned = (short)(sTempUnsigned + pbParam2);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)(piParam3 & 0x0000ffff);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)((piParam3 & 0xffff0000) >> 16);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)(piParam4 & 0x0000ffff);
			Parameters.Add(sTempUnsigned);
			sTempUnsigned = (short)((piParam4 & 0xffff0000) >> 16);
			Parameters.Add(sTempUnsigned);
		}

		/// <summary>
		/// The size of the array being passed in may be bigger then the numShorts value
		/// it only converts those that are expecting to be converted
		/// </summary>
		/// <param name="pusOpcode"></param>
		/// <param name="listBuffer"></param>
		/// <param name="numShorts"></param>
		public AtCommand(LECOpcodes pusOpcode, short[] listBuffer, int numShorts)
		{
			Opcode = pusOpcode;

			// Only the first numShorts entries are copied; numShorts larger than the buffer
			// throws.
			for(int nCount=0; nCount<numShorts; nCount++)
			{
				Parameters.Add(listBuffer[nCount]);
			}
		}

		public AtCommand(LECOpcodes pusOpcode, ArrayList listBuffer, int numShorts)
		{
			Opcode = pusOpcode;
			// The given list becomes the parameter list itself rather than a copy, and numShorts
			// is not used, so later changes to the caller's list change this command.
			Parameters = listBuffer;
		}
		#endregion

		#region properties

		/// <summary>
		/// Accessor method to get the
		/// </summary>
		public LECOpcodes Opcode
		{
			get {return m_enumOpcode;}
			set {m_enumOpcode = value;}
		}


		/// <summary>
		/// The list of parameters corresponding to the
		/// AT command to be executed.
		/// </summary>
		public ArrayList Parameters
		{
			get {return m_lstParameters;}
			set {m_lstParameters = value;}
		}


		/// <summary>
		/// The size of the command in bytes.
		/// </summary>
		public int CommandSize
		{
			get
			{
				// These variable-length opcodes take their size from the parameter words plus the
				// two-byte opcode, so three words give 8 bytes. Every other opcode has a fixed
				// size.
				if (	   Opcode == LECOpcodes.OutputDrawList 
					|| Opcode == LECOpcodes.SetWobble
					|| Opcode == LECOpcodes.RasterLine
					|| Opcode == LECOpcodes.JumpAndFireList
					|| Opcode == LECOpcodes.JumpListAbs2D
					|| Opcode == LECOpcodes.MarkListAbs2D
					|| Opcode == LECOpcodes.JumpListAbs3D
					|| Opcode == LECOpcodes.MarkListAbs3D)
				{
					// Each parameter is assumed to be a single 16-bit word, matching what ToBytes
					// writes.
					return 2 + (Parameters.Count * sizeof(short));
				}
				else 
				{
					return OpcodeSize(Opcode);
				}
			}
		}

		#endregion

		#region public methods


		/// <summary>
		/// This function serializes the LEC command
		/// to a byte array according to the TCP Specification
		/// </summary>
		/// <returns>
		/// Serialized version of the LEC command
		/// </returns>
		public byte [] ToBytes()
		{
			// For fixed-size opcodes the size comes from OpcodeSize, not from the parameters. If
			// there are more parameter bytes than that size, the copy loop throws; if there are
			// fewer, the rest is padded.
			int iSize = CommandSize;
			byte [] retBytes = new byte[iSize];
			// The opcode goes first as a 16-bit value, in BitConverter's byte order, which is
			// little-endian on the usual .NET platforms.
			byte [] arlBytes = System.BitConverter.GetBytes((short)m_enumOpcode);
			int iCurPos = 0;

			// Copy the opcode into the byte array
			System.Array.Copy(arlBytes, 0, retBytes, iCurPos, 
								arlBytes.Length);
			iCurPos += arlBytes.Length;
			
			for (int nIndex = 0; nIndex < m_lstParameters.Count; nIndex++)
			{
				// Every entry must be a boxed short; unboxing any other type throws an
				// InvalidCastException.
				short sTemp = (short)m_lstParameters[nIndex];
				// Casting to ushort keeps the bit pattern, so -1 is written as FF FF.
				byte[] arlParamBytes = System.BitConverter.GetBytes((ushort)sTemp);
				
				System.Array.Copy(arlParamBytes, 0, retBytes, iCurPos, 
									arlParamBytes.Length);
				iCurPos += arlParamBytes.Length;
			}

			// The array is already zeroed when it is created, so this only moves the position
			// forward.
			if (iCurPos < iSize)
			{
				// pad with 0's
				byte[] padding = new byte[iSize - iCurPos];
				System.Array.Copy(padding, 0, retBytes, iCurPos,
					padding.Length);
				iCurPos += padding.Length;
			}

			return retBytes;
		}
							   
		#endregion

		#region Protected Method

		/// <summary>
		/// This method converts the opcode integer into its
		/// corresponding enumerated type.
		/// </summary>
		/// <param name="piOpcodeValue">
		/// The integer value represented as an opcode.
		/// </param>
		/// <returns>
		/// The enumerated type of the opcode.
		/// </returns>
		public static LECOpcodes ToOpcode(int piOpcodeValue)
		{
			// Maps the legacy numeric opcodes. Several codes collapse onto one controller opcode,
			// for example 3 to 6 all become MarkAbs. Codes marked Skip have no controller command,
			// and anything outside 0..30 is Unknown.
			switch (piOpcodeValue)
			{
				case (int)WinLaseOpcodes.JumpAbs:
					//Jump To
					return LECOpcodes.JumpAbs;
				case (int)WinLaseOpcodes.LaserOn:
					//Laser on/off
					return LECOpcodes.LaserOn;
				case (int)WinLaseOpcodes.LongDelay:
					return LECOpcodes.LongDelay;
				case (int)WinLaseOpcodes.MarkAbs:
					//mark to 
					return LECOpcodes.MarkAbs;
				case (int)WinLaseOpcodes.PolaAbs:
					//mark to polline A
					return LECOpcodes.MarkAbs;
				case (int)WinLaseOpcodes.PolbAbs:
					//mark to polline B
					return LECOpcodes.MarkAbs;
				case (int)WinLaseOpcodes.PolcAbs:
					//mark to polline C
					return LECOpcodes.MarkAbs;
				case (int)WinLaseOpcodes.SetPen:
					return LECOpcodes.SetPen;
				case (int)WinLaseOpcodes.EndList:
					return LECOpcodes.Skip;
				case (int)WinLaseOpcodes.PlaceholdLaserOn:
					return LECOpcodes.Skip;
				case (int)WinLaseOpcodes.SetSpeed:
					//Mark speed
					return LECOpcodes.SetMarkSpeed;
				case (int)WinLaseOpcodes.WriteAnalog:
					return LECOpcodes.WriteAnalog;
				case (int)WinLaseOpcodes.WriteDigital:
					//Write Digital value
					return LECOpcodes.WriteDigital;
				case (int)WinLaseOpcodes.BeginCharacter:
					return LECOpcodes.Skip;
				case (int)WinLaseOpcodes.EndCharacter:
					return LECOpcodes.Skip;
				case (int)WinLaseOpcodes.TextRadius:
					return LECOpcodes.Skip;
				case (int)WinLaseOpcodes.TextAscent:
					return LECOpcodes.Skip;
				case (int)WinLaseOpcodes.TextDescent:
					return LECOpcodes.Skip;
				case (int)WinLaseOpcodes.BeginPixels:
					//Start dot pixels
					return LECOpcodes.BeginPixels;
				case (int)WinLaseOpcodes.EndPixels:
					//End dot pixels
					return LECOpcodes.EndPixels;
				case (int)WinLaseOpcodes.LaserSignalOn:
					//Laser On
					return LECOpcodes.LaserSignalOn;
				case (int)WinLaseOpcodes.LaserSignalOff:
					//Laser Off
					return LECOpcodes.LaserSignalOff;
				case (int)WinLaseOpcodes.JumpFire:
					//Jump and fire joint
					return LECOpcodes.JumpAbs;
				case (int)WinLaseOpcodes.BeginCircle:
					return LECOpcodes.Skip;
				case (int)WinLaseOpcodes.EndCircle:
					return LECOpcodes.Skip;
				case (int)WinLaseOpcodes.BeginText:
					return LECOpcodes.Skip;
				case (int)WinLaseOpcodes.EndText:
					return LECOpcodes.Skip;
				case (int)WinLaseOpcodes.JumpCircleStart:
					//Jump Circle Start
					return LECOpcodes.JumpCircleStart;
				case (int)WinLaseOpcodes.JumpCircleEnd:
					//Jump Circle End
					return LECOpcodes.JumpCircleEnd;
				case (int)WinLaseOpcodes.StepMotor:
					//Stepper motor
					return LECOpcodes.StepMotor;
				case (int)WinLaseOpcodes.WaitForIO:
					//Wait for IO
					return LECOpcodes.WaitForIO;
				default:
					break;
			}
			return LECOpcodes.Unknown;
		}

		/// <summary>
		/// This function converts the integer opcode into its
		/// associated enumerated type.
		/// </summary>
		/// <param name="piOpcodeValue">
		/// The integer value to be converted.
		/// </param>
		/// <returns>
		/// The enumerated type of the AT Command.
		/// </returns>
		public static LECOpcodes ToServerOpcode(int piOpcodeValue)
		{
			// Maps wire opcode values to the enumeration; any value not listed returns Unknown.
			// The high nibble of each value is not used by this method.
			switch (piOpcodeValue)
			{
				case 0x0004:
					return LECOpcodes.RegisterData;
				case 0x0005:
					return LECOpcodes.Interlocks;
				case 0x0014:
					return LECOpcodes.LaserSignalOn;
				case 0x0015:
					return LECOpcodes.LaserSignalOff;
				case 0x0041:
					return LECOpcodes.BeginJob;
				case 0x0042:
					return LECOpcodes.EndJob;
				case 0x1043:
					return LECOpcodes.JobMarker;
				case 0x3001:
					return LECOpcodes.LaserOn;
				case 0x3002:
					return LECOpcodes.LongDelay;
				case 0x400B:	// WriteAnalog() method call: outputs Analog value
					return LECOpcodes.WriteAnalog;
				case 0x400C:	// WriteDigital() method call: outputs Digital value
					return LECOpcodes.WriteDigital;
				case 0x5040:
					return LECOpcodes.ApplicationEvent;

				//Vector create switch
				case 0xB000:
					return LECOpcodes.JumpAbs;
				case 0xB001:
					return LECOpcodes.JumpRel;
				case 0xD133:
					return LECOpcodes.JumpAbsEx;
				case 0xD139:
					return LECOpcodes.JumpRelEx;
				case 0xB003:
					return LECOpcodes.MarkAbs;
				case 0xB004:
					return LECOpcodes.MarkRel;
				case 0xD132:
					return LECOpcodes.MarkAbsEx;
				case 0xD138:
					return LECOpcodes.MarkRelEx;
				case 0xD130:
					return LECOpcodes.SetTransform;
				case 0x1129:
					return LECOpcodes.TransformEnable;
				case 0x3131:
					return LECOpcodes.SetOffset;
				case 0x3135:
					return LECOpcodes.LaserScribe;
				case 0xD136:
					return LECOpcodes.LaserRegulation;
				case 0x3137:
					return LECOpcodes.SetMOTFDelayCompensation;
				case 0x1134:
					return LECOpcodes.EnableParkPosition;

				case 0x8001:
					return LECOpcodes.SetRasterMode;
				case 0x8002:
					return LECOpcodes.SetPixelMap;
				case 0x8003:
					return LECOpcodes.SetRasterParams;
				case 0x8004:
					return LECOpcodes.RasterLine;

				//Mark/Jump settings.
				case 0x0108:
					return LECOpcodes.SetResetJump;
				case 0x4100:
					return LECOpcodes.SetMarkSpeed;
				case 0x4101:
					return LECOpcodes.SetJumpSpeed;
				case 0x1102:
					return LECOpcodes.SetLaserPower;
				case 0x3109:
					return LECOpcodes.SetLaserPowerChangeDelay;
				case 0x1103:
					return LECOpcodes.SetLaserOffDelay;
				case 0x2104:
					return LECOpcodes.SetLaserOnDelay;
				case 0x1105:
					return LECOpcodes.SetWobble;
				case 0x1106:
					return LECOpcodes.WobbleEnable;

				//MOTF Settings.
				case 0x1109:
					return LECOpcodes.SetMotfMode;
				case 0x110B:
					return LECOpcodes.SetMotfDirection;
				case 0x1142:
					return LECOpcodes.SetDitherTracking;
				case 0x310A:
					return LECOpcodes.SetMotfCalFactor;
				case 0x110C:
					return LECOpcodes.EnableMotf;
				case 0x1140:
					return LECOpcodes.SetMotfTrigger;
				case 0x1143:
					return LECOpcodes.SetMotfTrackingType;
				case 0x310D:
					return LECOpcodes.MotfWaitForCount;
				case 0x3141:
					return LECOpcodes.MotfWaitForTrigger;
				case 0x710E:
					return LECOpcodes.MotfResetJump;

				case 0x012C:
					return LECOpcodes.SetPolyDelay;
				case 0x012D:
					return LECOpcodes.SetVariPolyDelayFlag;
				case 0x012E:
					return LECOpcodes.SetJumpDelay;
				case 0x012F:
					return LECOpcodes.SetVariJumpDelay;
				case 0x0130:
					return LECOpcodes.SetMarkDelay;
				case 0x0131:
					return LECOpcodes.SetPen;

				//AO Tech Settings.
				case 0x5111:
					return LECOpcodes.SetCorrectionTable;
				case 0x1112:
					return LECOpcodes.SetActiveCorrectionTable;
				case 0x1113:
					return LECOpcodes.SetFIFOCounter;

				//Optical Tracking Settings.
				case 0x1114:
					return LECOpcodes.SetLaserModeConfig;
				case 0x1115:
					return LECOpcodes.SetLaserTiming;
				case 0x9116:
					return LECOpcodes.SetLaserPulse;
				case 0x9117:
					return LECOpcodes.SetLaserStandby;
				case 0x4118:
					return LECOpcodes.SetLaserFPK;
				case 0x1119:
					return LECOpcodes.SetLaserModDelay;
				case 0x111A:
					return LECOpcodes.SetEnableLaser;
				case 0x111B:
					return LECOpcodes.SetLaserEnableDelay;
				case 0x111C:
					return LECOpcodes.SetLaserEnableTimeout;
				case 0x111D:
					return LECOpcodes.SetAxisDACConfig;
				case 0x911F:
					return LECOpcodes.WaitForIO;
				case 0x1120:
					return LECOpcodes.SetLaserPipelineDelay;
				case 0x1121:
					return LECOpcodes.SetMicrovectorDelay;
				case 0x1122:
					return LECOpcodes.SetServoConfig;

				case 0x1401:
					return LECOpcodes.OutputDrawList;
				case 0x5403:
					return LECOpcodes.JumpListAbs3D;
				case 0x5405:
					return LECOpcodes.MarkListAbs3D;
				case 0x4144:
					return LECOpcodes.JumpAndFireList;

				case 0x1128:
					return LECOpcodes.SetPMFieldOrientation;
				case 0x6127:
					return LECOpcodes.SetPMFieldOffset;

				//Setting Parameters
				case 0x0137:
					return LECOpcodes.SetUnits;
				case 0x0138:
					return LECOpcodes.SetXYCalFactor;
				case 0x0139:
					return LECOpcodes.SetZCalFactor;
				case 0x013A:
					return LECOpcodes.SetOrigin;
				case 0x013B:
					return LECOpcodes.SetMarkStepTime;
				case 0x013C:
					return LECOpcodes.SetJumpStepTime;
				case 0x013D:
					return LECOpcodes.SetVectorSpeedParams;
			}
			return LECOpcodes.Unknown;
		}

		/// <summary>
		/// This function converts the string opcode into its
		/// associated enumerated type.
		/// </summary>
		/// <param name="pstrOpcodeValue">
		/// The string value to be converted.
		/// </param>
		/// <returns>
		/// The enumerated type of the AT Command.
		/// </returns>
		public static LECOpcodes ToOpcode(string pstrOpcodeValue)
		{
			// Matching is exact and case-sensitive; a null string reaches no case and returns
			// Unknown.
			switch (pstrOpcodeValue)
			{
					//control commands
				case "JumpAbs":
					//Jump To
					return LECOpcodes.JumpAbs;
				case "JumpFire":
					//Jump to X,Y, and turn laser on
					return LECOpcodes.JumpAbs;
				case "LaserOn":
					//Laser on/off
					return LECOpcodes.LaserOn;
				case "LongDelay":
					return LECOpcodes.LongDelay;
				case "MarkAbs":
					//mark to 
					return LECOpcodes.MarkAbs;
				// The polyline variants are all sent as plain MarkAbs.
				case "PolaAbs":
					//mark to polline A
					return LECOpcodes.MarkAbs;
				case "PolbAbs":
					//mark to polline B
					return LECOpcodes.MarkAbs;
				case "PolcAbs":
					//mark to polline C
					return LECOpcodes.MarkAbs;
				case "WriteAnalog":
					return LECOpcodes.WriteAnalog;
				case "WriteDigital":
					//Write Digital value
					return LECOpcodes.WriteDigital;
				case "LaserSignalOn":
					return LECOpcodes.LaserSignalOn;
				case "LaserSignalOff":
					return LECOpcodes.LaserSignalOff;
				case "ApplicationEvent":
					return LECOpcodes.ApplicationEvent;
				case "WaitForIO":
					return LECOpcodes.WaitForIO;
				case "BeginJob":
					return LECOpcodes.BeginJob;
				case "EndJob":
					return LECOpcodes.EndJob;
				case "JobMarker":
					return LECOpcodes.JobMarker;

					//High Speed MOTF Specific
				case "MotfEnable":
					return LECOpcodes.EnableMotf;
				case "MotfWaitForCount":
					return LECOpcodes.MotfWaitForCount;
				case "MotfWaitForTrigger":
					return LECOpcodes.MotfWaitForTrigger;
				case "MotfResetJump":
					return LECOpcodes.MotfResetJump;
				case "Draw":
					return LECOpcodes.OutputDrawList;

				//Mark/Jump settings.
				case "SetMarkSpeed":
					return LECOpcodes.SetMarkSpeed;
				case "SetJumpSpeed":
					return LECOpcodes.SetJumpSpeed;
				case "SetLaserPower":
					return LECOpcodes.SetLaserPower;
				case "SetLaserOffDelay":
					return LECOpcodes.SetLaserOffDelay;
				case "SetLaserOnDelay":
					return LECOpcodes.SetLaserOnDelay;

				// Galvo Commands
				case "SetWobble":
					return LECOpcodes.SetWobble;
				case "WobbleEnable":
					return LECOpcodes.WobbleEnable;
				case "SetOffset":
					return LECOpcodes.SetOffset;
				case "SetTransform":
					return LECOpcodes.SetTransform;
				case "TransformEnable":
					return LECOpcodes.TransformEnable;
				case "SetResetJump":
					return LECOpcodes.SetResetJump;
				case "SetLaserPowerDelay":
					return LECOpcodes.SetLaserPowerChangeDelay;

					//MOTF Settings.
				case "SetMotfCalFactor":
					return LECOpcodes.SetMotfCalFactor;
				case "SetMotfDirection":
					return LECOpcodes.SetMotfDirection;
				case "SetDitherTracking":
					return LECOpcodes.SetDitherTracking;
				case "SetMotfMode":
					return LECOpcodes.SetMotfMode;
				case "SetMotfTrigger":
					return LECOpcodes.SetMotfTrigger;
				case "SetMotfTrackingType":
					return LECOpcodes.SetMotfTrackingType;

					//AO Tech Settings.
				case "SetCorrectionTable":
					return LECOpcodes.SetCorrectionTable;
				case "SetActiveCorrectionTable":
					return LECOpcodes.SetActiveCorrectionTable;
				case "SetJobDataCntr":
					return LECOpcodes.SetFIFOCounter;

					//Optical Tracking Settings.
				case "SetLaserModeConfig":
					return LECOpcodes.SetLaserModeConfig;
				case "SetLaserTiming":
					return LECOpcodes.SetLaserTiming;
				case "SetLaserPulse":
					return LECOpcodes.SetLaserPulse;
				case "SetLaserStandby":
					return LECOpcodes.SetLaserStandby;
				case "SetLaserFPK":
					return LECOpcodes.SetLaserFPK;
				case "SetLaserModDelay":
					return LECOpcodes.SetLaserModDelay;
				case "SetEnableLaser":
					return LECOpcodes.SetEnableLaser;
				case "SetLaserEnableDelay":
					return LECOpcodes.SetLaserEnableDelay;
				case "SetLaserEnableTimeout":
					return LECOpcodes.SetLaserEnableTimeout;
				case "SetGalvoDACConfig":
					return LECOpcodes.SetAxisDACConfig;
				case "SetAxisDACConfig":
					return LECOpcodes.SetAxisDACConfig;
				case "SetLaserPipelineDelay":
					return LECOpcodes.SetLaserPipelineDelay;
                case "SetMicrovectorDelay":
                    return LECOpcodes.SetMicrovectorDelay;
                case "SetPolyDelay":
					return LECOpcodes.SetPolyDelay;
				case "SetVariPolyDelayFlag":
					return LECOpcodes.SetVariPolyDelayFlag;
				case "SetJumpDelay":
					return LECOpcodes.SetJumpDelay;
				case "SetVariJumpDelay":
					return LECOpcodes.SetVariJumpDelay;
				case "SetMarkDelay":
					return LECOpcodes.SetMarkDelay;

				//Load Only Commands
				case "SetServoConfig":
					return LECOpcodes.SetServoConfig;
                case "SetFieldOrientation":
                    return LECOpcodes.SetPMFieldOrientation;
                case "SetFieldOffset":
					return LECOpcodes.SetPMFieldOffset;
			}
			return LECOpcodes.Unknown;
		}

		/// <summary>
		/// This function converts the string opcode into its
		/// associated enumerated type.
		/// </summary>
		/// <param name="pstrOpcodeValue">
		/// The string value to be converted.
		/// </param>
		/// <returns>
		/// The enumerated type of the AT Command.
		/// </returns>
		public static LECOpcodes ToOpcode2(string pstrOpcodeValue)
		{
			// Checks the extended names first and then falls back to ToOpcode, so a name present
			// in both tables resolves to this table's opcode.
			switch (pstrOpcodeValue)
			{
					//control commands
				case "JumpRel":
					return LECOpcodes.JumpRel;
				case "MarkRel":
					return LECOpcodes.MarkRel;
				case "JumpAbsEx":
					return LECOpcodes.JumpAbsEx;
				case "MarkAbsEx":
					return LECOpcodes.MarkAbsEx;
				case "JumpRelEx":
					return LECOpcodes.JumpRelEx;
				case "MarkRelEx":
					return LECOpcodes.MarkRelEx;
				case "SetRasterMode":
					return LECOpcodes.SetRasterMode;
				case "SetPixelMap":
					return LECOpcodes.SetPixelMap;
				case "SetRasterParams":
					return LECOpcodes.SetRasterParams;
				case "RasterLine":
					return LECOpcodes.RasterLine;
				// The text names "JumpListAbs" and "MarkListAbs" always map to the 3D list
				// opcodes, never to the 2D ones.
				case "JumpListAbs":
					return LECOpcodes.JumpListAbs3D;
				case "EnableParkPosition":
					return LECOpcodes.EnableParkPosition;
				case "LaserScribe":
					return LECOpcodes.LaserScribe;
				case "LaserRegulation":
					return LECOpcodes.LaserRegulation;
				case "SetMotfDelayComp":
					return LECOpcodes.SetMOTFDelayCompensation;

				//High Speed MOTF Specific
				case "JumpAndFireList":
					return LECOpcodes.JumpAndFireList;
				case "MarkListAbs":
					return LECOpcodes.MarkListAbs3D;

				//Setting Parameters
				case "SetUnits":
					return LECOpcodes.SetUnits;
				case "SetXYCalFactor":
					return LECOpcodes.SetXYCalFactor;
				case "SetZCalFactor":
					return LECOpcodes.SetZCalFactor;
				case "SetMarkStepTime":
					return LECOpcodes.SetMarkStepTime;
				case "SetJumpStepTime":
					return LECOpcodes.SetJumpStepTime;
				case "SetVectorSpeedParams":
					return LECOpcodes.SetVectorSpeedParams;
				case "SetOrigin":
					return LECOpcodes.SetOrigin;

				//SEGMENT
				case "Sequence":
					return LECOpcodes.Sequence;
				case "UsingFile":
					return LECOpcodes.Using;
				case "RunSegment":
					return LECOpcodes.Run;
				case "StopSegment":
					return LECOpcodes.Stop;
				case "DisableSegment":
					return LECOpcodes.DisableSeg;
				case "EnableSegment":
					return LECOpcodes.EnableSeg;
				case "DeleteSegment":
					return LECOpcodes.Delete;
				case "DeleteAllSegments":
					return LECOpcodes.DeleteAll;
				case "StopAllSequences":
					return LECOpcodes.StopAll;
				case "StopCurrentSequence":
					return LECOpcodes.StopSeq;
			}
			return ToOpcode(pstrOpcodeValue);
		}


		/// <summary>
		/// Legacy application opcodes that have no controller counterpart, such as text and circle
		/// markers, map to Skip, and unlisted values map to Unknown.
		/// </summary>
		public static LECOpcodes ToOpcode(WinLaseOpcodes poAppOps)
		{
			switch (poAppOps)
			{
				case WinLaseOpcodes.JumpAbs:
					return LECOpcodes.JumpAbs;
				case WinLaseOpcodes.LaserOn:
					return LECOpcodes.LaserOn;
				case WinLaseOpcodes.LongDelay:
					return LECOpcodes.LongDelay;
				case WinLaseOpcodes.MarkAbs:
					//mark to 
					return LECOpcodes.MarkAbs;
				case WinLaseOpcodes.PolaAbs:
					//mark to polline A
					return LECOpcodes.MarkAbs;
				case WinLaseOpcodes.PolbAbs:
					//mark to polline B
					return LECOpcodes.MarkAbs;
				case WinLaseOpcodes.PolcAbs:
					//mark to polline C
					return LECOpcodes.MarkAbs;
				case WinLaseOpcodes.SetPen:
					return LECOpcodes.SetPen;
				case WinLaseOpcodes.EndList:
					return LECOpcodes.Skip;
				case WinLaseOpcodes.PlaceholdLaserOn:
					return LECOpcodes.Skip;
				case WinLaseOpcodes.SetSpeed:
					//Mark speed
					return LECOpcodes.SetMarkSpeed;
				case WinLaseOpcodes.WriteAnalog:
					return LECOpcodes.WriteAnalog;
				case WinLaseOpcodes.WriteDigital:
					//Write Digital value
					return LECOpcodes.WriteDigital;
				case WinLaseOpcodes.WaitForIO:
					//Wait for digital input value
					return LECOpcodes.WaitForIO;
				case WinLaseOpcodes.BeginCharacter:
					//Text start
					return LECOpcodes.Skip;
				case WinLaseOpcodes.EndCharacter:
					//Text end
					return LECOpcodes.Skip;
				case WinLaseOpcodes.TextRadius:
					//Text Radius
					return LECOpcodes.Skip;
				case WinLaseOpcodes.TextAscent:
					//Text Ascent
					return LECOpcodes.Skip;
				case WinLaseOpcodes.TextDescent:
					//Text descent
					return LECOpcodes.Skip;
				case WinLaseOpcodes.BeginPixels:
					//Start dot pixels
					return LECOpcodes.BeginPixels;
				case WinLaseOpcodes.EndPixels:
					//End dot pixels
					return LECOpcodes.EndPixels;
				case WinLaseOpcodes.LaserSignalOn:
					//Laser On
					return LECOpcodes.LaserSignalOn;
				case WinLaseOpcodes.LaserSignalOff:
					//Laser Off
					return LECOpcodes.LaserSignalOff;
				case WinLaseOpcodes.JumpFire:
					//Jump and fire joint
					return LECOpcodes.JumpAbs;
				case WinLaseOpcodes.BeginCircle:
					//Circle Start
					return LECOpcodes.Skip;
				case WinLaseOpcodes.EndCircle:
					//Circle End
					return LECOpcodes.Skip;
				case WinLaseOpcodes.BeginText:
					//Text start
					return LECOpcodes.Skip;
				case WinLaseOpcodes.EndText:
					//Text End
					return LECOpcodes.Skip;
				case WinLaseOpcodes.JumpCircleStart:
					//Jump Circle Start
					return LECOpcodes.JumpCircleStart;
				case WinLaseOpcodes.JumpCircleEnd:
					//Jump Circle End
					return LECOpcodes.JumpCircleEnd;
				case WinLaseOpcodes.StepMotor:
					//Stepper motor
					return LECOpcodes.StepMotor;
				default:
					break;
			}
			return LECOpcodes.Unknown;
		}
		#endregion

		#region Protected Methods

		/// <summary>
		/// The number of parameters to expext with the command
		/// </summary>
		/// <param name="penumOpcode">
		/// The enumerated opcode
		/// </param>
		/// <returns>
		/// The number of optional parameters to expext
		/// </returns>
		public static uint ParameterCount(LECOpcodes penumOpcode)
		{
			// Returns the number of text parameters an opcode takes, not the number of words. 255
			// marks a variable-length command, and anything not listed returns 0.
			switch (penumOpcode)
			{
					//One parameter commands

				//control commands
				case LECOpcodes.SetPolyDelay:
				case LECOpcodes.SetVariPolyDelayFlag:
				case LECOpcodes.SetJumpDelay:
				case LECOpcodes.SetMarkDelay:
				case LECOpcodes.SetPen:
				case LECOpcodes.SetUnits:
				case LECOpcodes.SetXYCalFactor:
				case LECOpcodes.SetZCalFactor:
				case LECOpcodes.SetMarkStepTime:
				case LECOpcodes.SetJumpStepTime:
				case LECOpcodes.JobMarker:
				case LECOpcodes.SetLaserPower:
				case LECOpcodes.SetLaserOffDelay:
				case LECOpcodes.WobbleEnable:
				case LECOpcodes.LaserOn:
				case LECOpcodes.LongDelay:
				//High Speed MOTF Specific
				case LECOpcodes.SetMotfMode:
				case LECOpcodes.SetMotfDirection:
				case LECOpcodes.EnableMotf:
				case LECOpcodes.SetLaserPowerChangeDelay:
				case LECOpcodes.SetMotfCalFactor:
				case LECOpcodes.MotfWaitForCount:
				case LECOpcodes.MotfWaitForTrigger:
					//AO Tech
				case LECOpcodes.SetActiveCorrectionTable:
				case LECOpcodes.SetFIFOCounter:
				case LECOpcodes.SetMOTFDelayCompensation:
				case LECOpcodes.SetLaserModeConfig:
				case LECOpcodes.SetLaserTiming:
				case LECOpcodes.SetLaserModDelay:
				case LECOpcodes.SetEnableLaser:
				case LECOpcodes.SetLaserEnableDelay:
				case LECOpcodes.SetLaserEnableTimeout:
				case LECOpcodes.SetAxisDACConfig:
				case LECOpcodes.SetLaserPipelineDelay:
                case LECOpcodes.SetMicrovectorDelay:
                //Load Only Commands
                case LECOpcodes.SetServoConfig:
				case LECOpcodes.SetPMFieldOrientation:
				case LECOpcodes.TransformEnable:
				case LECOpcodes.EnableParkPosition:
				case LECOpcodes.SetMotfTrackingType:
				case LECOpcodes.LaserScribe:
				case LECOpcodes.SetRasterMode:
				case LECOpcodes.SetRasterParams:
				case LECOpcodes.SetLaserOnDelay:
				//Segment commands
				case LECOpcodes.Using:
				case LECOpcodes.Stop:
				case LECOpcodes.Delete:
				case LECOpcodes.DisableSeg:
				case LECOpcodes.EnableSeg:
					return 1;

					//Two parameter commands
				case LECOpcodes.SetMarkSpeed:
				case LECOpcodes.SetJumpSpeed:
				case LECOpcodes.SetLaserFPK:
				case LECOpcodes.SetCorrectionTable:
				case LECOpcodes.WriteDigital:
				case LECOpcodes.WriteAnalog:
				case LECOpcodes.SetVariJumpDelay:
				case LECOpcodes.SetVectorSpeedParams:
				case LECOpcodes.SetWobble:
				case LECOpcodes.SetMotfTrigger:
				// Load
				case LECOpcodes.ApplicationEvent:
				case LECOpcodes.Run:
					return 2;
			
					//Three parameter commands
				//Control commands
				case LECOpcodes.SetOrigin:
				case LECOpcodes.SetOffset:
                case LECOpcodes.SetPMFieldOffset:
				case LECOpcodes.SetDitherTracking:
				case LECOpcodes.SetLaserPulse:
				case LECOpcodes.SetLaserStandby:
				case LECOpcodes.JumpAbs:
				case LECOpcodes.JumpRel:
				case LECOpcodes.MarkAbs:
				case LECOpcodes.MarkRel:
				case LECOpcodes.JumpAbsEx:
				case LECOpcodes.MarkAbsEx:
				case LECOpcodes.JumpRelEx:
				case LECOpcodes.MarkRelEx:
					return 3;

					//Four parameter commands
				//MOTF
				case LECOpcodes.MotfResetJump:
				//IO
				case LECOpcodes.WaitForIO:
				case LECOpcodes.SetTransform:
				case LECOpcodes.LaserRegulation:
					return 4;
				case LECOpcodes.SetPixelMap:
				case LECOpcodes.RasterLine:
					//Variable Length Command
					return 255;
				case LECOpcodes.Sequence:
					return 0;
				case LECOpcodes.StopAll:

				case LECOpcodes.DeleteAll:
					return 0;
			}
			return 0;
		}

		/// <summary>
				/// The number of parameters to expext with the command
				/// </summary>
				/// <param name="penumOpcode">
				/// The enumerated opcode
				/// </param>
				/// <returns>
				/// The number of optional parameters to expext
				/// </returns>
		public static uint ParameterMinCount(LECOpcodes penumOpcode)
		{
			// For the opcodes listed here the trailing parameters are optional, so the minimum is
			// below ParameterCount; for example, a jump can take only x and y. All other opcodes
			// fall back to the full count.
			switch (penumOpcode)
			{
				case LECOpcodes.SetMarkSpeed:
				case LECOpcodes.SetJumpSpeed:
				case LECOpcodes.Run:
					return 1;

				//Two parameter commands
				case LECOpcodes.SetOffset:
				case LECOpcodes.SetOrigin:
				case LECOpcodes.SetPMFieldOffset:
				case LECOpcodes.JumpAbs:
				case LECOpcodes.JumpRel:
				case LECOpcodes.MarkAbs:
				case LECOpcodes.MarkRel:
				case LECOpcodes.JumpAbsEx:
				case LECOpcodes.MarkAbsEx:
				case LECOpcodes.JumpRelEx:
				case LECOpcodes.MarkRelEx:
					return 2;
			}
			return ParameterCount(penumOpcode);
		}

		/// <summary>
		/// This internal function tells the calling method the size
		/// of the command being executed.
		/// </summary>
		/// <param name="penumOpcode">
		/// The enumerated opcode type of the command being executed.
		/// </param>
		/// <returns>
		/// The size of the command in bytes.
		/// </returns>
		public static int OpcodeSize(LECOpcodes penumOpcode)
		{
			// Sizes are in bytes and include the two-byte opcode. Any opcode not listed is 4
			// bytes, which is the opcode plus one word.
			switch (penumOpcode)
			{
				//Control Commands
				case LECOpcodes.SetMarkSpeed:
				case LECOpcodes.SetJumpSpeed:
				case LECOpcodes.SetLaserPowerChangeDelay:
					//World Transform
				case LECOpcodes.SetOffset:
				case LECOpcodes.WriteAnalog:
				case LECOpcodes.WriteDigital:
				case LECOpcodes.LaserOn:
				case LECOpcodes.LongDelay:
				//High Speed MOTF Specific
				case LECOpcodes.ApplicationEvent:
				case LECOpcodes.SetMotfCalFactor:
				case LECOpcodes.MotfWaitForCount:
				case LECOpcodes.MotfWaitForTrigger:
				case LECOpcodes.SetMOTFDelayCompensation:
					//AO Tech
				case LECOpcodes.SetLaserFPK:
				case LECOpcodes.SetCorrectionTable:
				case LECOpcodes.SetPMFieldOffset:
				case LECOpcodes.LaserScribe:
                case LECOpcodes.SetWobble:
					return 8;

				case LECOpcodes.MotfResetJump:
				case LECOpcodes.SetLaserPulse:
				case LECOpcodes.SetLaserStandby:
				case LECOpcodes.WaitForIO:
					return 12;

					//Primitive Commands
				case LECOpcodes.JumpAbs:
				case LECOpcodes.JumpRel:
				case LECOpcodes.MarkAbs:
				case LECOpcodes.MarkRel:
					// 16 bytes is the opcode plus seven words, so the three short coordinates are
					// followed by four zero words of padding.
					return 16;

				case LECOpcodes.SetTransform:
				case LECOpcodes.JumpAbsEx:
				case LECOpcodes.MarkAbsEx:
				case LECOpcodes.JumpRelEx:
				case LECOpcodes.MarkRelEx:
				case LECOpcodes.LaserRegulation:
					return 20;

					//Segment and sequence commands
				case LECOpcodes.Segment:
					// 140 bytes is the opcode, the 64-word name and then 5 further words, which
					// hold the two unsigned 32-bit values plus one word of padding.
					return (int)SizeOfSeg.Header;
				case LECOpcodes.Sequence:
					return (int)SizeOfSeg.Sequence;
				case LECOpcodes.Using:
				case LECOpcodes.Stop:
				case LECOpcodes.Delete:
				case LECOpcodes.DisableSeg:
				case LECOpcodes.EnableSeg:
					return (int)SizeOfSeg.SeqCmd;
				case LECOpcodes.Run:
					// 134 bytes is the opcode, the 64-word name and one 32-bit value.
					return (int)SizeOfSeg.SeqRun;
			}
			return 4;
		}
		#endregion

		#region members

		/// <summary>
		/// The opcode of the AT Command.
		/// </summary>
		private LECOpcodes m_enumOpcode = LECOpcodes.JumpAbs;

		/// <summary>
		/// The list of parameters corresponding to the
		/// AT command to be executed.
		/// </summary>
		private ArrayList m_lstParameters = new ArrayList();

		/// <summary>
		/// The amount of time was needed to execute the command.
		/// </summary>
		public uint ExecutionTime;

		/// <summary>
		/// A fixed en-US culture keeps decimal parsing the same whatever the user's regional
		/// settings are.
		/// </summary>
		private CultureInfo usCulture = 
			new CultureInfo("en-US", false);
		#endregion
	}

}
