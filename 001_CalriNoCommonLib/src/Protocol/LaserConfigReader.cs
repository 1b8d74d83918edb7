using System;
using System.Text;
using System.Xml;
using System.IO;
using System.Collections;
using System.Globalization;

using CalriNo.CommonLib.Extension;
using CalriNo.CommonLib.General;

namespace CalriNo.CommonLib.Protocol
{
    /// <summary>
    /// Laser Configuration Reader Class
    /// </summary>
    public class LaserConfigReader : BaseConfig, IBaseXmlReader
    {
	private static readonly string m_strDisplayName = "Laser Configuration";

	// Opcode for LASER_CONFIG structure returned about laser parameters 
	public const uint Opcode = 6;

	// Flags used when sending/reading xml files
	private string m_strDefaultFileName = "LaserConfig.xml";
	private string m_strType = "LaserConfigData";
	private string m_strVersion = "1.0";
	private string m_strRev = "1.0";

	// Flags used in IQ8
	private bool m_bFixedFreq = true;
	private bool m_bFixedPW = true;
	private bool m_bFixedWatts = true;
	private bool m_bWattsFlag = false;
	private bool m_bExtPwrCtrl = false;
	private bool m_bUseExtPwrCtrl = false;
	private bool m_bVisiblePointer = false;
	private bool m_bLaserEnableHigh = true;
	private bool m_bLaserOnHigh = true;
	private bool m_bLaserOn1Cfg = false;
	private bool m_bLaserOn2High = true;
	/// <summary>
	/// The default of 2 fits the two-bit field read from LaserModeConfig bits 10-11.
	/// </summary>
	private ushort m_usLaserOn2Cfg = 2;
	// powermode/port not 2nd generation
	private ushort m_usLaserPowerMode = 0;
	private ushort m_uiLaserPowerPort = 0;
	private bool m_bLaserMOD1High = true;
	private bool m_bLaserMOD2High = true;
	private bool m_bLaserPowerDOut = true;
	private bool m_bLaserActive = true;
	private bool m_bLaserFPKHigh = true;
	// Flags used in earlier IQ
	private bool m_bInitLaser = false;
	private int m_iMinPulseWidth = 2;
	private int m_iMaxPulseWidth = 65535;
	private int m_iMinBits = 1;
	private int m_iMaxBits = 100;
	private int m_iInitBits = 1;
	private int m_iInit8BitPowerPort = -1;
	private int m_iInitAnalogPort1 = -1;
	private int m_iInitAnalogPort2 = -1;
	private int m_iFpsPosition = 30;    // percentage
	private int m_iFpsWidth = 0;
	private int m_iLaserPowerDelay = 500;
	private int m_iTickleWidth = 1;
	private float m_fTickleFrequency = 5.0f;
	private int m_iTickleWidth2 = 1;
	private float m_fTickleFrequency2 = 5.0f;
	/// <summary>
	/// True by default; cleared only when a LaserStandby element is parsed.
	/// </summary>
	bool bTickleFreqKHz = true;

	private int m_iMinDutyCycle = 0;
	private int m_iMaxDutyCycle = 100;
	private int m_iLaserType = 1;  // 1 = pulse, 2 = analog
	private int m_iLaserPowerMap = 0;
	private ArrayList m_lstCorrTable = new ArrayList();
	private int m_iInitType = 0;
	private uint m_uiBaudRate = 9600;
	private float m_fMinFrequency = 0.020f;  // kHz so 20 Hz
	private float m_fMaxFrequency = 250.0f;  // kHz so 250 kHz
	private float m_fMinWatts = 0.0f;
	private float m_fMaxWatts = 70.0f;
	private float m_fMinVolts = 0.0f;
	private float m_fMaxVolts = 10.0f;
	private uint m_uiEnableDelay = 0;
	private uint m_uiEnableTimeout = 0;

	/// <summary>
	/// Only the laser name is kept as UTF-16; the line end, reply end, delimiter and interlock file
	/// name are kept as ASCII bytes.
	/// </summary>
	protected byte[] m_byteLaserName
	    = new System.Text.UnicodeEncoding().GetBytes( "Default Laser" );
	protected byte[] m_byteLineEnd
	    = new System.Text.ASCIIEncoding().GetBytes( "" );
	protected byte[] m_byteReplyEnd
	    = new System.Text.ASCIIEncoding().GetBytes( "\n" );
	protected byte[] m_byteDelimiter
	    = new System.Text.ASCIIEncoding().GetBytes( "" );
	protected byte[] m_byteInterlockTxtFile
	    = new System.Text.ASCIIEncoding().GetBytes( "" );
	private ArrayList m_lstInitStrings = new ArrayList();
	private ArrayList m_lstDeinitStrings = new ArrayList();

	private uint m_uiLaserTiming = 50;

	private uint m_uiLaserModDelay = 0;


	/// <summary>
	/// Decimal values are parsed with en-US rules so that the machine's regional settings do not
	/// change how "0.5" is read.
	/// </summary>
	CultureInfo usCulture = new CultureInfo( "en-US", false );

