/*
 * Contract with one method that passes a text message on to serial-port logging.
 */
namespace CalriNo.CommonLib.General
{
	public interface ISerialPortsMgr
	{
		void LogToSerialPort(string message);
	}
}
