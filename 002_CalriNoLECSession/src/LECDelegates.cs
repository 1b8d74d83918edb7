using System.Runtime.InteropServices;

namespace CalriNo.LECSession
{
	/// <summary>
	/// Raised by the keep-alive thread when its channel to the server at pstrName connects or is
	/// lost.
	/// </summary>
	public delegate void ConnectionNotify(string pstrName, bool pbConnected);

	/// <summary>
	/// A device event: the low 16 bits of puiPayloadHigh give its type (5 and up).
	/// </summary>
	public delegate void MessageEventHandler(uint puiPayloadHigh, uint puiPayloadLow);

	/// <summary>
	/// The session's link to the server at pstrName came up or went down.
	/// </summary>
	public delegate void ConnectionEventHandler(string pstrName, bool pbConnected);

	/// <summary>
	/// A data event (types 0 to 4, see DataEventCodes) with its text: an error message, register
	/// XML or script output.
	/// </summary>
	public delegate void DataEventHandler(uint puiPayloadHigh, uint puiPayloadLow, string pstrData);

	/// <summary>
	/// The events Session raises to COM clients.
	/// </summary>
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface ILecEvents
	{
		void OnMessageEvent(uint puiPayloadHigh, uint puiPayloadLow);
		void OnConnectionEvent(string pstrName, bool pbConnected);
		void OnDataEvent(uint puiPayloadHigh, uint puiPayloadLow, string pstrData);
	}

	/// <summary>
	/// How a call run on a worker thread ended: Completed, Timeout, or InvokeFailed when the
	/// worker never started and the caller runs the work itself.
	/// </summary>
	public enum InvokeState
	{
		Completed,
		Timeout,
		InvokeFailed
	}
}