	/// <summary>
	/// Constructor
	/// </summary>
	public LaserConfigReader()
	{
	    Initialize();
	}

	/// <summary>
	/// Virtual Default File Name
	/// </summary>
	public override string DefaultFileName
	{
	    get { return m_strDefaultFileName; }
	}

	/// <summary>
	/// Virtual Type
	/// </summary>
	public override string Type
	{
	    get { return m_strType; }
	}

	/// <summary>
	/// Virtual Version
	/// </summary>
	public override string Version
	{
	    get { return m_strVersion; }
	}

	/// <summary>
	/// XML File Revision
	/// </summary>
	public string XmlRev
	{
	    get { return m_strRev; }
	}


	/// <summary>
	/// Initialize
	/// </summary>
	private void Initialize()
	{
	    // Fills an identity correction table with 256 entries, so entry i holds i (entry 0 is 0,
	    // entry 255 is 255), until a configuration supplies its own entries.
	    if( CorrTable.Count == 0 )
	    {
		for( int i = 0; i < 256; ++i)
		{
		    CorrTable.Add( i );
		}
	    }
	}

	/// <summary>
	/// Display name
	/// </summary>
	public static string DisplayName
	{
	    get { return m_strDisplayName; }
	}

	#region Properties

	/// <summary>
	/// Fixed Freq
	/// </summary>
	public bool FixedFreq
	{
	    get { return m_bFixedFreq; }
	    set { m_bFixedFreq = value; }
	}

	/// <summary>
	/// Fixed Pulse
	/// </summary>
	public bool FixedPW
	{
	    get { return m_bFixedPW; }
	    set { m_bFixedPW = value; }
	}

	/// <summary>
	/// Fixed Watts
	/// </summary>
	public bool FixedWatts
	{
	    get { return m_bFixedWatts; }
	    set { m_bFixedWatts = value; }
	}

	/// <summary>
	/// WattsFlag
	/// </summary>
	public bool WattsFlag
	{
	    get { return m_bWattsFlag; }
	    set { m_bWattsFlag = value; }
	}

	/// <summary>
	/// ExtPwrCtrl
	/// </summary>
	public bool ExtPwrCtrl
	{
	    get { return m_bExtPwrCtrl; }
	    set { m_bExtPwrCtrl = value; }
	}

	/// <summary>
	/// UseExtPwrCtrl
	/// </summary>
	public bool UseExtPwrCtrl
	{
	    get { return m_bUseExtPwrCtrl; }
	    set { m_bUseExtPwrCtrl = value; }
	}

	/// <summary>
	/// VisiblePointer
	/// </summary>
	public bool VisiblePointer
	{
	    get { return m_bVisiblePointer; }
	    set { m_bVisiblePointer = value; }
	}

	/// <summary>
	/// LaserEnableHigh
	/// </summary>
	public bool LaserEnableHigh
	{
	    get { return m_bLaserEnableHigh; }
	    set { m_bLaserEnableHigh = value; }
	}

	/// <summary>
	/// LaserOnHigh
	/// </summary>
	public bool LaserOnHigh
	{
	    get { return m_bLaserOnHigh; }
	    set { m_bLaserOnHigh = value; }
	}

	/// <summary>
	/// LaserOn2High
	/// </summary>
	public bool LaserOn2High
	{
	    get { return m_bLaserOn2High; }
	    set { m_bLaserOn2High = value; }
	}

	/// <summary>
	/// LaserOn1Cfg
	/// </summary>
	public bool LaserOn1Cfg
	{
	    get { return m_bLaserOn1Cfg; }
	    set { m_bLaserOn1Cfg = value; }
	}

	/// <summary>
	/// LaserOn2Cfg
	/// </summary>
	public ushort LaserOn2Cfg
	{
	    get { return m_usLaserOn2Cfg; }
	    set { m_usLaserOn2Cfg = value; }
	}

	/// <summary>
	/// LaserPowerMode
	///  3rd generation and up, digital 7 bit output or 8 bit
	/// </summary>
	public ushort LaserPowerMode
	{
	    get { return m_usLaserPowerMode; }
	    set { m_usLaserPowerMode = value; }
	}

	/// <summary>
	/// LaserPowerPort
	///  3rd generation and up, PORT A or PORT B
	/// </summary>
	public ushort LaserPowerPort
	{
	    get { return m_uiLaserPowerPort; }
	    set { m_uiLaserPowerPort = value; }
	}

	/// <summary>
	/// LaserMOD1High
	/// </summary>
	public bool LaserMOD1High
	{
	    get { return m_bLaserMOD1High; }
	    set { m_bLaserMOD1High = value; }
	}

	/// <summary>
	/// LaserMOD2High
	/// </summary>
	public bool LaserMOD2High
	{
	    get { return m_bLaserMOD2High; }
	    set { m_bLaserMOD2High = value; }
	}

	/// <summary>
	/// LaserPowerDOut
	/// </summary>
	public bool LaserPowerDOut
	{
	    get { return m_bLaserPowerDOut; }
	    set { m_bLaserPowerDOut = value; }
	}

