using CalriNo.CommonLib.General;

namespace CalriNo.CommonLib.Protocol
{
	#region JobOpCodes
	public enum AdjustType {
			Normal, 
			ClearOnAbort};

	public enum AbortReason {
      Job, 
      Terminate,
      Internal};

	/// <summary>
	/// Explicit value 1111. Each later member counts up by one from it, up to RTTransform2D = 1126.
	/// Inserting a member shifts every value after it.
	/// </summary>
	public enum PriorityIDs
	{
		// invalid value
		Unknown  = -1,
		/// <summary>
		/// Only Abort is fixed. Alive is 1112, Adjust 1113, and so on.
		/// </summary>
		Abort = 1111,
		Alive,
		Adjust,
		Run,
		Update,
		Suspend,
		Resume,
		Registers,
		Interlocks,
		Offsets,
		Transform,
		Restart,
		StopCurrentSequence,
		StopAllSequences,
		Flush,
		RTTransform2D,
		// The session's name for Registers (AtPriority maps GetRegisters to Registers).
		GetRegisters = Registers,
	};

	[System.Runtime.InteropServices.ComVisible(false)]
	public enum LECOpcodes {
    /// <summary>
    /// Negative values lie outside every opcode range in use, so they can serve as local markers.
    /// </summary>
    Unknown		      = -2,
    Skip		      = -1,		// hack for virtualized PSL files

    // place holder
    RegisterData      = 0x0000004,	// from..
    Interlocks        = 0x0000005,	// device event: the code in the high word (DeviceEvents) tells what happened
                    
    // LEC applied opcodes
    LaserOn         = 0x03001,		// Laser on.
    LongDelay       = 0x03002,		// Specify a long delay (>131us).

    JumpAbs			= 0x0B000,		// Jump to absolute location in objects coordinate system.
    JumpRel			= 0x0B001,		// Jump to offset from the current position.
    MarkAbs			= 0x0B003,		// Draw a line to an absolute location.
    MarkRel			= 0x0B004,		// Draw a line to an offset from the current position.

    #region extended jumpmark commands
    JumpAbsEx		= 0x0D133,		// Jump to absolute location in objects coordinate system.
    JumpRelEx		= 0x0D139,		// Jump to offset from the current position.
    MarkAbsEx       = 0x0D132,	    // Draw a line to an absolute location.
    MarkRelEx		= 0x0D138,		// Draw a line to an offset from the current position.
    #endregion

    WriteAnalog     = 0x0400B,	// Write analog value to integer13 DAC.
    WriteDigital    = 0x0400C,	// Write to 16-bit D/A output.

    LaserSignalOn   = 0x00014,	// Enable Laser signal.
    LaserSignalOff  = 0x00015,	// Disable Laser signal.

    #region Application events
    ApplicationEvent = 0x05040,	// Send a special event to the server app.

		/// <summary>
		/// Small values that sit apart from ApplicationEvent. AppEvents.BeginJob and
		/// AppEvents.EndJob are raised when these appear in the stream.
		/// </summary>
		BeginJob		= 0x00041,
		EndJob			= 0x00042,
		JobMarker		= 0x01043,		// special value for JobMarkEvent

    #endregion 

    #region Local  Jump and Mark Speed
    SetMarkSpeed    = 0x04100,	// Line speed in galvo steps/sec
    SetJumpSpeed    = 0x04101,	// Jump speed in galvo steps/sec
    SetPMMarkSpeedPct = 0x03123,	// Mark speed (% of maximum speed)
    #endregion

    #region Laser Properties
    SetLaserPower         = 0x01102,
    SetLaserOffDelay      = 0x01103,
    SetPMLaserPowerPct    = 0x03124,
    SetLaserOnDelay       = 0x02104,
    #endregion

    #region Beam wobble
    SetWobble             = 0x01105,	// Set beam wobble parameters.
    WobbleEnable          = 0x01106,	// Enable beam wobble.
    #endregion

