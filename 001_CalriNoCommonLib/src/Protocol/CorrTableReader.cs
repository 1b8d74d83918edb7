using System;
using System.IO;
using System.Xml;
using System.Collections;
using System.Globalization;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Correction Table Reader Class. The table is a list of points of three values each, written
	/// in XML as &lt;Point&gt;x,y,z&lt;/Point&gt; and cached beside the XML as a BIN (.cor) file.
	/// </summary>
	public class CorrTableReader : BaseConfig, IBaseXmlReader
	{
		private string m_strDefaultFileName = "CorrTable.xml";
		private string m_strType = "CorrTableData";
		private string m_strVersion = "1.0";

		/// <summary>
		/// One double[3] per point, in document order.
		/// </summary>
		protected ArrayList m_lstPoints = new ArrayList();

		/// <summary>
		/// Values are read with en-US rules whatever the machine's regional settings are.
		/// </summary>
		CultureInfo usCulture = new CultureInfo("en-US", false);

		public CorrTableReader()
		{
		}

		public override string DefaultFileName
		{
			get { return m_strDefaultFileName; }
		}
		public override string Type
		{
			get { return m_strType; }
		}
		public override string Version
		{
			get { return m_strVersion; }
		}

		public int TotalPoints
		{
			get { return m_lstPoints.Count; }
		}

		// Public method
		public void FromXML(StreamReader poData)
		{
			XmlTextReader xmlRead = new XmlTextReader(poData);
			xmlRead.XmlResolver = null;
			FromXML(xmlRead);
			xmlRead.Close();
		}
		public void FromXML(string pstrData)
		{
			StringReader stringReader = new StringReader(pstrData);
			XmlTextReader xmlRead = new XmlTextReader(stringReader);
			xmlRead.XmlResolver = null;
			FromXML(xmlRead);
			xmlRead.Close();
			stringReader.Close();
		}

		/// <summary>
		/// Replaces the table with the points read. Data of another type, or a point without
		/// exactly three values, throws FormatException.
		/// </summary>
		public void FromXML(XmlTextReader pxmlRead)
		{
			m_lstPoints.Clear();
			string[] strValues = null;
			while (pxmlRead.Read())
			{
				if (pxmlRead.NodeType != XmlNodeType.Element)
					continue;

				switch (pxmlRead.Name)
				{
					case "Data":
						string strType = pxmlRead.GetAttribute("type");
						if (strType != Type)
							throw new FormatException("Parsing " + strType + " when expecting " + Type);
						break;
					case "Point":
						pxmlRead.Read();
						XmlHelper.getElementParams(ref strValues, pxmlRead.NodeType == XmlNodeType.Text ? pxmlRead.Value : "", 3);
						if (strValues.Length != 3)
							throw new FormatException("A correction point needs 3 values, got " + strValues.Length);

						double[] adPoint = new double[3];
						for (int i = 0; i < 3; i++)
							adPoint[i] = Convert.ToDouble(strValues[i], usCulture);
						m_lstPoints.Add(adPoint);
						break;
				}
			}
		}

		/// <summary>
		/// BIN layout: the point count as int32, then three doubles per point.
		/// </summary>
		public void FromBINFile(string pstrFilename)
		{
			BinaryReader brReader = new BinaryReader(File.OpenRead(pstrFilename));
			try
			{
				m_lstPoints.Clear();
				int iCount = brReader.ReadInt32();
				for (int i = 0; i < iCount; i++)
					m_lstPoints.Add(new double[] { brReader.ReadDouble(), brReader.ReadDouble(), brReader.ReadDouble() });
			}
			finally
			{
				brReader.Close();
			}
		}
		public void ToBINFile(string pstrFilename)
		{
			BinaryWriter bwWriter = new BinaryWriter(File.Create(pstrFilename));
			try
			{
				bwWriter.Write(m_lstPoints.Count);
				foreach (double[] adPoint in m_lstPoints)
				{
					bwWriter.Write(adPoint[0]);
					bwWriter.Write(adPoint[1]);
					bwWriter.Write(adPoint[2]);
				}
			}
			finally
			{
				bwWriter.Close();
			}
		}
	}
}