	/// <summary>
	/// LaserActive
	/// </summary>
	public bool LaserActive
	{
	    get { return m_bLaserActive; }
	    set { m_bLaserActive = value; }
	}

	/// <summary>
	/// LaserFPKHigh
	/// </summary>
	public bool LaserFPKHigh
	{
	    get { return m_bLaserFPKHigh; }
	    set { m_bLaserFPKHigh = value; }
	}

	/// <summary>
	/// Init laser at start up
	/// </summary>
	public bool InitLaser
	{
	    get { return m_bInitLaser; }
	    set { m_bInitLaser = value; }
	}

	/// <summary>
	/// MinPulseWidth 
	/// Minimum laser pulse width in uSec
	/// </summary>
	public int MinPulseWidth
	{
	    get { return m_iMinPulseWidth; }
	    set { m_iMinPulseWidth = value; }
	}

	/// <summary>
	/// MaxPulseWidth
	/// Maximum laser pulse width in uSec
	/// </summary>
	public int MaxPulseWidth
	{
	    get { return m_iMaxPulseWidth; }
	    set { m_iMaxPulseWidth = value; }
	}

	/// <summary>
	/// MinBits 
	/// Minimum analog laser bits
	/// </summary>
	public int MinBits
	{
	    get { return m_iMinBits; }
	    set { m_iMinBits = value; }
	}

	/// <summary>
	/// MaxBits int
	/// Maximum analog laser bits
	/// </summary>
	public int MaxBits
	{
	    get { return m_iMaxBits; }
	    set { m_iMaxBits = value; }
	}

	/// <summary>
	/// InitBits
	/// </summary>
	public int InitBits
	{
	    get { return m_iInitBits; }
	    set { m_iInitBits = value; }
	}

	/// <summary>
	/// Init8BitPowerPort 
	/// Digital 8 bit power port value if (-1) means don't use
	/// </summary>
	public int Init8BitPowerPort
	{
	    get { return m_iInit8BitPowerPort; }
	    set { m_iInit8BitPowerPort = value; }
	}

	/// <summary>
	/// InitAnalogPort1
	/// </summary>
	public int InitAnalogPort1
	{
	    get { return m_iInitAnalogPort1; }
	    set { m_iInitAnalogPort1 = value; }
	}

	/// <summary>
	/// InitAnalogPort2 
	/// if (-1) means don't use
	/// </summary>
	public int InitAnalogPort2
	{
	    get { return m_iInitAnalogPort2; }
	    set { m_iInitAnalogPort2 = value; }
	}

	/// <summary>
	/// FPS Position
	/// Laser power change is delayed until FPS up
	/// Laser position is fixed percentage of rev time
	/// </summary>
	public int FpsPosition
	{
	    get { return m_iFpsPosition; }
	    set { m_iFpsPosition = value; }
	}

	/// <summary>
	/// FpsWidth
	/// Laser power change is delayed until FPS up
	/// Pulse Width of FPS output
	/// </summary>
	public int FpsWidth
	{
	    get { return m_iFpsWidth; }
	    set { m_iFpsWidth = value; }
	}

	/// <summary>
	/// Laser Power Delay
	/// </summary>
	public int LaserPowerDelay
	{
	    get { return m_iLaserPowerDelay; }
	    set { m_iLaserPowerDelay = value; }
	}

	/// <summary>
	/// TickleWidth
	/// Pulse Width of laser when tickling
	/// </summary>
	public int TickleWidth
	{
	    get { return m_iTickleWidth; }
	    set { m_iTickleWidth = value; }
	}

	/// <summary>
	/// TickleFrequency
	/// Frequency of tickle in Hz.
	/// </summary>
	public float TickleFrequency
	{
	    get { return m_fTickleFrequency; }
	    set { m_fTickleFrequency = value; }
	}

	/// <summary>
	/// TickleWidth2
	/// Pulse Width of laser when tickling
	/// </summary>
	public int TickleWidth2
	{
	    get { return m_iTickleWidth2; }
	    set { m_iTickleWidth2 = value; }
	}

	/// <summary>
	/// TickleFrequency2
	/// Frequency of tickle in Hz.
	/// </summary>
	public float TickleFrequency2
	{
	    get { return m_fTickleFrequency2; }
	    set { m_fTickleFrequency2 = value; }
	}
	/// <summary>
	/// TickleFreqKHz
	/// If this flag is true the tickle freqency units are kHz.
	/// Jab9 and beyond only.
	/// </summary>
	public bool TickleFreqKHz
	{
	    get { return bTickleFreqKHz; }
	}

	/// <summary>
	/// MinDutyCycle
	/// Percent power at minAnalogBits
	/// </summary>
	public int MinDutyCycle
	{
	    get { return m_iMinDutyCycle; }
	    set { m_iMinDutyCycle = value; }
	}

	/// <summary>
	/// MaxDutyCycle
	/// Percent power at maxAnalogBits
	/// </summary>
	public int MaxDutyCycle
	{
	    get { return m_iMaxDutyCycle; }
	    set { m_iMaxDutyCycle = value; }
	}

