using System;
using System.Net;
using System.Text;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// One packet on any of the session channels: a 20-byte header, then DataSize bytes of data.
	/// Header: the 4-char tag TransmitIdentify, Address and RequestAddress (4 bytes each, IPv4 in
	/// network order), then Opcode and DataSize (uint32 in BitConverter's byte order).
	/// </summary>
	public class TransmitPacket : BasePacket
	{
		#region constants
		public const int FixedPacketSize = 20;
		#endregion

		#region members
		public IPAddress Address = IPAddress.Any;
		public IPAddress RequestAddress = IPAddress.Any;
		public UInt32 Opcode = 0;
		public UInt32 DataSize = 0;
		public byte[] Data = new byte[0];
		#endregion

		#region ctor
		public TransmitPacket()
		{
		}

		/// <summary>
		/// Reads the header fields from the first FixedPacketSize bytes; Data stays empty.
		/// </summary>
		public TransmitPacket(byte[] pbyteHeader)
		{
			byte[] abyteAddress = new byte[4];
			Array.Copy(pbyteHeader, 4, abyteAddress, 0, 4);
			Address = new IPAddress(abyteAddress);
			Array.Copy(pbyteHeader, 8, abyteAddress, 0, 4);
			RequestAddress = new IPAddress(abyteAddress);
			Opcode = BitConverter.ToUInt32(pbyteHeader, 12);
			DataSize = BitConverter.ToUInt32(pbyteHeader, 16);
		}
		#endregion

		#region public methods
		/// <summary>
		/// Header followed by Data.
		/// </summary>
		public byte[] ToBytes()
		{
			byte[] abyteBuffer = new byte[FixedPacketSize + Data.Length];
			Encoding.ASCII.GetBytes(TransmitIdentify, 0, 4, abyteBuffer, 0);
			Array.Copy(Address.GetAddressBytes(), 0, abyteBuffer, 4, 4);
			Array.Copy(RequestAddress.GetAddressBytes(), 0, abyteBuffer, 8, 4);
			Array.Copy(BitConverter.GetBytes(Opcode), 0, abyteBuffer, 12, 4);
			Array.Copy(BitConverter.GetBytes(DataSize), 0, abyteBuffer, 16, 4);
			Array.Copy(Data, 0, abyteBuffer, FixedPacketSize, Data.Length);
			return abyteBuffer;
		}
		#endregion
	}
}
