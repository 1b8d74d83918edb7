namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Holds the protocol identifiers and message numbers shared by the packet types.
	/// </summary>
	public class BasePacket
	{
		#region	constants
		public const int MsgServerAd = 1;			// package sent by server to any listeners

		/// <summary>
		/// Each identifier is a 4-char ASCII tag. The last char separates server, client, transmit
		/// and receive.
		/// </summary>
		public const string ServerIdentify	 = "LECs";	// server identifier
		public const string ClientIdentify   = "LECc";	// client identifier
		public const string TransmitIdentify = "LECt";	// transmit channel identifier
		public const string ReceiveIdentify	 = "LECr";	// receive channel identifier
		#endregion

		#region ctor
		public BasePacket()
		{

		}
		#endregion
	}
}