	/// <summary>
	/// LaserType
	/// </summary>
	public int LaserType
	{
	    get { return m_iLaserType; }
	    set { m_iLaserType = value; }
	}

	/// <summary>
	/// LaserPowerMap
	/// </summary>
	public int LaserPowerMap
	{
	    get { return m_iLaserPowerMap; }
	    set { m_iLaserPowerMap = value; }
	}
	/// <summary>
	/// CorrTable
	/// </summary>
	public ArrayList CorrTable
	{
	    get { return m_lstCorrTable; }
	    set { m_lstCorrTable = value; }
	}

	/// <summary>
	/// InitialOpti
	///  0 no init, 1 engraver laser control, 2 laser control - move9 laser 
	///	allows a ser command to set laser without initial move to position/speed
	/// </summary>
	public int InitType
	{
	    get { return m_iInitType; }
	    set { m_iInitType = value; }
	}

	/// <summary>
	/// BaudRate 
	/// </summary>
	public uint BaudRate
	{
	    get { return m_uiBaudRate; }
	    set { m_uiBaudRate = value; }
	}

	/// <summary>
	/// MinFrequency 
	/// When operating in variable frequency mode, the minimum usable frequency of the laser in KHz
	/// </summary>
	public float MinFrequency
	{
	    get { return m_fMinFrequency; }
	    set { m_fMinFrequency = value; }
	}

	/// <summary>
	/// MaxFrequency
	/// When operating in variable frequency mode, the maximum usable frequency of the laser in KHz
	/// </summary>
	public float MaxFrequency
	{
	    get { return m_fMaxFrequency; }
	    set { m_fMaxFrequency = value; }
	}

	/// <summary>
	/// MinWatts
	/// </summary>
	public float MinWatts
	{
	    get { return m_fMinWatts; }
	    set { m_fMinWatts = value; }
	}

	/// <summary>
	/// MaxWatts
	/// </summary>
	public float MaxWatts
	{
	    get { return m_fMaxWatts; }
	    set { m_fMaxWatts = value; }
	}

	/// <summary>
	/// MinVolts
	/// For 0 - 10 v DAC lasers,  power parameters in volts
	/// </summary>
	public float MinVolts
	{
	    get { return m_fMinVolts; }
	    set { m_fMinVolts = value; }
	}

	/// <summary>
	/// MaxVolts
	/// For 0 - 10 v DAC lasers,  power parameters in volts
	/// </summary>
	public float MaxVolts
	{
	    get { return m_fMaxVolts; }
	    set { m_fMaxVolts = value; }
	}

	/// <summary>
	/// EnableDelay
	/// The time (in mSec) to delay after sending the 'ON' command to the laser before programming move9 
	/// </summary>
	public uint EnableDelay
	{
	    get { return m_uiEnableDelay; }
	    set { m_uiEnableDelay = value; }
	}

	/// <summary>
	/// EnableTimeout
	/// The time (in mSec) to wait for the laser to become ready after sending the 'ON' command
	/// </summary>
	public uint EnableTimeout
	{
	    get { return m_uiEnableTimeout; }
	    set { m_uiEnableTimeout = value; }
	}

	/// <summary>
	/// LaserName
	/// </summary>
	public string LaserName
	{
	    get
	    {
		byte[] aConverted = Encoding.Convert(Encoding.Unicode, Encoding.ASCII, m_byteLaserName);
		// The name is held as UTF-16 bytes and turned into ASCII on read, so characters outside
		// ASCII do not come back as they were set.
		return Encoding.ASCII.GetString(aConverted, 0, aConverted.ValueLength(0, aConverted.Length, Encoding.ASCII));
	    }
	    set { m_byteLaserName = (new UnicodeEncoding()).GetBytes(value); }
	}

	/// <summary>
	/// LineEnd
	/// </summary>
	public string LineEnd
	{
	    get { return Encoding.ASCII.GetString(m_byteLineEnd, 0, m_byteLineEnd.ValueLength(0, m_byteLineEnd.Length, Encoding.ASCII)); }
	    set { m_byteLineEnd = (new ASCIIEncoding()).GetBytes(value); }
	}

	/// <summary>
	/// ReplyEnd
	/// </summary>
	public string ReplyEnd
	{
	    get { return Encoding.ASCII.GetString(m_byteReplyEnd, 0, m_byteReplyEnd.ValueLength(0, m_byteReplyEnd.Length, Encoding.ASCII)); }
	    set { m_byteReplyEnd = (new ASCIIEncoding()).GetBytes(value); }
	}

