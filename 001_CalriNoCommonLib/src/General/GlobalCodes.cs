/*
 * Turns numeric codes into readable messages for three code families: client errors, job statuses
 * from JobOpStatus and server errors. Each family has a UInt32 form that switches over the known
 * values. It also has a string form that parses the text with Convert.ToUInt32 and calls the
 * numeric form. Any value with no case reaches a default that embeds the raw number, so a lookup
 * never returns null. The class holds no state, so the methods can be called in any order.
 */
using System;

namespace CalriNo.CommonLib.General
{
	public class GlobalCodes	
	{
		/// <summary>
		/// Looks up client error codes. Every case label must be a distinct compile-time constant
		/// convertible to UInt32, so two ErrorCodes entries with the same number would not compile.
		/// Most of the messages end in a newline, but the default text does not.
		/// </summary>
		public static string GetErrorCodeDescription(UInt32 value)
		{
			switch(value)
			{
				case ErrorCodes.Success: return  "Success.\n"; 
				case ErrorCodes.Error_AccessDenied: return  "ERROR: - TCP/IP networking access was denied.\n"; 
				case ErrorCodes.Error_CommunicationLink: return  "ERROR: - Could not establish a connection.\n"; 
				case ErrorCodes.Error_NotConnected: return  "ERROR: - Client is not connected to the server.\n"; 
				case ErrorCodes.Error_IllegalClientId: return  "ERROR: - Illegal client identifier.\n"; 
				case ErrorCodes.Error_InvalidPersistState: return  "ERROR: - Invalid Persist State.\n"; 
				case ErrorCodes.Error_ServerNameNotFound: return  "ERROR: - Requested server name is not valid.\n"; 
				case ErrorCodes.Error_InvalidParameter: return  "ERROR: - Bad parameter to a method call.\n"; 
				case ErrorCodes.Error_Network: return "ERROR: - TCP/IP networking error.\n"; 
				case ErrorCodes.Error_DataNotFound: return "ERROR: - Requested data not found in EC1000 device.\n"; 
				case ErrorCodes.Error_PathNotFound: return "ERROR: - Location of data not found in EC1000 device.\n"; 
				case ErrorCodes.Error_Access: return "ERROR: - Access to server file system was denied.\n"; 
				case ErrorCodes.Error_LocalAccess: return "ERROR: - Access to the client file system was denied or Server is under control of a local pendant.\n"; 
				case ErrorCodes.Error_DataUnknown: return "ERROR: - XML data type is unknown or error in data format.\n";
				case ErrorCodes.Error_EventHandling: return "ERROR: - Internal event processing error.\n"; 
				case ErrorCodes.Error_NotAvailable: return "ERROR: -  Server is not currently available.\n";
				case ErrorCodes.Error_CancelByUser: return "ERROR: - Cancelled by user.\n"; 
				case ErrorCodes.Error_Aborting: return "ERROR: -  Server is currently aborting.\n";
				case ErrorCodes.Error_Aborted: return "ERROR: -  Session was aborted.";
				case ErrorCodes.Error_LicenseUnavailable: return "ERROR: -  License Unavailable.\n";
				case ErrorCodes.Error_LicenseAccessDenied: return "ERROR: -  License Access Denied.\n";
				case ErrorCodes.Error_Exception: return "ERROR: -  Exception. Internal Client error.\n";
				case ErrorCodes.Error_Timeout: return "ERROR: -  Requested action timed out.\n";
				case ErrorCodes.Error_NoData: return "ERROR: -  The requested fixed data was empty.\n";
				case ErrorCodes.Error_DataExists: return "ERROR: -  Destination file already exists and over-write not specified.\n";
				case ErrorCodes.Error_LaserFile: return "ERROR: -  LaserFile \n";
				case ErrorCodes.Error_RemoteAccess: return "ERROR: -  Server is already connected to another client.\n";
				case ErrorCodes.Error_StateError: return "ERROR: -  Server is in an error state and unavailable.\n";
				case ErrorCodes.Error_NotFound: return "ERROR: -  Connection Not Found.\n";
				case ErrorCodes.Error_Buffer_Full: return "ERROR: -  Streaming data transmit buffer is full.\n";
				// If 4096 matches no constant, for example, the result is "ERROR: 4096".
				default:	return "ERROR: "+value.ToString();
			}
		}

