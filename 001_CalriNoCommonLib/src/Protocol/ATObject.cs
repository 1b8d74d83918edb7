using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Compiles and contains the run-time commands of a job object.
	/// </summary>
    [ComVisible(false)]
	public class AtObject
	{
		#region Member variables

		// Mark / Jump Parameters
		private GlobalMarkJumpParams poMarkJumpParams;

		/// <summary>
		/// total execution time for the object in milliseconds
		/// </summary>
		private uint totalExecutionTime;

		/// <summary>
		/// Flag indicating that commands have been processed / translated
		/// This flag is set to false if any commands are added and set
		/// to true once commands are processed
		/// </summary>
		private bool m_bProcessCommands;

		/// <summary>
		/// Number of leading commands already processed; only those after them are processed next
		/// </summary>
		private int m_iProcessed;

		private ArrayList m_lstInstructions = new ArrayList();

		private int objIndex = -1;
		
		#endregion Member variables
		
		#region Constructors / Destructors	

		/// <summary>
		/// constructor
		/// </summary>
		public AtObject()
		{
       		// With no shared parameters, each object gets its own default GlobalMarkJumpParams, so
       		// every delay, step size and calibration value starts at zero until a Set command in
       		// the list changes it.
       		poMarkJumpParams = new GlobalMarkJumpParams();
		}

        /// <summary>
        /// constructor
        /// </summary>
        /// <param name="oMarkJumpParams"></param>
        public AtObject(ref GlobalMarkJumpParams oMarkJumpParams)
        {
            // The caller's parameter instance is shared rather than copied. ProcessCommands writes
            // the values of the Set commands into it, so those settings are visible to the caller
            // and to any other AtObject built on the same instance.
            poMarkJumpParams = oMarkJumpParams;
        }

		#endregion Constructors / Destructors	

		#region GET/SET Methods
		
		/// <summary>
		/// Returns the total execution time for the object in milliseconds
		/// This value is only valid AFTER the object is compiled.
		/// </summary>
		public uint TotalExecutionTime
		{
			get
			{
				// This sums the ExecutionTime of each mark and jump. It is zero until
				// ProcessCommands has run, and Clear resets it.
				return totalExecutionTime;
			}
		}
		
		/// <summary>
		/// Returns/Sets index of object within overall set of commands.
		/// This is a utility function for use by external programs.
		/// </summary>
		public int ObjectIndex
		{
			get
			{
				return objIndex;
			}
			set
			{
				objIndex = value;
			}
		}

		/// <summary>
		/// Indexer function for the collection of at commands
		/// </summary>
		public object this[ int idx ]
		{
			get
			{
				if ( idx > -1 && idx < m_lstInstructions.Count )
				{
					return m_lstInstructions[ idx ];
				}
				else
				{
					throw new System.InvalidOperationException("[AtObject.get_Item] Index out of range");
				}

			}
			set
			{
				// An index equal to Count appends a new entry, so the setter can grow the list by
				// exactly one. Anything further out throws.
				if ( idx > -1 )
				{
					if (idx < m_lstInstructions.Count)
						m_lstInstructions[idx] = value;
					else if (idx == m_lstInstructions.Count)
						m_lstInstructions.Add(value);
					else
						throw new System.InvalidOperationException("[AtObject.set_Item] Index out of range");
				}
				else
					throw new System.InvalidOperationException("[AtObject.set_Item] Index out of range");
			}
		}

		#endregion GET/SET Methods

		#region AT Command Handling

		/// <summary>
		/// Adds a new command to this object.  The command must have all parameters 
		/// necessary to generate it's bytes correctly in a call to ToBytes(). 
		/// This command increments size.  
		/// </summary>
		/// <param name="poCommand">AtCommand that is being placed in this object.</param>
		public int Add( AtCommand poCommand )
		{
			m_bProcessCommands = false;
			return m_lstInstructions.Add( poCommand );
		}

		/// <summary>
		/// Clears all entries in all the objects of an AtObject.
		/// </summary>
		public void Clear()
		{
			m_lstInstructions.Clear();
			m_iProcessed = 0;
			totalExecutionTime = 0;
			// this resets the object index 
			// the object index does not represent the number of AtCommands collected
			// in the object.
			objIndex = -1;
		}

		/// <summary>
		/// Returns total number of AtCommands built so far.
		/// </summary>
		public int Count
		{
			get
			{
				return m_lstInstructions.Count;
			}
		}


		/// <summary>
		/// Returns number of bytes for this object.
		/// </summary>
		public int Size
		{
			get
			{
				// Sizes are only final after processing, because processing inserts and appends
				// parameters and removes the Set commands.
				if (!m_bProcessCommands)
					ProcessCommands();

				int iReturn = 0;

				foreach (AtCommand oCommand in m_lstInstructions)
					iReturn += oCommand.CommandSize;

				// Room for two JobMarker opcodes is added on top of the command bytes.
				return (iReturn + AtCommand.OpcodeSize( LECOpcodes.JobMarker ) + 
					AtCommand.OpcodeSize( LECOpcodes.JobMarker ));
			}
		} // Size

		/// <summary>
		/// Return the bytes representing the AtCommands stored.
		/// </summary>
		/// <returns></returns>
		public byte[] ToBytes()
		{
			// The byte arrays are gathered first so that the exact total length is known before
			// the single output buffer is allocated.
			ArrayList oArray = new ArrayList();
			ArrayList oList = ToCommands();
			
			
			int iSize = 0;
			byte[] oBytes;
			foreach ( AtCommand oCommand in oList )
			{
				oBytes = oCommand.ToBytes();
				iSize += oBytes.Length;
				oArray.Add( oBytes );
			}
			
			byte[] oReturnArray = new byte[iSize];

			int iIndex = 0;
			foreach ( byte[] oByte in oArray )
			{
				System.Array.Copy(oByte, 0, oReturnArray, iIndex, oByte.Length);
				iIndex += oByte.Length;
			}

			return oReturnArray;
		}

		/// <summary>
		/// Returns collection of AtCommands from the commands collection
		/// </summary>
		/// <returns></returns>
		public ArrayList ToCommands() 
		{
			ArrayList oCommands = new ArrayList();
			// Only the commands added since the last processing are processed; the others are
			// returned as they are.
			if (!m_bProcessCommands)
				ProcessCommands();

			foreach (AtCommand oCommand in m_lstInstructions)
			{
				oCommands.Add( oCommand );
			}

			return oCommands;
		} // ToCommands

		#region Length Related Methods

		/// <summary>
		/// Calculates the length between 2 points, returns units in bits
		/// </summary>
		/// <param name="psX1"></param>
		/// <param name="psY1"></param>
		/// <param name="psZ1"></param>
		/// <param name="psX2"></param>
		/// <param name="psY2"></param>
		/// <param name="psZ2"></param>
		/// <returns></returns>
		public double CalcLength(double psX1, double psY1, double psZ1, double psX2, double psY2, double psZ2)
		{
			double dblDifX = System.Math.Abs(psX2 - psX1);
			double dblDifY = System.Math.Abs(psY2 - psY1);
			double dblDifZ = System.Math.Abs(psZ2 - psZ1);
			
			double r;
			
			// When two axes are unchanged, the distance is just the third difference, which skips
			// the square root. For example, (0,0,0) to (0,5,0) gives 5.
			if ((dblDifZ == 0) && (dblDifX == 0))
				r = dblDifY;
			else if((dblDifZ == 0) && (dblDifY == 0))
				r = dblDifX;
			else if((dblDifX == 0) && (dblDifY == 0))
				r = dblDifZ;
			else
				r = System.Math.Sqrt(System.Math.Pow(dblDifX, 2) + System.Math.Pow(dblDifY, 2) + System.Math.Pow(dblDifZ, 2));
			
			return r;
		}

		// added for raster
		public double xCalcLength(double psX1, double psY1, double psX2, double psY2)
		{
			double dblDifX = System.Math.Abs(psX2 - psX1);
			double dblDifY = System.Math.Abs(psY2 - psY1);
		
			// In 2D only one axis needs to be zero to skip the square root. For example, (0,0) to
			// (3,4) falls through and gives 5.
			if ( ( dblDifX == 0 ))
				return dblDifY;
			if ( (dblDifY == 0))
				return dblDifX;

			return System.Math.Sqrt(System.Math.Pow(dblDifX, 2) + System.Math.Pow(dblDifY, 2));
		}

		#endregion Length Related Methods

		#region Angle Related Methods

		/// <summary>
		/// Calculates the angle of the line between 2 points, returns degrees
		/// </summary>
		/// <param name="psX1"></param>
		/// <param name="psY1"></param>
		/// <param name="psX2"></param>
		/// <param name="psY2"></param>
		/// <returns></returns>
		private double CalcAngle(int psX1, int psY1, int psX2, int psY2)
		{
			
			double dblDifX = psX2 - psX1;
			double dblDifY = psY2 - psY1;

			double r = 0.0;

			// The result covers 0 to just under 360 degrees, measured counter-clockwise from +X.
			// Equal points give 0.
			if ( dblDifX == 0 ) 
			{
				if ( dblDifY == 0 )
				{
					r = 0;
				}
				else if ( dblDifY > 0 )
				{
					r = ( System.Math.PI / 2 );
				}
				else
				{
					r = ( 1.5 * System.Math.PI );
				}
			}
			else if ( dblDifY == 0 )
			{
				if ( dblDifX > 0 )
				{
					r = 0;
				}
				else
				{
					r = System.Math.PI;
				}
			}
			else if ( dblDifX < 0 )
			{
				// Atan only covers -90 to 90 degrees, so pi is added in the left half-plane. For
				// example, (0,0) to (-1,-1) gives 45 + 180 = 225 degrees.
				r = System.Math.Atan( dblDifY / dblDifX ) + System.Math.PI;
			}
			else if ( dblDifY < 0 )
			{
				// A lower-right direction gets 2*pi added, so it lands in 270 to 360 instead of
				// going negative. For example, (0,0) to (1,-1) gives 315.
				r = System.Math.Atan( dblDifY / dblDifX ) + ( 2 * System.Math.PI );
			}
			else
			{
				r = System.Math.Atan( dblDifY / dblDifX );
			}

			r = ( r * 180 / System.Math.PI );
			
			return r;
		}

		/// <summary>
		/// The scale factor runs from 0 for a straight continuation to 2 for a full reversal, as 1
		/// - cos(angle). For example, 60 degrees gives 0.5, so half the poly delay is added at 60
		/// and twice the poly delay at 180.
		/// </summary>
		private double CalcScaleDelay( double pdAngle )
		{
			// The exact angles return constants, which keeps floating-point cos rounding out of
			// the common 0, 90 and 180 cases.
			if ( pdAngle == 0)
				return 0;
			else if ( pdAngle == 90 )
				return 1;
			else if ( pdAngle == 180 )
				return 2;
			
			return ( 1 - System.Math.Cos( pdAngle * System.Math.PI / 180 ) );
		}

		#endregion Angle Related Methods
		
		/// <summary>
		/// Finalizes the AtCommands stored in this object in the ProcessCommands method.
		/// This is where poly / jump delay, speed params, lengths are determined.
		/// Each command is processed once: m_iProcessed counts those done and m_bProcessCommands
		/// is flagged until more are added.
		/// </summary>
		private void ProcessCommands() 
		{
			ArrayList oRemovables = new ArrayList();
			AtCommand oPrevious = null;
			double dblPrevAngle = 0;
			// iMarks counts the moves in the current polyline. A corner delay is only written once
			// there are at least two segments, which means iMarks > 2.
			int iMarks = 1;
			
			uint uiMarkStepSize = 0;
			uint uiMarkStepPeriod = 0;
			
			short sDelay = 0;
			long lLength = 0, lExTime = 0, i;
			
			short sLengthHighWord, sLengthLowWord;
			double dblAngle, dblAngleDiff;
      
			int j = m_iProcessed;
			// j follows each command's position in the original list. The positions of Set
			// commands are recorded so those commands can be removed after the loop.
			foreach ( AtCommand oCommand in m_lstInstructions.GetRange( m_iProcessed, m_lstInstructions.Count - m_iProcessed ) )
			{
				switch ( oCommand.Opcode )
				{
					case LECOpcodes.MarkAbsEx:
					case LECOpcodes.JumpAbsEx:
						// Slot 0 is a new delay slot. X, Y and Z then sit at 1..6 as low/high
						// 16-bit word pairs.
						oCommand.Parameters.Insert( 0, 0 );
						// Five parameters after the insert means a 2D move, so Z is padded with
						// two zero words. This keeps indices 5 and 6 valid for CalcLength.
						if ( oCommand.Parameters.Count == 5 )
						{
							oCommand.Parameters.Add( (short) 0 );
							oCommand.Parameters.Add( (short) 0 );
						}

						lLength = 0;
						if ( oPrevious != null )
						{
							// Each coordinate is rebuilt as a 32-bit value: the high word is
							// shifted left 16 and the low word is masked so its sign bit does not
							// spread.
							lLength = (long) CalcLength
								( ( ( short ) oPrevious.Parameters[ 2 ] << 16 | ( ( (short) oPrevious.Parameters[ 1 ] ) & 0xFFFF ) ),
								( ( ( short ) oPrevious.Parameters[ 4 ] << 16 | ( ( (short) oPrevious.Parameters[ 3 ] ) & 0xFFFF ) ) ),
								( ( ( short ) oPrevious.Parameters[ 6 ] << 16 | ( ( (short) oPrevious.Parameters[ 5 ] ) & 0xFFFF ) ) ),
								( ( ( short ) oCommand.Parameters[ 2 ] << 16 | ( ( (short) oCommand.Parameters[ 1 ] ) & 0xFFFF ) ) ),
								( ( ( short ) oCommand.Parameters[ 4 ] << 16 | ( ( (short) oCommand.Parameters[ 3 ] ) & 0xFFFF ) ) ),
								( ( ( short ) oCommand.Parameters[ 6 ] << 16 | ( ( (short) oCommand.Parameters[ 5 ] ) & 0xFFFF ) ) ) );
						}
						// A jump starts a new polyline. It keeps the length measured from the
						// previous point, but it gets no corner delay, and the next segment is not
						// compared against the line before the jump.
						if (oCommand.Opcode == LECOpcodes.JumpAbsEx)
						{
							oPrevious = null;
							dblPrevAngle = 0;
							iMarks = 1;
						}

						sLengthHighWord = 0;
						sLengthLowWord = 0;

						if ( lLength > 0 )
						{
							// The 32-bit length is appended as a low word followed by a high word.
							// For example, 70000 becomes low 4464 and high 1.
							sLengthHighWord = (short) ( ( lLength & 0xFFFF0000 ) >> 16 );
							sLengthLowWord = (short) ( lLength & 0xFFFF );
						}
      
						oCommand.Parameters.Add( sLengthLowWord );
						oCommand.Parameters.Add( sLengthHighWord );

						if ( ( oPrevious != null ) &&
							( oPrevious.Opcode != LECOpcodes.RasterLine ) )
						{
							if ( poMarkJumpParams.bVariPolyDelayFlag == true )
							{
								dblAngle = CalcAngle
										( ( ( short ) oPrevious.Parameters[ 2 ] << 16 | ( ( ( short ) oPrevious.Parameters[ 1 ] ) & 0xFFFF ) ),
										( ( ( short ) oPrevious.Parameters[ 4 ] << 16 | ( ( ( short ) oPrevious.Parameters[ 3 ] ) & 0xFFFF ) ) ),
										( ( ( short ) oCommand.Parameters[ 2 ] << 16 | ( ( ( short ) oCommand.Parameters[ 1 ] ) & 0xFFFF ) ) ),
										( ( ( short ) oCommand.Parameters[ 4 ] << 16 | ( ( ( short ) oCommand.Parameters[ 3 ] ) & 0xFFFF ) ) ) );
       
								if ( iMarks > 2 )
								{
									// The direction change is folded into the 0 to 180 range. For
									// example, 350 against 10 gives 340, which is stored as 20.
									dblAngleDiff = ( dblPrevAngle > dblAngle ) ? ( dblPrevAngle - dblAngle ) : ( dblAngle - dblPrevAngle );
									if ( dblAngleDiff > 180 )
										dblAngleDiff = 360 - dblAngleDiff;
           
									// The corner delay goes on the previous command, because that
									// command ends at the corner.
									oPrevious.Parameters[ 0 ] = (short) ( CalcScaleDelay( dblAngleDiff ) * poMarkJumpParams.sPolyDelay );
								}

								dblPrevAngle = dblAngle;
							}
							else if ( iMarks > 2 )
								oPrevious.Parameters[ 0 ] = poMarkJumpParams.sPolyDelay;
						}
      
						if (oCommand.Opcode == LECOpcodes.JumpAbsEx)
						{
							if ((lLength != 0) && poMarkJumpParams.bVariJumpDelayFlag && 
								(lLength < poMarkJumpParams.sVariJumpDelayLimit))
							{
								// The delay scales linearly with jump length below the limit, from
								// the vari delay up to the jump delay. For example, jump 500, vari
								// 100, limit 200 and length 50 give 100 + 50 * 400 / 200 = 200.
								sDelay = (short) ( poMarkJumpParams.sVariJumpDelay + lLength * 
									( (long) poMarkJumpParams.sJumpDelay - 
									(long) poMarkJumpParams.sVariJumpDelay ) / 
									( (long) poMarkJumpParams.sVariJumpDelayLimit ) );
							}
							else
							{
								sDelay = poMarkJumpParams.sJumpDelay;
							}
							uiMarkStepSize = poMarkJumpParams.JumpStepSize;
							uiMarkStepPeriod = poMarkJumpParams.JumpStepPeriod;
						}
						else
						{
							sDelay = poMarkJumpParams.sMarkDelay;
							uiMarkStepSize = poMarkJumpParams.MarkStepSize;
							uiMarkStepPeriod = poMarkJumpParams.MarkStepPeriod;
						}

						oCommand.Parameters[0] = sDelay;

						if (uiMarkStepSize == 0)
							oCommand.ExecutionTime = (uint) sDelay;
						else
						{
							// Time is the number of whole steps times the step period plus the
							// delay, and a partial step counts as a full one. For example, length
							// 1000, step 300, period 10 and delay 50 give 3*10 + 50 = 80, plus 10
							// for the remainder, so 90.
							oCommand.ExecutionTime = (uint) ((lLength /  uiMarkStepSize) * uiMarkStepPeriod + sDelay);
							if ((uint) lLength % uiMarkStepSize != 0)
								oCommand.ExecutionTime += uiMarkStepPeriod;
						}

						totalExecutionTime += oCommand.ExecutionTime;

						oPrevious = oCommand;
						iMarks++;
						break;
					case LECOpcodes.MarkAbs:
					case LECOpcodes.JumpAbs:
						// Plain moves carry 16-bit X and Y, and 2D input gets Z = 0. The length
						// then takes indices 3 and 4, and the delay is appended at 5.
						if ( oCommand.Parameters.Count == 2 )
						{
							short sZero = 0;

							oCommand.Parameters.Add( sZero );
						}

						lLength = 0;
						if ( oPrevious != null )
						{
							lLength = (long) CalcLength
								( ( short ) oPrevious.Parameters[ 0 ],
								( short ) oPrevious.Parameters[ 1 ],
								( short ) oPrevious.Parameters[ 2 ],
								( short ) oCommand.Parameters[ 0 ],
								( short ) oCommand.Parameters[ 1 ],
								( short ) oCommand.Parameters[ 2 ] );
						}
						if (oCommand.Opcode == LECOpcodes.JumpAbs)
						{
							oPrevious = null;
							dblPrevAngle = 0;
							iMarks = 1;
						}

						sLengthHighWord = 0;
						sLengthLowWord = 0;
						if ( lLength > 0 )
						{
							sLengthHighWord = (short) ( ( lLength & 0xFFFF0000 ) >> 16 );
							sLengthLowWord = (short) ( lLength & 0xFFFF );
						}
      
						oCommand.Parameters.Add( sLengthLowWord );
						oCommand.Parameters.Add( sLengthHighWord );

						if ( ( oPrevious != null ) &&
							( oPrevious.Opcode != LECOpcodes.RasterLine ) )
						{
							if ( poMarkJumpParams.bVariPolyDelayFlag == true )
							{
								dblAngle = CalcAngle(
									( (short) oPrevious.Parameters[ 0 ] ),
									( (short) oPrevious.Parameters[ 1 ] ),
									( (short) oCommand.Parameters[ 0 ] ),
									( (short) oCommand.Parameters[ 1 ] ) );
       
								if ( iMarks > 2 )
								{
									dblAngleDiff = ( dblPrevAngle > dblAngle ) ? ( dblPrevAngle - dblAngle ) : ( dblAngle - dblPrevAngle );
									if ( dblAngleDiff > 180 )
										dblAngleDiff = 360 - dblAngleDiff;
           
									// Index 5 holds the delay slot of the previous plain move, as
									// appended by the Add below.
									oPrevious.Parameters[ 5 ] = (short) ( CalcScaleDelay( dblAngleDiff ) * poMarkJumpParams.sPolyDelay );
								}

								dblPrevAngle = dblAngle;
							}
							else if ( iMarks > 2 )
								oPrevious.Parameters[ 5 ] = poMarkJumpParams.sPolyDelay;
						}
      
						if (oCommand.Opcode == LECOpcodes.JumpAbs)
						{
							if ((lLength != 0) && poMarkJumpParams.bVariJumpDelayFlag && 
								(lLength < poMarkJumpParams.sVariJumpDelayLimit))
							{
								sDelay = (short) ( poMarkJumpParams.sVariJumpDelay + lLength * 
									( (long) poMarkJumpParams.sJumpDelay - 
									(long) poMarkJumpParams.sVariJumpDelay ) / 
									( (long) poMarkJumpParams.sVariJumpDelayLimit ) );
							}
							else
							{
								sDelay = poMarkJumpParams.sJumpDelay;
							}
							uiMarkStepSize = poMarkJumpParams.JumpStepSize;
							uiMarkStepPeriod = poMarkJumpParams.JumpStepPeriod;
						}
						else
						{
							sDelay = poMarkJumpParams.sMarkDelay;
							uiMarkStepSize = poMarkJumpParams.MarkStepSize;
							uiMarkStepPeriod = poMarkJumpParams.MarkStepPeriod;
						}

						oCommand.Parameters.Add( sDelay );

						if (uiMarkStepSize == 0)
							oCommand.ExecutionTime = (uint) sDelay;
						else
						{
							oCommand.ExecutionTime = (uint) ((lLength /  uiMarkStepSize) * uiMarkStepPeriod + sDelay);
							if ((uint) lLength % uiMarkStepSize != 0)
								oCommand.ExecutionTime += uiMarkStepPeriod;
						}

						totalExecutionTime += oCommand.ExecutionTime;

						oPrevious = oCommand;
						iMarks++;
						break;
					case LECOpcodes.JumpAndFireList:
					case LECOpcodes.JumpListAbs2D:
					case LECOpcodes.JumpListAbs3D:
					case LECOpcodes.MarkListAbs2D:
					case LECOpcodes.MarkListAbs3D:
						// List commands break the polyline, so no length or corner is measured
						// across them.
						oPrevious = null;
						dblPrevAngle = 0;
						iMarks = 1;
						break;
					// Set commands only update the shared parameters that later moves in this loop
					// read. They are then removed from the output list.
					case LECOpcodes.SetPolyDelay:
						poMarkJumpParams.sPolyDelay = (short) oCommand.Parameters[ 0 ];
						oRemovables.Add( j );
						break;
					case LECOpcodes.SetVariPolyDelayFlag:
						poMarkJumpParams.bVariPolyDelayFlag = ( (short) oCommand.Parameters[ 0 ] != 0 );
						oRemovables.Add( j );
						break;
					case LECOpcodes.SetJumpDelay:
						poMarkJumpParams.sJumpDelay = (short) oCommand.Parameters[ 0 ];
						oRemovables.Add( j );
						break;
					case LECOpcodes.SetVariJumpDelay:
						poMarkJumpParams.sVariJumpDelay = (short) oCommand.Parameters[ 0 ];
						poMarkJumpParams.sVariJumpDelayLimit = (short) oCommand.Parameters[ 1 ];
						// A zero limit turns the variable jump delay off.
						poMarkJumpParams.bVariJumpDelayFlag = ( poMarkJumpParams.sVariJumpDelayLimit != 0 );
						oRemovables.Add( j );
						break;
					case LECOpcodes.SetMarkDelay:
						poMarkJumpParams.sMarkDelay = (short) oCommand.Parameters[ 0 ];
						oRemovables.Add( j );
						break;
					case LECOpcodes.SetPen:
					case LECOpcodes.BeginPixels:
					case LECOpcodes.EndPixels:
					case LECOpcodes.JumpCircleStart:
					case LECOpcodes.JumpCircleEnd:
					case LECOpcodes.StepMotor:
						break;
					case LECOpcodes.LaserOn:
					case LECOpcodes.LaserScribe:
					case LECOpcodes.LongDelay:
					case LECOpcodes.SetMOTFDelayCompensation:
					case LECOpcodes.SetMotfCalFactor:
					case LECOpcodes.MotfWaitForTrigger:
					case LECOpcodes.MotfWaitForCount:
						// These commands get a leading zero word in front of their own parameters.
						oCommand.Parameters.Insert( 0, (short) 0 );
						break;
					case LECOpcodes.SetPMFieldOffset:
					case LECOpcodes.SetOffset:
						if ( oCommand.Parameters.Count == 2 )
						{
							short sZero = 0;

							oCommand.Parameters.Add( sZero );
						}
						break;
					case LECOpcodes.SetMarkStepTime:
						poMarkJumpParams.MarkStepTime = Convert.ToInt32( oCommand.Parameters[ 0 ] );
						oRemovables.Add( j );
						break;
					case LECOpcodes.SetJumpStepTime:
						poMarkJumpParams.JumpStepTime = Convert.ToInt32( oCommand.Parameters[ 0 ] );
						oRemovables.Add( j );
						break;
					case LECOpcodes.SetVectorSpeedParams:
						poMarkJumpParams.MaxUpdateInterval = Convert.ToUInt32( oCommand.Parameters[ 0 ] );
						poMarkJumpParams.MaxSpeedError = Convert.ToUInt32( oCommand.Parameters[ 1 ] );
						oRemovables.Add( j );
						break;
					case LECOpcodes.SetXYCalFactor:
						poMarkJumpParams.dXYCalFactor = Convert.ToDouble(oCommand.Parameters[0]);
						oRemovables.Add( j );
						break;
					case LECOpcodes.SetZCalFactor:
						poMarkJumpParams.dZCalFactor = Convert.ToDouble(oCommand.Parameters[0]);
						oRemovables.Add( j );
						break;
					case LECOpcodes.SetOrigin:
              poMarkJumpParams.dOriginX = Convert.ToDouble(oCommand.Parameters[0]);
              poMarkJumpParams.dOriginY = Convert.ToDouble(oCommand.Parameters[1]);
              if (oCommand.Parameters.Count == 3)
                poMarkJumpParams.dOriginZ = Convert.ToDouble(oCommand.Parameters[2]);

						oRemovables.Add( j );
						break;
					case LECOpcodes.SetUnits:
						poMarkJumpParams.Units = (short) oCommand.Parameters[ 0 ];
						oRemovables.Add( j );
						break;
					case LECOpcodes.RasterLine:
						// A raster line becomes the start point for the next move's length. It is
						// excluded from corner-delay calculation by the checks above.
						oPrevious = oCommand;
						break;
				}
				j++;
			}

			// Removal runs from the highest recorded index down, so removing an entry never shifts
			// the positions still to be removed.
			for ( i = oRemovables.Count; i > 0; i-- )
			{
				m_lstInstructions.RemoveAt( (int) oRemovables[ (int) i - 1 ] );
			}

			// Setting this flag and the count is what stops a second pass from inserting and
			// appending the parameters again.
			m_iProcessed = m_lstInstructions.Count;
			m_bProcessCommands = true;
		}//ProcessCommands

		#endregion AT Command Handling

		/// <summary>
		/// JobCommandsToObject adds the list of job commands to the AtObject
		/// </summary>
		/// <param name="jobCommands"></param>
		public void JobCommandsToObject(ArrayList jobCommands)
		{
			m_bProcessCommands = false;
			foreach(AtCommand atCommand in jobCommands)
			{
				m_lstInstructions.Add(atCommand);
			}
		}

		/// <summary>
		/// GetCommands returns an array list of the commands stored in an AtObject
		/// </summary>
		/// <returns></returns>
		public ArrayList GetCommands()
		{
			ArrayList commands = new ArrayList();

			foreach(AtCommand atCommand in m_lstInstructions)
				commands.Add(atCommand);

			return commands;
		}
	}

	/// <summary>
	/// unmanaged struct equivalent for Parameters.cs
	/// </summary>
	public class GlobalMarkJumpParams
	{
		public short sJumpDelay;
		public short sMarkDelay;
		public bool bVariJumpDelayFlag;
		public short sVariJumpDelayLimit;
		public short sVariJumpDelay;
		public short sPolyDelay;
		public bool bVariPolyDelayFlag;
		public short Units;
		public double dXYCalFactor;
		public double dZCalFactor;
		public double dOriginX;
		public double dOriginY;
		public double dOriginZ;
		public double dOffsetX;
		public double dOffsetY;
		public double dOffsetZ;
		public double dfMatrix11;
		public double dfMatrix12;
		public double dfMatrix21;
		public double dfMatrix22;
		public long MarkStepTime;
		public long JumpStepTime;
		public long MaxUpdateInterval;
		public long MaxSpeedError;
        public uint MarkStepPeriod;
        public uint MarkStepSize;
        public uint JumpStepPeriod;
        public uint JumpStepSize;
		public double dfMotfCalFactor;
	}
}
