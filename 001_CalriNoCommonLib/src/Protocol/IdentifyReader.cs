using System;
using System.IO;
using System.Xml;

namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// This class is to identify the Configuration data to be of type:
	///		1. AdminConfig
	///		2. ControlConfig
	///		3. LaserConfig
	///		4. LensConfig
	///		5. UserConfig
	///		6. CorrTable
    ///		7. PerformanceMatrix
	/// </summary>
	public class IdentifyReader
	{
        // Constructor
        public IdentifyReader()
        {
		}

        // Public method
		public static BaseConfig IdentifyConfigurationData(string pstrData)
		{
			// The text is read twice: once here to find the type, then again in full by FromXML,
			// because the reader used for the type check has already been partly consumed.
			TextReader tr = new StringReader(pstrData);
			XmlTextReader xmlRead = new XmlTextReader(tr);
			// A null resolver keeps external entities and DTDs from being fetched while the type
			// is found.
			xmlRead.XmlResolver = null;

			BaseConfig baseConfig = IdentifyConfiguration(xmlRead);
			xmlRead.Close();
			tr.Close();

			// Parsing the XML data into objects.
			if (baseConfig != null)
				((IBaseXmlReader)baseConfig).FromXML(pstrData);

			return baseConfig;
		}
		public static BaseConfig IdentifyConfigurationFile(string pstrFilename)
        {
			// Find corresponding BIN filename
			string	strCorBinFilename;
			// The cached binary sits beside the XML with the same base name and a .cor extension,
			// for example C:\cfg\lens.xml gives C:\cfg\lens.cor.
			strCorBinFilename	 = Path.Combine(Path.GetDirectoryName(pstrFilename), Path.GetFileNameWithoutExtension(pstrFilename));
            strCorBinFilename	+= ".cor";

			// An existing .cor file wins over the XML even when the XML is newer or missing, and
			// it is always read as a correction table.
			if (File.Exists(strCorBinFilename))
			{
				CorrTableReader oCorrTable = new CorrTableReader();
				oCorrTable.FromBINFile(strCorBinFilename);
				return oCorrTable;
			}
			else
			{
				// Check if the file is exist
				if (!File.Exists(pstrFilename))
					return null;
			}

			// Open file by StreamReader, and initiate the XmlTextReader.
			StreamReader sr = new StreamReader(pstrFilename);
			XmlTextReader xmlRead = new XmlTextReader(sr);
			xmlRead.XmlResolver = null;

			// Read specific XML file.
			BaseConfig baseConfig = IdentifyConfiguration(xmlRead);

			// Close the resource
			xmlRead.Close();
			sr.Close();

			// Parsing the XML data into objects.
			if (baseConfig != null)
			{
				// Open file by StreamReader again for parsing.
				sr = new StreamReader(pstrFilename);
				((IBaseXmlReader)baseConfig).FromXML(sr);
				sr.Close();

				// A correction table is also stored as BIN file.
				if (baseConfig is CorrTableReader)
					((CorrTableReader)baseConfig).ToBINFile(strCorBinFilename);
			}

			return baseConfig;
        }

        // Private method
		static BaseConfig IdentifyConfiguration(XmlTextReader pxmlRead)
        {
			//Identify file
			while (pxmlRead.Read())
			{
				switch (pxmlRead.NodeType)
				{
					case XmlNodeType.Element:
						// Find single match configuration type
						if (pxmlRead.Name == "Data")
						{
							String	strType;

							// Read the type name
							strType = pxmlRead.GetAttribute("type");
							if (strType != null && strType.Length > 0)
							{
								if (strType.CompareTo(new AdminConfigData().Type) == 0)
								{
									return new AdminConfigData();
								}
								
								if (strType.CompareTo(new ControlConfigReader().Type) == 0)
								{
									return new ControlConfigReader();

								}
								
								if (strType.CompareTo(new LaserConfigReader().Type) == 0)
								{
									return new LaserConfigReader();
								}
								
								if (strType.CompareTo(new LensConfigReader().Type) == 0)
								{
									return new LensConfigReader();
								}

								if (strType.CompareTo(new CorrTableReader().Type) == 0)
								{
									return new CorrTableReader();
								}

								if (strType.CompareTo(new UserConfigReader().Type) == 0)
								{
									return new UserConfigReader();
								}
								
								if (strType.CompareTo(new PerformanceMatrixData().Type) == 0)
								{
									return new PerformanceMatrixData();
								}

								return null;
							}
						}
						break;
				}
			}
			
			// Null when no Data element carries a type; callers then skip parsing.
			return null;
        }
    }
}