		/// <summary>
		/// Parses the text as an unsigned decimal number and reuses the numeric lookup.
		/// Convert.ToUInt32 returns 0 for null. It throws FormatException for text such as "abc"
		/// and OverflowException for "-1" or anything above 4294967295. Nothing here catches these
		/// exceptions.
		/// </summary>
		public static string GetErrorCodeDescription(string strCode)
		{
			return GetErrorCodeDescription(Convert.ToUInt32(strCode));
		}

		/// <summary>
		/// Describes a job engine status. No message here ends in a newline, unlike the client
		/// lookup. A number with no case, such as 300, returns "Error code: 300" and prints the
		/// original unsigned value.
		/// </summary>
		public static string GetJobStatusDescription(UInt32 value)
		{
			// The cast does not check that the value names a member. In an unchecked context,
			// which is the C# default, values above int.MaxValue wrap to a negative value that
			// matches no case.
			JobOpStatus nCode = (JobOpStatus)value;

			switch(nCode)
			{
				case JobOpStatus.Idle:				        return "ERROR JobEngine Idle.";
				case JobOpStatus.Busy:				        return "ERROR JobEngine Busy.";
				case JobOpStatus.NoJob:					    return "ERROR No Job loaded.";
				// InControl and NotInControl report a connection state, so their text has no ERROR
				// prefix. A caller that tests for that prefix will see these two as non-errors.
				case JobOpStatus.InControl :			    return "This Remote host is Connected and in Control of EC1000.";
				case JobOpStatus.NotInControl :			    return "This Remote host is Connected but NOT in Control of EC1000.";
				case JobOpStatus.LicenseUnavailable:        return "ERROR LicenseUnavailable.";
				case JobOpStatus.LicenseAccessDenied:       return "ERROR LicenseAccessDenied.";
				case JobOpStatus.BadCommand:			    return "ERROR BadCommand.";
				case JobOpStatus.BadArg:				    return "ERROR BadArg.";
				case JobOpStatus.ArgOutOfRange:			    return "ERROR ArgOutOfRange.";
				case JobOpStatus.UnknownTimeZone:		    return "ERROR UnknownTimeZone.";
				case JobOpStatus.TimeZoneError:			    return "ERROR TimeZoneError.";
				case JobOpStatus.NoFilesFound:			    return "ERROR NoFilesFound.";
				case JobOpStatus.NoDrive:				    return "ERROR No Drive is present.";
				case JobOpStatus.JobOutOfMemory:		    return "ERROR JobOutOfMemory.";
				case JobOpStatus.TooManyObjects:		    return "ERROR TooManyObjects.";
				case JobOpStatus.NoObject:				    return "ERROR NoObject.";
				case JobOpStatus.JobException:			    return "ERROR JobException.";
				case JobOpStatus.NotInHostControl:		    return "ERROR NotInHostControl.";
				case JobOpStatus.WrongHostType:			    return "ERROR WrongHostType.";
				case JobOpStatus.ErrorJobBusy:			    return "ERROR ErrorJobBusy. Wait for completion or Abort job";
				case JobOpStatus.NoActiveJob:			    return "ERROR No job has been Activated.";
				case JobOpStatus.ErrorSoftware:			    return "ERROR internal software error. contact Fabrikam.";
				case JobOpStatus.LoadFail:				    return "ERROR LoadFail.";
				case JobOpStatus.NoObjects:				    return "ERROR NoObjects.";
				case JobOpStatus.WriteFail:				    return "ERROR WriteFail.";
				case JobOpStatus.JobFileFormat:			    return "ERROR JobFileFormat.";
				case JobOpStatus.FileException:			    return "ERROR FileException.";
				case JobOpStatus.UnknownObject:			    return "ERROR UnknownObject.";
				case JobOpStatus.UnknownType:			    return "ERROR UnknownType.";
				case JobOpStatus.NotSupported:			    return "ERROR NotSupported.";
				case JobOpStatus.NotAvailable:			    return "ERROR NotAvailable.";
				case JobOpStatus.FPGADataFail:			    return "ERROR FPGADataFail.";
				case JobOpStatus.FileNotFound:			    return "ERROR FileNotFound.";
				case JobOpStatus.NoProperties:			    return "ERROR NoProperties.";
				case JobOpStatus.ObjectException:		    return "ERROR ObjectException.";
				case JobOpStatus.Abort:					    return "ERROR Abort.";
				case JobOpStatus.NoFontResource:		    return "ERROR NoFontResource.";
				case JobOpStatus.NoOverride:			    return "ERROR NoOverride.";
				case JobOpStatus.ExternalEnableDenied:	    return "ERROR ExternalEnableDenied.";
				case JobOpStatus.CannotCreatePort:		    return "ERROR CannotCreatePort.";
				case JobOpStatus.CannotOpenPort:		    return "ERROR CannotOpenPort.";
				case JobOpStatus.PortNotOpen:			    return "ERROR PortNotOpen.";
				case JobOpStatus.PortTimeout:			    return "ERROR PortTimeout.";
				case JobOpStatus.WrongPortNumber:		    return "ERROR WrongPortNumber.";
				case JobOpStatus.WrongObjectType:		    return "ERROR WrongObjectType.";
				case JobOpStatus.AxisNotConfigured:		    return "ERROR AxisNotConfigured.";
				default:								    return "Error code: "+value.ToString();
			}
		}

