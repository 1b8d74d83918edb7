using System;
using System.Globalization;
using System.Xml;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Priority messages are written as &lt;Data type="ServiceData"&gt;&lt;Msg id="..."/&gt;&lt;/Data&gt;;
	/// each one packs into its 4-byte PriorityIDs number followed by its own values, in
	/// BitConverter's byte order.
	/// </summary>
	internal class ServiceMsg
	{
		/// <summary>
		/// The first Msg element of a ServiceData document when its id is pstrId, otherwise null.
		/// Text that is not XML throws XmlException.
		/// </summary>
		public static XmlElement Find(string pstrData, string pstrId)
		{
			XmlDocument xmlDoc = new XmlDocument();
			xmlDoc.XmlResolver = null;
			xmlDoc.LoadXml(pstrData);
			XmlElement xmlData = xmlDoc.DocumentElement;
			if (xmlData.Name != "Data" || xmlData.GetAttribute("type") != "ServiceData")
				return null;
			XmlElement xmlMsg = xmlData["Msg"];
			if (xmlMsg == null || xmlMsg.GetAttribute("id") != pstrId)
				return null;
			return xmlMsg;
		}

		public static byte[] ToBytes(int piID, params byte[][] pabyteValues)
		{
			int iLength = 4;
			foreach (byte[] abyteValue in pabyteValues)
				iLength += abyteValue.Length;
			byte[] bytes = new byte[iLength];
			Array.Copy(BitConverter.GetBytes(piID), 0, bytes, 0, 4);
			int iIndex = 4;
			foreach (byte[] abyteValue in pabyteValues)
			{
				Array.Copy(abyteValue, 0, bytes, iIndex, abyteValue.Length);
				iIndex += abyteValue.Length;
			}
			return bytes;
		}
	}

	/// <summary>
	/// &lt;Msg id="SetInterlockEnable" mask="0x5"/&gt;: bit n set enables interlock n+1, 0
	/// disables them all. Bytes: ID, uint32 mask.
	/// </summary>
	public class AtInterlocks
	{
		public static readonly int ID = (int)PriorityIDs.Interlocks;
		public UInt32 Mask = 0;

		public bool FromXML(string pstrData, ref string pstrError)
		{
			XmlElement xmlMsg = ServiceMsg.Find(pstrData, "SetInterlockEnable");
			if (xmlMsg == null)
				return false;
			try
			{
				string strMask = xmlMsg.GetAttribute("mask");
				Mask = Convert.ToUInt32(strMask, strMask.StartsWith("0x") ? 16 : 10);
			}
			catch (Exception e)
			{
				pstrError = "mask: " + e.Message;
				return false;
			}
			return true;
		}

		public byte[] ToBytes()
		{
			return ServiceMsg.ToBytes(ID, BitConverter.GetBytes(Mask));
		}
	}

	/// <summary>
	/// &lt;Msg id="SetOffsets" x="10" y="-5" z="0"/&gt;, each attribute optional (0). Bytes: ID,
	/// then x, y, z as int16.
	/// </summary>
	public class AtOffsets
	{
		public static readonly int ID = (int)PriorityIDs.Offsets;
		public short XOffset = 0;
		public short YOffset = 0;
		public short ZOffset = 0;

		public bool FromXML(string pstrData, ref string pstrError)
		{
			XmlElement xmlMsg = ServiceMsg.Find(pstrData, "SetOffsets");
			if (xmlMsg == null)
				return false;
			try
			{
				XOffset = xmlMsg.HasAttribute("x") ? Convert.ToInt16(xmlMsg.GetAttribute("x")) : (short)0;
				YOffset = xmlMsg.HasAttribute("y") ? Convert.ToInt16(xmlMsg.GetAttribute("y")) : (short)0;
				ZOffset = xmlMsg.HasAttribute("z") ? Convert.ToInt16(xmlMsg.GetAttribute("z")) : (short)0;
			}
			catch (Exception e)
			{
				pstrError = e.Message;
				return false;
			}
			return true;
		}

		public byte[] ToBytes()
		{
			return ServiceMsg.ToBytes(ID, BitConverter.GetBytes(XOffset), BitConverter.GetBytes(YOffset), BitConverter.GetBytes(ZOffset));
		}
	}

	/// <summary>
	/// &lt;Msg id="SetJobTransform"&gt;m11,m12,m21,m22,x,y&lt;/Msg&gt;: a 2x2 matrix by rows and an
	/// offset. Bytes: ID, then each value as float32.
	/// </summary>
	public class AtTransform
	{
		public static readonly int ID = (int)PriorityIDs.Transform;
		public float[] Values = new float[6];

		protected virtual string MsgID { get { return "SetJobTransform"; } }
		protected virtual int MsgNumber { get { return ID; } }

		/// <summary>
		/// Exactly Values.Length numbers are needed; en-US rules, a comma inside a number is not
		/// allowed since it separates the values.
		/// </summary>
		public bool FromXML(string pstrData, ref string pstrError)
		{
			XmlElement xmlMsg = ServiceMsg.Find(pstrData, MsgID);
			if (xmlMsg == null)
				return false;
			string[] strValues = null;
			XmlHelper.getElementParams(ref strValues, xmlMsg.InnerText, (uint)Values.Length);
			if (strValues.Length != Values.Length)
			{
				pstrError = Values.Length + " values expected, got " + strValues.Length;
				return false;
			}
			try
			{
				for (int i = 0; i < Values.Length; i++)
					Values[i] = Convert.ToSingle(strValues[i], CultureInfo.InvariantCulture);
			}
			catch (Exception e)
			{
				pstrError = e.Message;
				return false;
			}
			return true;
		}

		public byte[] ToBytes()
		{
			byte[][] abyteValues = new byte[Values.Length][];
			for (int i = 0; i < Values.Length; i++)
				abyteValues[i] = BitConverter.GetBytes(Values[i]);
			return ServiceMsg.ToBytes(MsgNumber, abyteValues);
		}
	}

	/// <summary>
	/// Transform of the running job, &lt;Msg id="SetRTJobTransform2D"&gt; with 12 values: a 3x3
	/// matrix by rows, then the x, y, z offset. The name stayed 2D when it became 3D.
	/// </summary>
	public class AtRTTransform2D : AtTransform
	{
		public static new readonly int ID = (int)PriorityIDs.RTTransform2D;

		public AtRTTransform2D()
		{
			Values = new float[12];
		}

		protected override string MsgID { get { return "SetRTJobTransform2D"; } }
		protected override int MsgNumber { get { return ID; } }
	}

	/// <summary>
	/// &lt;Msg id="Restart"/&gt;: the server restarts itself. Bytes: ID only.
	/// </summary>
	public class AtRestart
	{
		public static readonly int ID = (int)PriorityIDs.Restart;

		public bool FromXML(string pstrData)
		{
			return ServiceMsg.Find(pstrData, "Restart") != null;
		}

		public byte[] ToBytes()
		{
			return ServiceMsg.ToBytes(ID);
		}
	}

	/// <summary>
	/// &lt;Msg id="StopAllSequences"/&gt;. Bytes: ID only.
	/// </summary>
	public class AtStopAllSeq
	{
		public static readonly int ID = (int)PriorityIDs.StopAllSequences;

		public bool FromXML(string pstrData)
		{
			return ServiceMsg.Find(pstrData, "StopAllSequences") != null;
		}

		public byte[] ToBytes()
		{
			return ServiceMsg.ToBytes(ID);
		}
	}

	/// <summary>
	/// &lt;Msg id="Flush"/&gt;; the session numbers each flush. Bytes: ID, int32 IndexFlush.
	/// </summary>
	public class AtFlush
	{
		public static readonly int ID = (int)PriorityIDs.Flush;
		public int IndexFlush = 0;

		public bool FromXML(string pstrData)
		{
			return ServiceMsg.Find(pstrData, "Flush") != null;
		}

		public byte[] ToBytes()
		{
			return ServiceMsg.ToBytes(ID, BitConverter.GetBytes(IndexFlush));
		}
	}
}