	/// <summary>
	/// Delimiter
	/// </summary>
	public string Delimiter
	{
	    get { return Encoding.ASCII.GetString(m_byteDelimiter, 0, m_byteDelimiter.ValueLength(0, m_byteDelimiter.Length, Encoding.ASCII)); }
	    set { m_byteDelimiter = (new ASCIIEncoding()).GetBytes(value); }
	}
	/// <summary>
	/// InterlockTxtFile
	/// </summary>
	public string InterlockTxtFile
	{
	    get { return Encoding.ASCII.GetString(m_byteInterlockTxtFile, 0, m_byteInterlockTxtFile.ValueLength(0, m_byteInterlockTxtFile.Length, Encoding.ASCII)); }
	    set { m_byteInterlockTxtFile = (new ASCIIEncoding()).GetBytes(value); }
	}

	/// <summary>
	/// InitStrings
	/// </summary>
	public ArrayList InitStrings
	{
	    get { return m_lstInitStrings; }
	    set { m_lstInitStrings = value; }
	}
	/// <summary>
	/// DeinitStrings
	/// </summary>
	public ArrayList DeinitStrings
	{
	    get { return m_lstDeinitStrings; }
	    set { m_lstDeinitStrings = value; }
	}

	/// <summary>
	/// LaserTiming
	/// </summary>
	public uint LaserTiming
	{
	    get { return m_uiLaserTiming; }
	    set { m_uiLaserTiming = value; }
	}

	/// <summary>
	/// Laser doubled Delay 
	/// </summary>
	public uint LaserModDelay
	{
	    get { return m_uiLaserModDelay; }
	    set { m_uiLaserModDelay = value; }
	}
	#endregion
	#region FromXML

	/// <summary>
	/// From XML
	/// </summary>
	/// <param name="poData">XML Stream Reader</param>
	public void FromXML(StreamReader poData)
	{
	    XmlTextReader xmlRead = new XmlTextReader(poData);
	    // No resolver is set, so external entities and DTD references in the input are not
	    // fetched.
	    xmlRead.XmlResolver = null;
	    FromXML(xmlRead);
	    xmlRead.Close();
	}
	/// <summary>
	/// From Xml string
	/// </summary>
	/// <param name="pstrData"></param>
	public void FromXML(string pstrData)
	{
	    // An empty string returns early and leaves every setting unchanged, including the lists,
	    // which are only cleared by the parsing overload.
	    if (pstrData.Length == 0)
		return;
	    StringReader stringReader = new StringReader(pstrData);
	    XmlTextReader xmlRead = new XmlTextReader(stringReader);
	    xmlRead.XmlResolver = null;
	    FromXML(xmlRead);
	    xmlRead.Close();
	    stringReader.Close();
	}

