/*
 * Holds five percentage-style laser and marking factors plus signed X/Y/Z offsets, and moves them
 * between XML and properties. The string and stream FromXML overloads wrap the input in an
 * XmlTextReader with external resolution turned off, then hand it to the reader overload. That
 * overload walks every node and fills whichever known element names it meets. ToXML with a writer
 * emits the same values as child elements, and the header, footer and string forms are handed to
 * XmlHelper. Decimal values are written with en-US formatting, and on reading any comma is turned
 * into a dot first. FieldOrientation is neither read nor written in XML.
 */
using System;
using System.IO;
using System.Xml;
using System.Globalization;


namespace CalriNo.CommonLib.Protocol
{



	/// <summary>
	/// Performance Matrix Information
	/// </summary>
	public class PerformanceMatrixData : BaseConfig, IBaseXmlReader, IBaseXmlWriter
	{
		public const uint Opcode = 16;

		private static readonly string m_strDisplayName = "Performance Matrix Information";

		private string m_strDefaultFileName = "GlobalConfig.xml";
		private string m_strVersion = "1.0";

		private double m_sMarkSpeed = 1.0;
		private double m_sLaserPower = 1.0;
		private double m_sLaserPowerComp = 1.0;
		private double m_sPulseWidth = 1.0;
		private double m_sPeriod = 1.0;

		private string m_strType = "PerformanceMatrixData";
		private UInt16 m_Orientation = 0;

		private Int16 m_sXOffset = 0;
		private Int16 m_sYOffset = 0;
		private Int16 m_sZOffset = 0;


		/// <summary>
		/// en-US with user overrides turned off, so '.' is the decimal separator whatever the
		/// machine's regional settings are.
		/// </summary>
		CultureInfo usCulture = new CultureInfo("en-US", false);



		public PerformanceMatrixData( )
		{

		}



		public override string DefaultFileName
		{
			get { return this.m_strDefaultFileName; }
		}



		public override string Version
		{
			get { return this.m_strVersion; }
		}



		public static string DisplayName
		{
			get { return PerformanceMatrixData.m_strDisplayName; }
		}

		public double MarkSpeedPercent
		{
			get
			{
				return this.m_sMarkSpeed;
			}
			set
			{
				this.m_sMarkSpeed = value;
			}
		}

		public double LaserPowerPercent
		{
			get
			{
				return this.m_sLaserPower;
			}
			set
			{
				this.m_sLaserPower = value;
			}
		}

		public double LaserPowerCompPercent
		{
			get
			{
				return this.m_sLaserPowerComp;
			}
			set
			{
				this.m_sLaserPowerComp = value;
			}
		}

		public double PulseWidthPercent
		{
			get
			{
				return this.m_sPulseWidth;
			}
			set
			{
				this.m_sPulseWidth = value;
			}
		}

		public double PeriodPercent
		{
			get
			{
				return this.m_sPeriod;
			}
			set
			{
				this.m_sPeriod = value;
			}
		}

		public UInt16 FieldOrientation
		{
			get
			{
				return m_Orientation;
			}
			set
			{
				m_Orientation = value;
			}
		}

		public Int16 XOffset
		{
			get
			{	return m_sXOffset; }
			set
			{	m_sXOffset = value; }
		}

		public Int16 YOffset
		{
			get
			{	return m_sYOffset; }
			set
			{	m_sYOffset = value; }
		}

		public Int16 ZOffset
		{
			get
			{	return m_sZOffset; }
			set
			{	m_sZOffset = value; }
		}

		public override string Type
		{
			get { return this.m_strType; }
		}



		public void FromXML( string pstrData )
		{
			// An empty string leaves every value as it was. A null string throws at this Length
			// call.
			if ( 0 == pstrData.Length )
				return;

			StringReader oData = new StringReader( pstrData );
			XmlTextReader xmlRead = new XmlTextReader ( oData );
			// With no resolver, the reader does not fetch external DTDs or entities named in the
			// input.
			xmlRead.XmlResolver = null;

			this.FromXML( xmlRead );

			xmlRead.Close( );
			oData.Close( );
		}



		public void FromXML( StreamReader poData )
		{
			XmlTextReader xmlRead = new XmlTextReader ( poData );
			xmlRead.XmlResolver = null;

			this.FromXML( xmlRead );

			xmlRead.Close( );
		}



