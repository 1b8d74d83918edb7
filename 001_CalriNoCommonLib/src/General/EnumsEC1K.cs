/*
 * Defines two groups of fixed numbers: sizes named for segment kinds, and job operation statuses.
 * GlobalCodes.GetJobStatusDescription casts raw numbers to JobOpStatus and chooses its message by
 * these values, so renumbering a member changes which text a code gets.
 */
namespace CalriNo.CommonLib.General
{
	#region Size of DLC segments

	/// <summary>
	/// SeqCmd and SeqUsing both equal 130, so ToString or Enum.GetName on 130 cannot tell which of
	/// the two was meant.
	/// </summary>
	public enum SizeOfSeg
	{
		ID			= 128,	
		Header		= 140,	
		SeqRun		= 128 + 6,
		SeqCmd		= 128 + 2, 
		SeqUsing	= 128 + 2,
		Sequence	= 6
	}
	#endregion

	#region Job status

	/// <summary>
	/// The values fall in three bands, 0-13, 100-121 and 200-212, and no member lies in the gaps
	/// between them.
	/// </summary>
	public enum JobOpStatus
	{
		Success					= 0,
		Idle					= 1,
		Busy					= 2,
		NoJob					= 3,
		InControl				= 4,
		NotInControl			= 5,
		LicenseUnavailable		= 6,
		LicenseAccessDenied		= 7,
		BadCommand				= 8,
		BadArg					= 9,
		ArgOutOfRange			= 10,
		UnknownTimeZone			= 11,
		TimeZoneError			= 12,
		Suspended				= 13,
		NoFilesFound			= 100,
		NoDrive					= 101,
		JobOutOfMemory			= 102,
		TooManyObjects			= 103,
		NoObject				= 104,
		JobException			= 105,
		NotInHostControl		= 106,
		WrongHostType			= 107,
		ErrorJobBusy			= 108,
		NoActiveJob				= 109,
		ErrorSoftware			= 110,
		LoadFail				= 111,
		NoObjects				= 112,
		WriteFail				= 113,
		JobFileFormat			= 114,
		FileException			= 115,
		UnknownObject			= 116,
		UnknownType				= 117,
		NotSupported			= 118,
		NotAvailable			= 119,
		FPGADataFail			= 120,
		FileNotFound			= 121,
		NoProperties			= 200,
		ObjectException			= 201,
		Abort					= 202,
		NoFontResource			= 203,
		NoOverride				= 204,
		ExternalEnableDenied	= 205,
		CannotCreatePort		= 206,
		CannotOpenPort			= 207,
		PortNotOpen				= 208,
		PortTimeout				= 209,
		WrongPortNumber			= 210,
		WrongObjectType			= 211,
		AxisNotConfigured		= 212
	}
	#endregion

}
