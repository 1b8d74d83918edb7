namespace CalriNo.CommonLib.Protocol
{
	#region Configuration IDs
	/// <summary>
	/// Kinds of fixed (configuration) data a session can request or send.
	/// </summary>
	public enum AtConfigID
	{
		SysInfoConfigID		= 1,	// System information
		LensConfigID		= 2,	// Lens information
		UserAdjustHDID		= 3,	// User adjustable main hardware configuration
		UserAdjustRTID		= 4,	// User adjustable real-time parameters
		ControlConfigID		= 5,	// Control Configuration
		LaserConfigID		= 6,	// Laser Configuration
		LaserTestBlkCfgID	= 7,	// Internally used configuration blocks
		QFactorParamID		= 8,	// Internally used configuration blocks
		UserFactorsID		= 9,	// Internally used configuration blocks
		AdminConfigID		= 10,	// Admin configuration blocks
		FlashTableMapID		= 11,	// Internally used configuration blocks
		PageSequenceTableID	= 12,	// Internally used configuration blocks
		CorrectTableID		= 13,	// Hi/Lo Correction correction tables
		SerialStringTableID	= 14,	// Internally used configuration blocks
		OperatorVarID		= 15,	// Configuration blocks
		PerformanceMatrixID	= 16	// Performance parameters
	}
	#endregion

	#region Server state
	/// <summary>
	/// State code of the controller as its system information reports it; only Operational
	/// accepts a login.
	/// </summary>
	public enum ServerState
	{
		Operational = 0,
		Occupied,				// another application is logged in
		LuaScript,
		Busy,
		Diagnostics,
		Suspended,
		EStopPressed,
		InterlocksOpen,
		VectorHardwareFailure,
		FPGAConfiguratinError,
		NonOperationalError,
		InvalidHardwareConfig,
		FirmwareNeedsUpdate
	}
	#endregion

	#region Data opcodes
	/// <summary>
	/// The first four are packet opcodes (TransmitPacket.Opcode) of the stream and priority
	/// channels. The Stream* values are the first opcode word of a job position: a segment, a
	/// sequence, or an end of list.
	/// </summary>
	public enum AtDataOpCodes
	{
		ActionData				= (int)ActionReader.Opcode,	// priority messages (3)
		JobData					= 0x0004,
		LoopJobData				= 0x0010,
		CorrectData				= 0x0011,
		StreamSegment			= (int)LECOpcodes.Segment,
		StreamSpecialSegment	= (int)LECOpcodes.Sequence,
		StreamSpecialSegmentEnd	= (int)LECOpcodes.Op_SetEndOfList
	}

	/// <summary>
	/// Stream opcodes with the top bit set: the server answers each with a 4-byte ack.
	/// </summary>
	public enum StreamDataPacketIDs : uint
	{
		SendStreamDataWaitForACK		= 0x80000000 | (uint)AtDataOpCodes.JobData,
		SendStreamLoopDataWaitForACK	= 0x80000000 | (uint)AtDataOpCodes.LoopJobData
	}

	/// <summary>
	/// Bits of the correction table opcode word; together they make 0x1112.
	/// </summary>
	public enum OpCodeBit
	{
		JobOpcBit		= 0x0002,
		CorrTableBit	= 0x0010,
		OpCodeThreshold	= 0x0100,
		InitBit			= 0x1000
	}

	/// <summary>
	/// How a job is stored: .wlb (XML rev 1.0), .job or .psl (rev 2.0), .lsj (script).
	/// </summary>
	public enum DataType
	{
		LocalJobData = 0,
		LocalJobData2,
		LocalScriptJobData
	}
	#endregion

	#region Device events
	/// <summary>
	/// Codes in the high word of an Interlocks device event.
	/// </summary>
	public enum DeviceEvents
	{
		FirstUserEvent	= 0x0001,
		AbortComplete	= 0x0001,	// the abort sent with reason Internal has finished
		LastUserEvent	= 0x00FF
	}
	#endregion
}