		public void FromXML( XmlTextReader pxmlRead )
		{
			// Each known-element case calls Read itself and then continues without a second Read,
			// so the element's text node is consumed before the next check. The loop ends when
			// Read reports end of input. Names match at any depth, and the order of elements does
			// not matter.
			while ( true )
			{
				if ( XmlNodeType.Element == pxmlRead.NodeType )
				{
					switch ( pxmlRead.Name )
					{
						case "MarkSpeed":
							pxmlRead.Read( );
							// An empty element such as <MarkSpeed/> produces no Text node next, so
							// the value stays unchanged.
							if ( XmlNodeType.Text == pxmlRead.NodeType )
							{
								// "0,75" and "0.75" both become 0.75. Because every comma becomes
								// a dot, a value such as "1,000.5" turns into "1.000.5" and fails
								// to parse.
								this.MarkSpeedPercent = System.Convert.ToDouble(pxmlRead.Value.Replace(',','.'), this.usCulture);
							}
							break;

						case "XOffset":
							pxmlRead.Read( );
							if ( XmlNodeType.Text == pxmlRead.NodeType )
							{
								// Parsed with Convert.ToInt16, so text outside -32768..32767
								// throws an overflow exception.
								this.XOffset = Convert.ToInt16( pxmlRead.Value );
							}
							break;

						case "YOffset":
							pxmlRead.Read( );
							if ( XmlNodeType.Text == pxmlRead.NodeType )
							{
								this.YOffset = Convert.ToInt16( pxmlRead.Value );
							}
							break;

						case "ZOffset":
							pxmlRead.Read( );
							if ( XmlNodeType.Text == pxmlRead.NodeType )
							{
								this.ZOffset = Convert.ToInt16( pxmlRead.Value );
							}
							break;

						case "LaserPower":
							pxmlRead.Read( );
							if ( XmlNodeType.Text == pxmlRead.NodeType )
							{
								this.LaserPowerPercent = System.Convert.ToDouble(pxmlRead.Value.Replace(',','.'), this.usCulture);
							}
							break;

						case "LaserPowerComp":
							pxmlRead.Read( );
							if ( XmlNodeType.Text == pxmlRead.NodeType )
							{
								this.LaserPowerCompPercent = System.Convert.ToDouble(pxmlRead.Value.Replace(',','.'), this.usCulture);
							}
							break;

						case "PulseWidth":
							pxmlRead.Read( );
							if ( XmlNodeType.Text == pxmlRead.NodeType )
							{
								this.PulseWidthPercent = System.Convert.ToDouble(pxmlRead.Value.Replace(',','.'), this.usCulture);
							}
							break;

						case "Period":
							pxmlRead.Read( );
							if ( XmlNodeType.Text == pxmlRead.NodeType )
							{
								this.PeriodPercent = System.Convert.ToDouble(pxmlRead.Value.Replace(',','.'), this.usCulture);
							}
							break;

						default:
							pxmlRead.Read( );
							break;
					}
					continue;
				}

				if ( false == pxmlRead.Read( ) )
					break;
			}
		}



		public string ToXML( )
		{
			return XmlHelper.ToXML( this, 0, false );
		}



		public string ToXML( uint puiTabIndent )
		{
			return XmlHelper.ToXML( this, puiTabIndent, false );
		}



		public string ToXMLHeader( )
		{
			return XmlHelper.ToXMLHeader( this );
		}



		public string ToXMLFooter( )
		{
			return XmlHelper.ToXMLFooter( this );
		}



		public void ToXML( XmlTextWriter poWrite, UInt32 puiTabIndent )
		{
			string strIndent = XmlHelper.Indent( puiTabIndent );

			// Each element goes on its own line, indented one tab more than puiTabIndent. The
			// write order differs from nothing on read, since reading matches elements by name.
			poWrite.WriteWhitespace( "\r\n" + strIndent + "\t" );
			poWrite.WriteElementString( "LaserPower", Convert.ToString( this.LaserPowerPercent, usCulture ) );
			poWrite.WriteWhitespace( "\r\n" + strIndent + "\t" );
			poWrite.WriteElementString( "LaserPowerComp", Convert.ToString( this.LaserPowerCompPercent, usCulture ) );
			poWrite.WriteWhitespace( "\r\n" + strIndent + "\t" );
			poWrite.WriteElementString( "Period", Convert.ToString( this.PeriodPercent, usCulture ) );
			poWrite.WriteWhitespace( "\r\n" + strIndent + "\t" );
			poWrite.WriteElementString( "PulseWidth", Convert.ToString( this.PulseWidthPercent, usCulture ) );
			poWrite.WriteWhitespace( "\r\n" + strIndent + "\t" );
			poWrite.WriteElementString( "MarkSpeed", Convert.ToString( this.MarkSpeedPercent, usCulture ) );
			poWrite.WriteWhitespace( "\r\n" + strIndent + "\t" );
			poWrite.WriteElementString( "XOffset", XOffset.ToString() );
			poWrite.WriteWhitespace( "\r\n" + strIndent + "\t" );
			poWrite.WriteElementString( "YOffset", YOffset.ToString() );
			poWrite.WriteWhitespace( "\r\n" + strIndent + "\t" );
			poWrite.WriteElementString( "ZOffset", ZOffset.ToString() );
			// Drops back to the outer indent so the closing tag written by the footer lines up
			// with the header.
			poWrite.WriteWhitespace( "\r\n" + strIndent );
		}



		public void ToXMLHeader( XmlTextWriter poWrite )
		{
			XmlHelper.ToXMLHeader( poWrite, this.Type, this.Version );
		}



		public void ToXMLFooter( XmlTextWriter poWrite )
		{
			XmlHelper.ToXMLFooter( poWrite );
		}

		/// <summary>
		/// Reset the perdormance matrix data values
		///  to defaults.
		/// </summary>
		public void ResetToDefaults( )
		{
			// Restores exactly the same values as the field initializers.
			this.m_sMarkSpeed = 1;
			this.m_sLaserPower = 1;
			this.m_sLaserPowerComp = 1;
			this.m_sPulseWidth = 1;
			this.m_sPeriod = 1;
			this.m_Orientation = 0;
			this.m_sXOffset = 0;
			this.m_sYOffset = 0;
			this.m_sZOffset = 0;
		}
	}
}