    #region Posn and Rotate System
    SetOffset				= 0x03131,	// Sets position offset parameters.
    SetTransform			= 0x0D130,
    TransformEnable			= 0x01129,
    #endregion
    
    #region Raster scanning
    SetRasterMode			= 0x08001,	// Set raster scanning mode.
    SetPixelMap				= 0x08002,	// Set a new pixel map to put onto the coordinate plane
    SetRasterParams			= 0x08003,	// Set raster parameters.
    RasterLine				= 0x0D107,  // Draw a raster scan line.
    #endregion
    
    #region PM Stuff
	SetResetJump			= 0x00108,	// turn on jump reset when going to Raster mode
	SetPMFieldOffset		= 0x06127,	// Set the field offset.
	SetPMFieldOrientation	= 0x01128,	// Set field orientation (0, 90, 180, 270)
	SetDitherTracking		= 0x01142,	// Set dither and beam-tracking. (combined settings)
	#endregion

    #region Motion on the fly
    SetMotfMode             = 0x01109,	// Set Motion-on-the-fly mode.
    SetMotfTrigger          = 0x01140,	// Set Motion-on-the-fly qdist trigger.
    SetMotfTrackingType     = 0x01143,	// Set Motion-on-the-fly tracking mode
    SetMotfDirection        = 0x0110B,	// Set Motion-on-the-fly direction
    EnableMotf				= 0x0110C,  // Enables MOTF
    SetLaserPowerChangeDelay = 0x03109, // used for Power Change
    SetMotfCalFactor	    = 0x0310A,	// Sets Motion-on-the-fly calibration factor
    MotfWaitForCount		= 0x0310D,	// Waits for a motion on the fly event.
    MotfWaitForTrigger		= 0x03141,	// WaitForMotfTrigger. Source/directions
    MotfResetJump           = 0x0710E,	// used for Motion-On-The-Fly
    #endregion

    #region Correction Table
    SetCorrectionTable		= 0x05111,	// Sets a calibration table.
    SetActiveCorrectionTable= 0x01112,	// Sets the current table
    #endregion
    
    #region Laser Mod control
    SetFIFOCounter			= 0x01113,	// Jump/Mark stream flow control.
	SetLaserModeConfig		= 0x01114,	// Configures the laser mod mode
	SetLaserTiming			= 0x01115,	// these timing params. same as in LaserModeConfig
	SetLaserPulse			= 0x09116,	// Fixed Pulses or Pulsing between points during jump/mark
	SetLaserStandby			= 0x09117,	// Fixed Baseline levels for Q and Off during jump/mark
	SetPMPulseWidthPct		= 0x03125,	// PM Pulse width (% of Maximum)
	SetPMPulsePeriodPct		= 0x03126,	// PM pulse Period (% of Maximum)
	SetLaserFPK				= 0x04118,	// Fixed Pulse K factor (frequency in Hz)
	SetLaserModDelay		= 0x01119,
	SetEnableLaser			= 0x0111A,	// Setting use of optional external pins of DLC2_PRIP
    SetLaserEnableDelay		= 0x0111B,	// Delay for turning on laser
	SetLaserEnableTimeout	= 0x0111C,

    SetAxisDACConfig		= 0x0111D,	// Set DAC bits assigned to X/Y/Z axes.
    #endregion

    #region I/O Properties
    WaitForIO				= 0x0911F,	// Waits for I/O condition.
    #endregion

    #region Misc

    SetLaserPipelineDelay	= 0x01120,	// for sure used for Power Change
    SetMicrovectorDelay		= 0x01121,	// used for Microvector
    SetServoConfig			= 0x01122,	// SetServoConfig (used for servo properties)
    #endregion

    #region RTC4/5 Commands
    OutputTDData			= 0x05400,	// task dependent data
    OutputDrawList			= 0x01401,	// output draw list..
    JumpListAbs2D			= 0x05402,	// mux mode
    JumpListAbs3D			= 0x05403,	// mux mode
    MarkListAbs2D			= 0x05404,	// mux mode
    MarkListAbs3D			= 0x05405,	// mux mode
    JumpAndFireList			= 0x04144,	// non muxed mode
    #endregion

