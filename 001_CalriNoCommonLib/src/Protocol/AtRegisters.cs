using System;
using System.Xml;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Asks the server for its FPGA registers; it answers on the event channel with a register
	/// data event. Layout: 4-byte ID, then the 4-byte register selector.
	/// </summary>
	public class AtRegisters : AtRegistersReader
	{
		public AtRegisters()
		{
		}

		public byte[] ToBytes()
		{
			return ServiceMsg.ToBytes(ID, BitConverter.GetBytes((UInt32)RegisterValue));
		}

		/// <summary>
		/// Accepts &lt;Msg id="GetRegisters"/&gt; or id="GetRegistersRaw" (Raw set) in ServiceData;
		/// an optional register attribute names one MecFPGARegister, otherwise all are asked for.
		/// </summary>
		public bool FromXML(string pstrData)
		{
			XmlElement xmlMsg = ServiceMsg.Find(pstrData, "GetRegisters");
			Raw = (xmlMsg == null);
			if (Raw)
				xmlMsg = ServiceMsg.Find(pstrData, "GetRegistersRaw");
			if (xmlMsg == null)
				return false;

			if (xmlMsg.HasAttribute("register"))
				RegisterValue = (MecFPGARegister)Enum.Parse(typeof(MecFPGARegister), xmlMsg.GetAttribute("register"));
			return true;
		}
	}
}
