using System;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// The configuration documents as the session requests them; each reads its XML through its
	/// reader.
	/// </summary>
	public class LensConfigData : LensConfigReader
	{
	}

	public class ControlConfigData : ControlConfigReader
	{
	}

	public class UserConfigData : UserConfigReader
	{
	}

	public class LaserConfigData : LaserConfigReader
	{
	}

	/// <summary>
	/// Correction table as streamed to the server.
	/// </summary>
	public class CorrTableData : CorrTableReader
	{
		/// <summary>
		/// Writes the points of poTable from point piPosition on, three doubles (x, y, z) each in
		/// BitConverter's byte order, into pbyteData from its start, as many as fit. The three
		/// reserved values are left as they are.
		/// </summary>
		public void ProcessCorrectData(CorrTableData poTable, int piPosition, ref byte[] pbyteData,
			ref int piReserved1, ref int piReserved2, ref int piReserved3)
		{
			int iIndex = 0;
			for (int i = piPosition; i < poTable.m_lstPoints.Count && iIndex + 24 <= pbyteData.Length; i++)
			{
				foreach (double dValue in (double[])poTable.m_lstPoints[i])
				{
					Array.Copy(BitConverter.GetBytes(dValue), 0, pbyteData, iIndex, 8);
					iIndex += 8;
				}
			}
		}
	}
}
