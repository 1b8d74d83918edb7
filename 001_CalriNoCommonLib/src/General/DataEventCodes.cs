/*
 * Numbered tags 1 to 4 for kinds of data event: client errors, server errors, registers and script
 * messages.
 */
namespace CalriNo.CommonLib.General
{
	public enum DataEventCodes
	{
		ClientErrors			= 1,
		ServerErrors			= 2,
		RegisterData			= 3,
		ScriptGeneratedMessage	= 4
	}
}