    #region Timing
    EnableParkPosition      = 0x01134,
    LaserScribe				= 0x03135,
    LaserRegulation			= 0x0D136,
    SetMOTFDelayCompensation= 0x03137,

    #endregion

    #region Emulator Commands
    /// <summary>
    /// The emulator block uses the decimal range 300-317 (0x12C-0x13D).
    /// </summary>
    SetPolyDelay		    = 0x0000012C,
    /// <summary>
    /// The trailing note says this is set to -1.
    /// </summary>
    SetVariPolyDelayFlag    = 0x0000012D, // set to -1
    SetJumpDelay		    = 0x0000012E,
    SetVariJumpDelay		= 0x0000012F, // set to -1
    SetMarkDelay		    = 0x00000130,
    SetPen				    = 0x00000131, // select pen used by Mark Abs/Rel
    BeginPixels             = 0x00000132,
    EndPixels			    = 0x00000133,
    JumpCircleStart		    = 0x00000134,
    JumpCircleEnd		    = 0x00000135,
    StepMotor			    = 0x00000136,
    SetUnits			    = 0x00000137,
    SetXYCalFactor		    = 0x00000138,
    SetZCalFactor		    = 0x00000139,
    SetOrigin			    = 0x0000013A,
    SetMarkStepTime		    = 0x0000013B,
    SetJumpStepTime		    = 0x0000013C,
    SetVectorSpeedParams    = 0x0000013D,
    #endregion

    #region Job Load and Run special ops
    /// <summary>
    /// Job load and run ops use the consecutive range 0x0ABCA-0x0ABD4.
    /// </summary>
    Segment				= 0x0ABCA,	// Creates a Segment.
    Sequence			= 0x0ABCB,	// Starts a Sequence
    Run					= 0x0ABCC,	// Runs a Segment.
    Stop				= 0x0ABCD,	// Prevents a Segment from being executed.
    StopAll				= 0x0ABCE,	// All Segments will not be executed.
    Delete				= 0x0ABCF,	// Deletes a Segment.
    DeleteAll			= 0x0ABD0,	// Deletes all Segments
    Using				= 0x0ABD1,	// Load a job for execution
    DisableSeg			= 0x0ABD2,	// disable broadcast all segments
    EnableSeg			= 0x0ABD3,	// enable broadcast all segments
    StopSeq				= 0x0ABD4,
    #endregion