		/// <summary>
		/// Uses the same parsing rules as the string form of GetErrorCodeDescription: null becomes
		/// 0, and text that is not a number throws.
		/// </summary>
		public static string GetJobStatusDescription(string strCode)
		{
			return GetJobStatusDescription(Convert.ToUInt32(strCode));
		}



		/// <summary>
		/// Looks up ServerErrorCodes the same way as the client lookup. Some texts, such as those
		/// for Error_JobSeqNotFound and Error_SendDataFailed, end in ": " and carry no detail
		/// themselves. Warning_BroadcastRecovered and Error_FlushDone describe events that are not
		/// failures.
		/// </summary>
		public static string GetServerErrorCodeDescription(UInt32 value)
		{
			switch(value)
			{
				case ServerErrorCodes.Success: return "Success.\n"; 
				case ServerErrorCodes.Error_OutOfMemory: return "EC1000: ERROR OutOfMemory, too many jobs queued in the LoopJobEngine. Last Job ignored."; 
				case ServerErrorCodes.Error_BroadcastHunged: return "EC1000: ERROR Broadcast is stuck. RestartAllThreads. ***********"; 
				case ServerErrorCodes.Warning_BroadcastRecovered: return "EC1000: Broadcaster has recovered.";
				case ServerErrorCodes.Error_ExceptionError: return "EC1000: Internal Software Error: "; 
				case ServerErrorCodes.Error_SendDataTimeout: return "EC1000: FPGA SendData() Timeout while trying to find a free buffer."; 
				case ServerErrorCodes.Error_JobSeqNotFound: return "EC1000: ERROR Job Sequence cmd failed. did not find job: "; 
				case ServerErrorCodes.Error_JobUsingNotFound: return "EC1000: ERROR: can not find .psl file referenced by UsingFile: "; 
				case ServerErrorCodes.Error_SendDataFailed: return "EC1000: FPGA SendData() Error: "; 
				case ServerErrorCodes.Error_FlushDone: return "EC1000: FlushDone.";
				// The default format matches the client lookup, so an unknown server code and an
				// unknown client code give identical text.
				default:return "ERROR: "+value.ToString();
			}
		}

		/// <summary>
		/// Null becomes 0 and text that is not a number throws, exactly as in the other string
		/// forms.
		/// </summary>
		public static string GetServerErrorCodeDescription(string strCode)
		{
			return GetServerErrorCodeDescription(Convert.ToUInt32(strCode));
		}

	}
}
