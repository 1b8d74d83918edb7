using System;

namespace CalriNo.CommonLib.Protocol
{
    public class AtRegistersReader
    {
        public static readonly int ID = (int)PriorityIDs.Registers;
        public bool Raw = false;
        private MecFPGARegister registerValue = MecFPGARegister.MecReg_ALL;

		public AtRegistersReader()
		{
		}

		/// <summary>
		/// Construct AT Registers Protocol with byte stream for FPGA register values.
		/// </summary>
		/// <param name="pbyteData">Byte stream format for to construct the register value.</param>
		public AtRegistersReader(byte[] pbyteData)
		{
            // Skips the 4-byte message ID; the register selector is the next 4 bytes, so the data
            // must be at least 8 bytes long.
            int iIndex = 4;

            // The raw value is cast without validation, so values that are not defined in
            // MecFPGARegister pass through unchanged.
            RegisterValue = (MecFPGARegister) BitConverter.ToUInt32(pbyteData, iIndex);
            iIndex += 4;
		}

        /// <summary>
        /// FPGA register value
        /// </summary>
        public MecFPGARegister RegisterValue
		{
            get { return registerValue; }
            set { registerValue = value; }
		}        
	}
}