    #region Names used by AtJob
    // AtJob compares these with ==, so each is the member above that does the same work.
    Opcode_Invalid = Unknown,
    Op_Jump_Abs = JumpAbs, Op_Mark_Abs = MarkAbs, Op_Jump_Rel = JumpRel, Op_Mark_Rel = MarkRel,
    Op_Jump_AbsEx = JumpAbsEx, Op_Mark_AbsEx = MarkAbsEx, Op_Jump_RelEx = JumpRelEx, Op_Mark_RelEx = MarkRelEx,
    Op_Draw_List = OutputDrawList, Op_Wobble_List = SetWobble, Op_Raster_Line = RasterLine, Op_SetPixelMap = SetPixelMap,
    Op_Mark_ListAbs = MarkListAbs2D, Op_Mark_ListAbsEx = MarkListAbs3D, Op_Jump_ListAbs = JumpListAbs2D, Op_Jump_ListAbsEx = JumpListAbs3D,
    Op_JumpAndFire_List = JumpAndFireList, Op_SetRasterMode = SetRasterMode, Op_SetRasterParam = SetRasterParams,
    Op_SetUnits = SetUnits, Op_SetXYCalFactor = SetXYCalFactor, Op_SetZCalFactor = SetZCalFactor, Op_SetMarkStepTime = SetMarkStepTime,
    Op_SetJumpStepTime = SetJumpStepTime, Op_SetSpeedLimits = SetVectorSpeedParams, Op_SetOrigin = SetOrigin, Op_SetOffset = SetOffset,
    Op_Goto_Loop = Segment, Op_Begin_Sequence = Sequence, Op_LaserOn_Delay = SetMarkSpeed, Op_LaserOff_Delay = SetJumpSpeed,
    Op_SetSpinSpeed = SetPMFieldOrientation, Op_Wait_For_Trigger_Ticks = MotfWaitForCount, Op_Wait_For_Trigger = MotfWaitForTrigger,
    Op_SetMOTFMode = SetMotfMode, Op_SetMotfScale = SetMotfCalFactor, Op_EnableMOTF = EnableMotf,
    // Commands with no member above: Op_LaserOn/Op_LaserOff open and close a job, the rest are
    // built or checked by AtJob only. They take the range 0x0E01-0x0E0F.
    Op_LaserOn = 0x00E01, Op_LaserOff = 0x00E02, Op_External_Start = 0x00E03, Op_FlexLaser_On = 0x00E04,
    Op_Trigger_Measurement_Start = 0x00E05, Op_DisableMOTF = 0x00E06, Op_SetMatrix = 0x00E07, Op_Loop_End = 0x00E08,
    Op_SetEndOfList = 0x00E09, Op_StartList_1 = 0x00E0A, Op_Set_Displacement = 0x00E0B, Op_StepXSize = 0x00E0C,
    Op_StepYSize = 0x00E0D, Op_Enable_OptoRef = 0x00E0E, Op_EnableMOTF_Rel_Ex = 0x00E0F,
    #endregion
	}
	#endregion


	#region MarkOps
    /// <summary>
    /// Tells whether a progress marker counts against the whole cycle or against one object.
    /// </summary>
    public enum MarkerType
    {
        CyclePercent,
        ObjectPercent
    }
    #endregion

	#region AppEvents

	[System.Runtime.InteropServices.ComVisible(false)]
    public enum AppEvents
    {
		BeginJob,  // for all jobs, triggered by LECOpcodes.BeginJob in object stream
		EndJob,    // for all jobs, triggered by LECOpcodes.EndJob in object stream
        BeginObject,
        EndObject,
        BeginTask,
        EndTask,
        MarkProgress,
        UpdateSysInfo,
        UpdateStatInfo,
        JobAbort,
        ConnectionLost,
        Error,
        DriverError,					// same as error, but defers to original exception
        /// <summary>
        /// Changing or removing this explicit value renumbers every member after it.
        /// </summary>
        FixDataProcessed = 15,
        GetRegisters,
        GetRegister,
        // LaserFile Events
        DownloadControlConfig,
        DownloadLensConfig,
        DownloadCorrFile,
        DownloadLaserConfig,
        DownloadMotionConfig,
        DownloadGlobalConfig
    }
	#endregion

	#region ServerEvents
	[System.Runtime.InteropServices.ComVisible(false)]
	public enum ServerEvents
	{
		BufferFull				= 8001,
		Start					= 9000,
		ProcessAbort			= 9001,
		FifoEmptyTimeout		= 9002,
		EventTimeout			= 9003,
		BadOpcode				= 9004,
		FirmwareBug				= 9005,
		WriteDigitalBad			= 9006,
		SetLaserPowerBad		= 9007,
		SetCorrectionTableBad	= 9008,
		SetLaserPulseBad		= 9009,
		WaitForIOBad			= 9010,
		WaitForIOTimeout		= 9011,
		SetLaserStandbyBad		= 9012,
		CPLDTimeout				= 9013,
		LaserActiveTimeout		= 9014,
		ServoFault				= 9020,
		Interlock				= 9021,
		SetMblazeRegBad			= 9101,
		GetMblazeRegBad			= 9102,
		SetDACValueBad			= 9103,
		GetCorrectionTableBad	= 9104,
		End						= 9105,
		Error					= 0xA678
	}
	#endregion