	/// <summary>
	/// From XML
	/// </summary>
	/// <param name="pxmlRead">XML Text Reader</param>
	public void FromXML(XmlTextReader pxmlRead)
	{
	    Logging.Instance.Log(Logging.LogLevel.Debug, "LaserConfigReader.FromXML()");

	    // The lists are emptied before parsing, so Entry, InitString and DeinitString elements
	    // replace earlier contents rather than adding to them. If the input has no Entry elements
	    // the correction table stays empty and Initialize does not refill it.
	    if (m_lstCorrTable.Count != 0)
		m_lstCorrTable.Clear();
	    if (m_lstInitStrings.Count != 0)
		m_lstInitStrings.Clear();
	    if (m_lstDeinitStrings.Count != 0)
		m_lstDeinitStrings.Clear();

	    try
	    {
		while (true)
		{
		    // The loop advances itself: every element case must call Read() at least once, or the
		    // same node is seen again and the loop never ends. Non-element nodes are skipped by
		    // the Read() in the else branch, and a false return ends the loop at end of input.
		    if (pxmlRead.NodeType == XmlNodeType.Element)
		    {
			switch (pxmlRead.Name)
			{
			    case "Data":
				m_strRev = pxmlRead.GetAttribute("rev");
				string strType = pxmlRead.GetAttribute("type");

				// A missing type attribute gives null here and CompareTo throws, which is caught
				// and logged; parsing then stops with no values read.
				if (strType.CompareTo(Type) != 0)
				    throw new FormatException("Parsing " + strType + " when expecting " + Type);

				pxmlRead.Read();
				break;
			    case "FixedFreq":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    FixedFreq = Convert.ToBoolean(pxmlRead.Value);
				break;
			    case "FixedPW":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    FixedPW = Convert.ToBoolean(pxmlRead.Value);
				break;
			    case "FixedWatts":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    FixedWatts = Convert.ToBoolean(pxmlRead.Value);
				break;
			    case "WattsUnits":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    WattsFlag = Convert.ToBoolean(pxmlRead.Value);
				break;
			    case "ExtPwrCtrl":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    ExtPwrCtrl = Convert.ToBoolean(pxmlRead.Value);
				break;
			    case "UseExtPwrCtrl":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    UseExtPwrCtrl = Convert.ToBoolean(pxmlRead.Value);
				break;
			    case "VisPtr":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    VisiblePointer = Convert.ToBoolean(pxmlRead.Value);
				break;
			    case "LaserModeConfig":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				{
				    // The value is parsed as hex, so "2041" means bits 0x2000 and 0x0040 set. Each
				    // set low bit makes the matching signal active low; for example 0x0041 clears
				    // LaserOnHigh and LaserEnableHigh and leaves the other polarity flags true.
				    ushort modeFlags = Convert.ToUInt16(pxmlRead.Value, 16);
				    LaserOnHigh = !Convert.ToBoolean(modeFlags & LaserConfig.On1Polarity);
				    LaserOn2High = !Convert.ToBoolean(modeFlags & LaserConfig.On2Polarity);
				    LaserMOD1High = !Convert.ToBoolean(modeFlags & LaserConfig.Mod1Polarity);
				    LaserMOD2High = !Convert.ToBoolean(modeFlags & LaserConfig.Mod2Polarity);
				    LaserFPKHigh = !Convert.ToBoolean(modeFlags & LaserConfig.FPKPolarity);
				    LaserEnableHigh = !Convert.ToBoolean(modeFlags & LaserConfig.EnablePolarity);
				    LaserPowerDOut = !Convert.ToBoolean(modeFlags & LaserConfig.PowerDOutPolarity);
				    LaserActive = !Convert.ToBoolean(modeFlags & LaserConfig.Activate);
				    // Bit 9 gives the power mode (1 = 7 bit, 0 = 8 bit, as in LsrPwrMode), bits
				    // 10-11 give LaserOn2Cfg in the range 0-3, and bit 12 gives the power port.
				    // Bit 0x0004 is not read.
				    LaserPowerMode = (ushort)((modeFlags & LaserConfig.PowerMode) >> LaserConfig.PowerMode_bit);
				    LaserOn2Cfg = (ushort)((modeFlags & (LaserConfig.On2Cfg0 | LaserConfig.On2Cfg1)) >> LaserConfig.On2Cfg_bit);
				    LaserPowerPort = (ushort)((modeFlags & LaserConfig.PowerPort) >> LaserConfig.PowerPort_bit);
				    // Unlike the bits above, bit 13 is not inverted: a set bit makes LaserOn1Cfg
				    // true.
				    LaserOn1Cfg = Convert.ToBoolean(modeFlags & LaserConfig.On1Cfg);
				}
				break;
			    case "LENAHigh":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    LaserEnableHigh = Convert.ToBoolean(pxmlRead.Value);
				break;
			    case "LONHigh":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    LaserOnHigh = Convert.ToBoolean(pxmlRead.Value);
				break;
			    case "LON2High":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    LaserOn2High = Convert.ToBoolean(pxmlRead.Value);
				break;
			    case "LMOD1High":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    LaserMOD1High = Convert.ToBoolean(pxmlRead.Value);
				break;
			    case "LMOD2High":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    LaserMOD2High = Convert.ToBoolean(pxmlRead.Value);
				break;
			    case "LPowerDOut":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    LaserPowerDOut = Convert.ToBoolean(pxmlRead.Value);
				break;
			    case "LFPKHigh":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    LaserFPKHigh = Convert.ToBoolean(pxmlRead.Value);
				break;
			    case "LON1Cfg":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    LaserOn1Cfg = "1" == pxmlRead.Value ? true : false;
				break;
			    case "LON2Cfg":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				{
				    LaserOn2Cfg = Convert.ToUInt16(pxmlRead.Value);
				}
				break;
			    case "LsrPwrMode":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				{
				    // Only "7bit", compared without case, selects 7 bit; every other text,
				    // including typos, selects 8 bit.
				    if (pxmlRead.Value.ToLower().CompareTo("7bit") == 0)
					LaserPowerMode = 1; // 7 Bit
				    else
					LaserPowerMode = 0; // 8 Bit
				}
				break;
			    case "LsrPwrPort":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				{
				    LaserPowerPort = Convert.ToUInt16(pxmlRead.Value);
				}
				break;
			    case "InitLaser":	// engraver info
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    InitLaser = Convert.ToBoolean(pxmlRead.Value);
				break;
			    case "MinPulse":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    MinPulseWidth = Convert.ToInt32(pxmlRead.Value);
				break;
			    case "MaxPulse":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    MaxPulseWidth = Convert.ToInt32(pxmlRead.Value);
				break;
			    case "Pulse":
				// Attribute forms such as Pulse, Bits, Duty, Freq, Watts and Volts set both limits
				// at once. A missing attribute converts to 0 for integers, and for the float forms
				// it throws on the null Replace call.
				MinPulseWidth = Convert.ToInt32(pxmlRead.GetAttribute("min"));
				MaxPulseWidth = Convert.ToInt32(pxmlRead.GetAttribute("max"));
				pxmlRead.Read();
				break;
			    case "MinBits":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    MinBits = Convert.ToInt32(pxmlRead.Value);
				break;
			    case "MaxBits":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    MaxBits = Convert.ToInt32(pxmlRead.Value);
				break;
			    case "Bits":
				MinBits = Convert.ToInt32(pxmlRead.GetAttribute("min"));
				MaxBits = Convert.ToInt32(pxmlRead.GetAttribute("max"));
				pxmlRead.Read();
				break;
			    case "InitBits":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    InitBits = Convert.ToInt32(pxmlRead.Value);
				break;
			    case "InitDigital":
				int iPort = Convert.ToInt32(pxmlRead.GetAttribute("port"));
				// Only port 102 sets the 8-bit power port value; other ports are passed over,
				// leaving the -1 "don't use" value or an earlier setting.
				if (iPort == 102)
				{
				    Init8BitPowerPort = Convert.ToInt32(pxmlRead.GetAttribute("value"));
				}
				pxmlRead.Read();
				break;
			    case "InitAnalog":
				int iAnalogPort = Convert.ToInt32(pxmlRead.GetAttribute("port"));
				// Port 0 sets the first analog value and port 1 the second; any other port number
				// is ignored.
				if (iAnalogPort == 0)
				{
				    InitAnalogPort1 = Convert.ToInt32(pxmlRead.GetAttribute("value"));
				}
				else if (iAnalogPort == 1)
				{
				    InitAnalogPort2 = Convert.ToInt32(pxmlRead.GetAttribute("value"));
				}
				pxmlRead.Read();
				break;
			    case "LaserFPK":
				FpsPosition = Convert.ToInt32(pxmlRead.GetAttribute("position"));
				FpsWidth = Convert.ToInt32(pxmlRead.GetAttribute("width"));
				pxmlRead.Read();
				break;
			    case "FpsPos":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    FpsPosition = Convert.ToInt32(pxmlRead.Value);
				break;
			    case "FpsWidth":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    FpsWidth = Convert.ToInt32(pxmlRead.Value);
				break;
			    case "LaserPowerDelay":
			    case "LsrPwrDly":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    LaserPowerDelay = Convert.ToInt32(pxmlRead.Value);
				break;
			    case "LaserStandby":
				// A laser attribute of 1 selects the first tickle pair; any other value, including
				// a missing attribute (which converts to 0), selects the second.
				int iLaser = Convert.ToInt32(pxmlRead.GetAttribute("laser"));
				if (iLaser == 1)
				{
				    TickleWidth = Convert.ToInt32(pxmlRead.GetAttribute("width"));
				    // The period attribute is stored into the tickle frequency field unchanged. A
				    // comma is turned into a dot before parsing with en-US rules, so "2,5" and
				    // "2.5" both give 2.5.
				    TickleFrequency = (float)Convert.ToDouble(pxmlRead.GetAttribute("period").Replace(',', '.'), usCulture);
				}
				else
				{
				    TickleWidth2 = Convert.ToInt32(pxmlRead.GetAttribute("width"));
				    TickleFrequency2 = (float)Convert.ToDouble(pxmlRead.GetAttribute("period").Replace(',', '.'), usCulture);
				}
				pxmlRead.Read();

				// Tickel Wave units was 'seconds' but format did not correspond to that
				//  unit choice.  Now freq and laser standby are in KHz.
				// Note: laser standby period may be negative which is valid in old format.
				bTickleFreqKHz = false;

				break;
			    case "TickleWidth1":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    TickleWidth = Convert.ToInt32(pxmlRead.Value);
				break;
			    case "TickleFreq1":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    TickleFrequency = (float)Convert.ToDouble(pxmlRead.Value.Replace(',', '.'), usCulture);
				break;
			    case "TickleWidth2":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    TickleWidth2 = Convert.ToInt32(pxmlRead.Value);
				break;
			    case "TickleFreq2":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    TickleFrequency2 = (float)Convert.ToDouble(pxmlRead.Value.Replace(',', '.'), usCulture);
				break;
			    case "MinDuty":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    MinDutyCycle = Convert.ToInt32(pxmlRead.Value);
				break;
			    case "MaxDuty":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    MaxDutyCycle = Convert.ToInt32(pxmlRead.Value);
				break;
			    case "Duty":
				MinDutyCycle = Convert.ToInt32(pxmlRead.GetAttribute("min"));
				MaxDutyCycle = Convert.ToInt32(pxmlRead.GetAttribute("max"));
				pxmlRead.Read();
				break;
			    case "LsrType":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    LaserType = Convert.ToInt32(pxmlRead.Value);
				break;
			    case "LsrPowerMap":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    LaserPowerMap = Convert.ToInt32(pxmlRead.Value);
				break;
			    case "InitType":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    InitType = Convert.ToInt32(pxmlRead.Value);
				break;
			    case "BaudRate":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    BaudRate = Convert.ToUInt32(pxmlRead.Value);
				break;
			    case "MinFreq":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    MinFrequency = (float)Convert.ToDouble(pxmlRead.Value.Replace(',', '.'), usCulture);
				break;
			    case "MaxFreq":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    MaxFrequency = (float)Convert.ToDouble(pxmlRead.Value.Replace(',', '.'), usCulture);
				break;
			    case "Freq":
				MinFrequency = (float)Convert.ToDouble(pxmlRead.GetAttribute("min").Replace(',', '.'), usCulture);
				MaxFrequency = (float)Convert.ToDouble(pxmlRead.GetAttribute("max").Replace(',', '.'), usCulture);
				pxmlRead.Read();
				break;
			    case "MinWatts":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    MinWatts = (float)Convert.ToDouble(pxmlRead.Value.Replace(',', '.'), usCulture);
				break;
			    case "MaxWatts":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    MaxWatts = (float)Convert.ToDouble(pxmlRead.Value.Replace(',', '.'), usCulture);
				break;
			    case "Watts":
				MinWatts = (float)Convert.ToDouble(pxmlRead.GetAttribute("min").Replace(',', '.'), usCulture);
				MaxWatts = (float)Convert.ToDouble(pxmlRead.GetAttribute("max").Replace(',', '.'), usCulture);
				pxmlRead.Read();
				break;
			    case "MinVolts":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    MinVolts = (float)Convert.ToDouble(pxmlRead.Value.Replace(',', '.'), usCulture);
				break;
			    case "MaxVolts":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    MaxVolts = (float)Convert.ToDouble(pxmlRead.Value.Replace(',', '.'), usCulture);
				break;
			    case "Volts":
				MinVolts = (float)Convert.ToDouble(pxmlRead.GetAttribute("min").Replace(',', '.'), usCulture);
				MaxVolts = (float)Convert.ToDouble(pxmlRead.GetAttribute("max").Replace(',', '.'), usCulture);
				pxmlRead.Read();
				break;
			    case "LaserEnableDelay":
			    case "LsrEnaDly":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    EnableDelay = Convert.ToUInt32(pxmlRead.Value);
				// This test relies on m_strRev having been read from the Data element earlier in
				// the document. If Data has no rev attribute, m_strRev is null and CompareTo
				// throws, which ends parsing through the catch below.
				if (m_strRev.CompareTo("1.0") == 0) // prior to version 2.1
				{
				    if (EnableDelay > 1000)	// value must be < 1024 to fit in 10 bits 
				    {
					// Only for rev "1.0" input are values above 1000 divided by 1024 with integer
					// division, for example 5120 becomes 5 and 2000 becomes 1. Values up to 1000
					// are kept as given.
					EnableDelay /= 1024; // convert to msec  
				    }
				}
				break;
			    case "LaserEnableTimeout":
			    case "LsrEnaTmo":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    EnableTimeout = Convert.ToUInt32(pxmlRead.Value);
				if (m_strRev.CompareTo("1.0") == 0) // prior to version 2.1
				{
				    if (EnableTimeout > 1000)	// value must be < 1024 to fit in 10 bits 
				    {
					EnableTimeout /= 1024; // convert to msec 
				    }
				}
				break;
			    case "Entry":
				// This is inside Table
				pxmlRead.Read();
				// Entries are appended in document order, so table position follows element order
				// and there is no check on count or range.
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    CorrTable.Add(Convert.ToInt32(pxmlRead.Value));
				break;
			    case "LsrName":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    LaserName = pxmlRead.Value;
				break;
			    case "InitStrEOL":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				{
				    // The text is a comma-separated list of hex bytes, so "0D,0A" gives the two
				    // bytes 0x0D and 0x0A. An empty item or a value over FF throws and stops
				    // parsing.
				    string[] strSplit = pxmlRead.Value.Split(',');
				    m_byteLineEnd = new byte[strSplit.Length];
				    for (int i = 0; i < strSplit.Length; i++)
				    {
					m_byteLineEnd[i] = Convert.ToByte(strSplit[i], 16);
				    }
				}
				break;
			    case "InitStrREOL":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				{
				    // Same hex-list format as InitStrEOL, for example "0A" gives a single 0x0A
				    // byte.
				    string[] strSplit = pxmlRead.Value.Split(',');
				    m_byteReplyEnd = new byte[strSplit.Length];
				    for (int i = 0; i < strSplit.Length; i++)
				    {
					m_byteReplyEnd[i] = Convert.ToByte(strSplit[i], 16);
				    }
				}
				break;
			    case "InitStrDelim":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    Delimiter = pxmlRead.Value;
				break;
			    case "Interlock":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    InterlockTxtFile = pxmlRead.Value;
				break;
			    case "InitString":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    InitStrings.Add(pxmlRead.Value);
				break;
			    case "DeinitString":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    DeinitStrings.Add(pxmlRead.Value);
				break;
			    case "LaserTiming":
			    case "LsrTiming":
				// laser turn on delay - must be same as timeout in standby
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    LaserTiming = Convert.ToUInt32(pxmlRead.Value);
				break;
			    case "LaserModDelay":
			    case "LsrModDly":
				pxmlRead.Read();
				if (pxmlRead.NodeType == XmlNodeType.Text)
				    LaserModDelay = Convert.ToUInt32(pxmlRead.Value);
				break;
			    default:
				pxmlRead.Read();
				break;
			}
		    }
		    else if (!pxmlRead.Read())
		    {
			break;
		    }
		}
	    }
	    catch (Exception e)
	    {
		Logging.Instance.Log(0, String.Format("LaserConfigReader.FromXML() - Exception error = " + e.Message));
		Logging.Instance.Log(0, e.ToString());
	    }

	}
	#endregion
    }
}
