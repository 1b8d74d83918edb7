using System;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Keep-alive message sent on the keep-alive channel every heartbeat period; the server
	/// answers each one. Layout: 4-byte ID, 4-byte Enable (1 or 0), 4-byte RetryTime in seconds,
	/// in BitConverter's byte order: 12 bytes.
	/// </summary>
	public class AtAlive
	{
		public static readonly int ID = (int)PriorityIDs.Alive;

		/// <summary>
		/// False asks the server to stop watching for heartbeats.
		/// </summary>
		public bool Enable = true;

		/// <summary>
		/// Seconds the server may go without a heartbeat before it drops the session.
		/// </summary>
		public UInt32 RetryTime = 0;

		public AtAlive()
		{
		}

		public byte[] ToBytes()
		{
			return ServiceMsg.ToBytes(ID, BitConverter.GetBytes(Enable ? 1 : 0), BitConverter.GetBytes(RetryTime));
		}
	}
}