	#region WinLaseOpcodes
	[System.Runtime.InteropServices.ComVisible(false)]
	public enum WinLaseOpcodes
	{
		 JumpAbs = 0,
        LaserOn = 1,
        LongDelay = 2,
        MarkAbs = 3,
        PolaAbs = 4,
        PolbAbs = 5,
        PolcAbs = 6,
        SetPen = 7,
        EndList = 8,
        PlaceholdLaserOn = 9,
        SetSpeed = 10,
        WriteAnalog = 11,
        WriteDigital = 12,
        BeginCharacter = 13,
        EndCharacter = 14,
        TextRadius = 15,
        TextAscent = 16,
        TextDescent = 17,
        BeginPixels = 18,
        EndPixels = 19,
        LaserSignalOn = 20,	
        LaserSignalOff = 21,
        JumpFire = 22,
        BeginCircle = 23,
        EndCircle = 24,
        BeginText = 25,
        EndText = 26,
        JumpCircleStart = 27,
        JumpCircleEnd = 28,
        StepMotor = 29,
        WaitForIO = 30
	}
	#endregion

    #region Fpga Registers - Used to recognize the registers in XML

    /// <summary>
    /// The implicit numbering must match the trailing comments, so add new registers just before
    /// MecReg_LAST.
    /// </summary>
    public enum MecFPGARegister
    {
        MecReg_ILLEGAL = -1,
        MecReg_CMDFIFO = 0,              //  0
        MecReg_CONFIG,                //  1
        MecReg_CONTROL,               //  2
        MecReg_STATUS,                //  3
        MecReg_INTR2FPGACS,           //  4
        MecReg_INTR2FPGACOM,          //  5
        MecReg_INTR2FPGADATA,         //  6
        MecReg_INTR2FPGAREPLY,        //  7
        MecReg_INTR2ARMCS,            //  8
        MecReg_INTR2ARMCOM1,          //  9
        MecReg_INTR2ARMDATA1,         // 10
        MecReg_INTR2ARMREPLY1,        // 11
        MecReg_INTR2ARMCOM2,          // 12
        MecReg_INTR2ARMDATA2,         // 13
        MecReg_INTR2ARMREPLY2,        // 14
        MecReg_MOTFFREQUENCY,         // 15
        MecReg_CURRENTCMD,            // 16
        MecReg_CURRENTCMDCOUNT,       // 17
        MecReg_CURRENTSERVO,          // 18
        MecReg_CURRENTDACX,           // 19
        MecReg_CURRENTDACY,           // 20
        MecReg_CURRENTDACZ,           // 21
        MecReg_CURRENTT1DAC,          // 22
        MecReg_CURRENTT2DAC,          // 23
        MecReg_CURRENTXY2CTRL,        // 24
        MecReg_CURRENTXY2CHAN1,       // 25
        MecReg_CURRENTXY2CHAN2,       // 26
        MecReg_CURRENTXY2CHAN3,       // 27
        MecReg_CURRENTXY2STAT,        // 28
        MecReg_CURRENTLSRCTRL,        // 29
        MecReg_CURRENTLSRPOWER,       // 30
        MecReg_CURRENTLSRFREQ,        // 31
        MecReg_CURRENTMOTF,           // 32
        MecReg_CURRENTDIO,            // 33
        MecReg_CURRENTARMGPIO,        // 34
        MecReg_CURRENTTIMESTAMP,      // 35
        MecReg_FPGASYNC,              // 36
        MecReg_FPGAECHO,              // 37
        MecReg_CURRENTVECTX,          // 38
        MecReg_CURRENTVECTY,          // 39
        MecReg_CURRENTVECTZ,          // 40
        MecReg_AUXSPIANAIN,           // 41
        MecReg_AUXSPIDIGIO,           // 42
        MecReg_MISSEDCOUNT,           // 43
        /// <summary>
        /// MecReg_LAST is 44, one past the final real register, so it works as a count. MecReg_ALL
        /// is 45.
        /// </summary>
        MecReg_LAST,                  // Everything above accessed with MecFPGARegister
        MecReg_ALL
    }
    #endregion
}
