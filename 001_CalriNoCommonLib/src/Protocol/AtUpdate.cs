/*
 * Packs the ID, info string and file names held by AtUpdateReader into one byte array. Call Add
 * for each name before ToBytes, which writes the names in the order they were added.
 */
using System;
using System.Text;

namespace CalriNo.CommonLib.Protocol
{
	public class AtUpdate : AtUpdateReader
	{
		public AtUpdate() : base()
		{

		}

		public void Add(string pstrFilename)
		{
			m_lstFilenames.Add(pstrFilename);
		}

		public byte[] ToBytes()
		{
			// Counts 4 bytes for the ID, 4 for the info length and one byte per info character,
			// plus 4 and one byte per character for each file. Example: empty info and one file
			// "a.psl" give 4+4+0+4+5 = 17 bytes.
			UInt32 nSize = 4 + 4 + (uint)AdditionalInfo.Length;

			foreach(string strFile in m_lstFilenames)
				nSize += (4 + (uint) strFile.Length);

			byte[] bData = new byte[nSize];
			int nIndex = 0;

			Array.Copy(BitConverter.GetBytes(ID), 0, bData, 
				nIndex, sizeof(UInt32));
			nIndex += sizeof(UInt32);

			Array.Copy(BitConverter.GetBytes(AdditionalInfo.Length),
				0,bData, nIndex, sizeof(UInt32));
			nIndex += sizeof(UInt32);

			if(AdditionalInfo.Length > 0)
			{
				Array.Copy(new ASCIIEncoding().GetBytes(AdditionalInfo),
					0, bData, nIndex, AdditionalInfo.Length);
				nIndex += AdditionalInfo.Length;
			}

			foreach(string strFile in m_lstFilenames)
			{
				Array.Copy(BitConverter.GetBytes(strFile.Length),
					0, bData, nIndex, 4);
				nIndex += 4;

				Array.Copy(new ASCIIEncoding().GetBytes(strFile),
					0, bData, nIndex, strFile.Length);
				nIndex += strFile.Length;
			}

			return bData;
		}
	}
}
