using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using CalriNo.CommonLib.Threading;
using CalriNo.CommonLib.General;
using CalriNo.CommonLib.Protocol;
using System.Runtime.InteropServices;
using System.Text;
using System.Xml;
using System.Collections.Generic;
using System.IO;
using System.Diagnostics;


namespace CalriNo.LECSession
{
	/// <summary>
	/// This class is used to receive events from a LEC 3000 over TCP/IP.
	/// All sockets will be bound to whatever NIC adapter is currently in use by user.
	/// </summary>
	[ComVisible(false)]
	internal class LECEventThread : BaseThread
	{
		private EventNotify eventEventNotify;
		private DataNotify eventDataNotify;

		/// <summary>
		/// When true, register events become one numbered element per 32-bit word, not named
		/// fields.
		/// </summary>
		public bool Raw;

		//
		// Read/Connect values for LEC head
		//
		private string localIPAddress = "";		// this NIC in use by application
		private string remoteIPAddress = "";	// IP of head we're connecting to
		private int remoteIPPort;				// port of the LEC AT server
		private TcpClient tcpEventChannel = null;
		private NetworkStream tcpEventStream = null;
		private bool					m_bInterrupted = false;		// True then work thread interrupted

		/// <summary>
		/// Set by the event thread and read by whoever waits on m_oRegistersEvent, so it must be
		/// assigned before the event is Set.
		/// </summary>
		public string					m_strRegData = "";
		/// <summary>
		/// One-shot request: cleared by the event thread when the next register block arrives.
		/// </summary>
		public bool	m_bWaiting4Regs;	// True if some external entity is waiting on RegistersEvent
		public ManualResetEvent m_oRegistersEvent = new ManualResetEvent(false);	// Event signaled when register data received.


		/// <summary>
		/// Constructor for the Event thread that's merely a receptacle for DMS events.
		/// </summary>
		/// <param name="localAddress"></param>
		/// <param name="remoteAddress"></param>
		/// <param name="remotePort"></param>
		public LECEventThread(string localAddress, string remoteAddress, int remotePort)
		{
			localIPAddress = localAddress;
			remoteIPAddress = remoteAddress;
			remoteIPPort = remotePort;
			// Wait 1 ms between terminate-children polls.
			ChildTerminateWait = 1;	// Wait 1 ms between terminate children polls
		}

		public event EventNotify OnEventNotify		// reports connection, aborting, etc.
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add 
			{ 
				eventEventNotify += value;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			remove 
			{ 
				eventEventNotify -= value;
			}
		}

		public event DataNotify OnDataNotify		// reports connection, aborting, etc.
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add 
			{ 
				eventDataNotify += value;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			remove 
			{ 
				eventDataNotify -= value;
			}
		}
		/// <summary>
		/// True when work thread has been interrupted to exit
		/// </summary>
		protected bool Interrupted
		{
			get 
			{
				return m_bInterrupted;
			}
			set
			{
				m_bInterrupted = value;
			}
		}


		/// <summary>
		/// Closes communications channels
		/// </summary>
		public void Dispose()
		{
			if( tcpEventStream != null )
			{
				tcpEventStream.Close();
				tcpEventStream= null;
			}
			if( tcpEventChannel != null )
			{
				tcpEventChannel.Close();
				tcpEventChannel = null;
			}
		}
		#region Overridden Methods

		/// <summary>
		/// Called from BaseThread to initialize the thread
		/// </summary>
		/// <returns></returns>
		protected override bool InitializeWorkThread()
		{
			//
			//	Open a stream for polling operations
			//
			try
			{
				IPEndPoint ipe;
				if (localIPAddress == "0.0.0.0" || localIPAddress == "")
				{
					ipe = new IPEndPoint(IPAddress.Any,0);
				}
				else
				{
					ipe = new IPEndPoint(IPAddress.Parse(localIPAddress), 0);
				}
				tcpEventChannel = new TcpClient(ipe);
				tcpEventChannel.Connect(remoteIPAddress, remoteIPPort);	// connect to the LEC
				// Nagle is turned off on this channel.
				tcpEventChannel.NoDelay = true;		// no nagle's algorithm
				
				LingerOption lo = new LingerOption(false,1);
				tcpEventChannel.LingerState = lo;       

				tcpEventStream = tcpEventChannel.GetStream();
			}
			catch(Exception)
			{
				Dispose();
				return false;
			}
			return base.InitializeWorkThread();
		}

		/// <summary>
		/// This function performs the actual event message processing.
		/// This function is executed in its own thread.
		/// </summary>
		/// <returns></returns>
		protected override bool ExecuteWorkThread()
		{
			try
			{
				if( tcpEventStream == null )
					return false;
					
				//
				//	Check for DMS events
				//
				if( !tcpEventStream.CanRead )
					return false;

				byte[] dataBuffer = new byte[TransmitPacket.FixedPacketSize];
				// Polled every millisecond so an interrupt is seen promptly; a blocking Read would
				// not return on interrupt.
				while( !tcpEventStream.DataAvailable && !Interrupted )
					Thread.Sleep(1);

				// return as soon as we're interrupted
				if( Interrupted )
				{
					Interrupted = false;
					return true;
				}

				// The header of FixedPacketSize bytes is read first, in as many pieces as TCP gives
				// it; the payload is read separately below.
				int qty = tcpEventStream.Read(dataBuffer,0,dataBuffer.Length);
				for( int got = qty; got > 0 && qty < dataBuffer.Length; qty += got )
					got = tcpEventStream.Read(dataBuffer,qty,dataBuffer.Length-qty);
				if( qty != dataBuffer.Length )
					return false;

				//
				// We need to read the header info first and pull out the size of the
				// data coming over the network. This is used to determine how many events
				// to process...
				//
				TransmitPacket tp = new TransmitPacket(dataBuffer);
				// An opcode of zero, or a header with no payload, stops the thread and is not
				// skipped.
				if( tp.Opcode <= 0 )
					return false;
				
				if( tp.DataSize == 0 )
					return false;
				
				int totalQty = 0;
				MemoryStream received = new MemoryStream();
				byte[] chunk = new byte[4096];
				// TCP may return the payload in pieces, so reading repeats until exactly DataSize
				// bytes are gathered; a return of 0 means the peer closed.
				while( totalQty != tp.DataSize )
				{
					// Never asks for more than the remaining count, so bytes of the next packet
					// stay on the stream.
					long remaining = (long)tp.DataSize - totalQty;
					qty = tcpEventStream.Read(chunk,0,(int)Math.Min((long)chunk.Length,remaining));
					if( qty <= 0 )
						break;
					received.Write(chunk,0,qty);
					totalQty += qty;
				}
				
				if( totalQty != tp.DataSize )
					return false;

				byte[] data = received.ToArray();

				//
				//	Process the event(s)
				//	Note: If the data is more than 1 event, then we'll process it here.
				//		We're sending events back uninterpreted because they are not needed.
				//
				byte[] eventBytes = new byte[EventData.ToBytesSize];
				// Events are fixed-size headers, some followed by a variable payload; each branch
				// moves i past its payload so the loop's step lands on the next header.
				for( int i=0; i < data.Length; i += EventData.ToBytesSize )
				{
					Array.Copy(data, i, eventBytes, 0, EventData.ToBytesSize);
					EventData ed = new EventData(eventBytes);
					// The low 16 bits of PayloadHigh give the event type; types 0 to 4 carry data
					// and go to DataNotify, the rest to EventNotify.
					if((ed.PayloadHigh & 0x0000ffff) < 5 )	// Types below 5 carry data
					{
						m_strRegData = "";
						if((ed.PayloadHigh & 0x0000ffff) == (uint)DataEventCodes.ScriptGeneratedMessage )
						{	// Character data
							// PayloadHigh identifies the events
							// PayloadLow is the string length
							if( ed.PayloadLow > (long)data.Length - i - EventData.ToBytesSize )
								return false;
							// The payload is 16-bit characters; every zero byte is dropped before
							// UTF-8 decoding, so only single-byte characters survive.
							byte[] chArray = new byte[ ed.PayloadLow*2];
							Array.Copy(data, i + EventData.ToBytesSize, chArray, 0, (int)ed.PayloadLow);

							// remove zeros inserted between each ascii
							UTF8Encoding utf8 = new UTF8Encoding();
							System.Collections.Generic.List<byte> lstBytes = new System.Collections.Generic.List<byte>();
							foreach( byte by in chArray )
							{
								if( by != 0 )
									lstBytes.Add(by);
							}
							chArray = new byte[lstBytes.Count];
							lstBytes.CopyTo(chArray);
							m_strRegData = utf8.GetString(chArray);
							// skip to next data chunk
							i += (int)ed.PayloadLow;
						}
						else if((ed.PayloadHigh & 0x0000ffff) == 0x0002 )
						{	// Laser separation data
							// tell application what our time separation is
	
							// PayloadHigh identifies the events
							// PayloadLow is the string length
							if( ed.PayloadLow > (long)data.Length - i - EventData.ToBytesSize )
								return false;
							byte[] chArray = new byte[ ed.PayloadLow];
							Array.Copy(data, i + EventData.ToBytesSize, chArray, 0, (int)ed.PayloadLow);
							
							// skip to next data chunk
							i += (int)ed.PayloadLow;

							// The upper 16 bits of PayloadHigh move into PayloadLow and the type
							// stays in PayloadHigh, so listeners get type and value apart.
							ed.PayloadLow = ed.PayloadHigh >> 16;
							ed.PayloadHigh = ed.PayloadHigh & 0x0000ffff;
	
							System.Text.ASCIIEncoding ae = new System.Text.ASCIIEncoding();
							m_strRegData = ae.GetString(chArray);
						}
						else if((ed.PayloadHigh & 0x0000ffff) == (uint)DataEventCodes.RegisterData )
						{	// Hardware register data
							// PayloadHigh identifies the event
							// PayloadLow is the number of registers
							if( (long)ed.PayloadLow*4 > (long)data.Length - i - EventData.ToBytesSize )
								return false;
							// The count is in 32-bit registers, so the payload is 4 bytes each: 50
							// registers take 200 bytes.
							byte[] chArray = new byte[ ed.PayloadLow*4];
							Array.Copy(data, i + EventData.ToBytesSize, chArray, 0, (int)ed.PayloadLow*4);
							
							// skip to next data chunk
							i += (int)ed.PayloadLow*4;

							// The register index tag in the upper 16 bits replaces the register
							// count before it is passed on.
							ed.PayloadLow = ed.PayloadHigh >> 16;

							if( Raw )
								m_strRegData = RegistersRawToXml(chArray);
							else
								m_strRegData = RegistersToXml(chArray);

							// A waiting caller gets the XML through m_strRegData instead of a
							// broadcast; continue skips DataNotify for this block.
							if( m_bWaiting4Regs )
							{
								m_bWaiting4Regs = false;	// One-Shot
								m_oRegistersEvent.Set();	// Signal message received
								continue;
							}
						}	
						// Broadcast this setting to anyone who's interested, but only
						// if we are NOT waiting for register data
						eventDataNotify(ed.PayloadHigh,ed.PayloadLow,m_strRegData);
					}
					else
					{	// Send an event
						// Broadcast this setting to anyone who's interested
						eventEventNotify(ed.PayloadHigh,ed.PayloadLow);
					}


				}
			}
			catch(Exception)
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// Called from BaseThread to Terminate the thread. This method contains the specific
		/// processing for this thread.
		/// </summary>
		/// <returns></returns>
		protected override bool TerminateWorkThread()
		{
			Dispose();
			return base.TerminateWorkThread();
		}

		/// <summary>
		/// This function will be called in its own thread when an Abort or Cancel event has occurred.
		/// The Terminate Thread will not be called afterwards.
		/// </summary>
		/// <param name="pbAbort">True when aborted, False when cancelled</param>
		protected override void InterruptWorkThread(bool pbAbort)
		{
			Interrupted = true;
			base.InterruptWorkThread(pbAbort);
		}
		#endregion

		#region external regdata conversion routines 
		// Register data is converted here in the event thread so the
		// entire xml does not have to be sent back/forth over the network.
		// This speeds up the rate at which we return registers.

		private string RegistersToXml(byte[] regData)
		{
			StringWriter writer = new StringWriter();
			XmlTextWriter xmlWriter = new XmlTextWriter(writer);
			xmlWriter.WriteStartDocument();
			xmlWriter.WriteWhitespace("\r\n");
			xmlWriter.WriteStartElement("Data");
			xmlWriter.WriteAttributeString("type", "HardwareState");
			xmlWriter.WriteAttributeString("rev", "1.0");

			for (int i = 0; i < regData.Length; i += 4)
			{
				string regName = "RegName";
				bool autoWrite = false;
				bool bInt32 = false;
				bool bUInt16 = false;
				bool bInt16 = false;
				bool bBool = false;
				uint tmpByte = 0;

				// Each register is 4 bytes; byte offset 120 is register 30.
				int regNum = i == 0 ? 0 : i / 4;
				switch ((MecFPGARegister)regNum)
				{
					case MecFPGARegister.MecReg_CURRENTSERVO: // Servo Status
						regName = "ServoStatus";
						bInt32 = true;
						break;
					case MecFPGARegister.MecReg_CURRENTDACX: // X DAC 
						regName = "XDAC";
						bInt16 = true;
						break;
					case MecFPGARegister.MecReg_CURRENTDACY: // Y DAC
						regName = "YDAC";
						bInt16 = true;
						break;
					case MecFPGARegister.MecReg_CURRENTDACZ: // Z DAC
						regName = "ZDAC";
						bInt16 = true;
						break;
					case MecFPGARegister.MecReg_CURRENTT1DAC: // A1
						regName = "A1DAC";
						bUInt16 = true;
						break;
					case MecFPGARegister.MecReg_CURRENTT2DAC: // A2
						regName = "A2DAC";
						bUInt16 = true;
						break;
					case MecFPGARegister.MecReg_CURRENTXY2CHAN1: // XY2 Chan 1
						regName = "XY2Chan1";
						bInt16 = true;
						break;
					case MecFPGARegister.MecReg_CURRENTXY2CHAN2: // XY2 Chan 2
						regName = "XY2Chan2";
						bInt16 = true;
						break;
					case MecFPGARegister.MecReg_CURRENTXY2CHAN3: // XY2 Chan 3
						regName = "XY2Chan3";
						bInt16 = true;
						break;
					case MecFPGARegister.MecReg_CURRENTXY2STAT: // XY2 Status
						regName = "XY2Status";
						bInt32 = true;
						break;
					case MecFPGARegister.MecReg_CURRENTLSRCTRL: // Laser Timing
						regName = "LaserTiming";
						// Only the upper half of the Laser Timing word is reported; with bytes 00
						// 00 10 00 it gives 16.
						ushort laserTiming = System.BitConverter.ToUInt16(regData, i + 2);
						xmlWriter.WriteWhitespace("\r\n\t");
						xmlWriter.WriteElementString(regName, laserTiming.ToString());
						continue;
					case MecFPGARegister.MecReg_CURRENTLSRPOWER: // Laser Power
						regName = "LaserPower";
						bUInt16 = true;
						break;
					case MecFPGARegister.MecReg_CURRENTMOTF: // MO TF Position
						regName = "MOTFPosition";
						bBool = true;
						break;
					case MecFPGARegister.MecReg_CURRENTDIO: // DIO and Control
						uint diData = System.BitConverter.ToUInt32(regData, i);
						xmlWriter.WriteWhitespace("\r\n\t");
						xmlWriter.WriteElementString("DIO", "0x" + diData.ToString("X"));
						// DIO word fields: inputs bits 0-3, interlock 6-9, outputs 10-13, control
						// 14-16.
						tmpByte = diData & 0x0000000F; // Digital Inputs
						xmlWriter.WriteWhitespace("\r\n\t");
						xmlWriter.WriteElementString("DIO.IN", "0x" + tmpByte.ToString("X"));
						tmpByte = (diData & 0x00003C00) >> 10; // Digital Output
						xmlWriter.WriteWhitespace("\r\n\t");
						xmlWriter.WriteElementString("DIO.OUT", "0x" + tmpByte.ToString("X"));
						tmpByte = (diData & 0x0001C000) >> 14; // Control 
						// Control bits move up one place and bit 4 of the word fills bit 0:
						// control 0b101 with bit 4 set gives 0xB.
						tmpByte <<= 1;
						if ((diData & 0x00000010) != 0)		// Relevant Bit touching XY
							tmpByte |= 0x00000001;
						xmlWriter.WriteWhitespace("\r\n\t");
						xmlWriter.WriteElementString("DIO.Control", "0x" + tmpByte.ToString("X"));
						tmpByte = (diData & 0x000003C0) >> 6; // Interlock
						xmlWriter.WriteWhitespace("\r\n\t");
						xmlWriter.WriteElementString("DIO.Interlock", "0x" + tmpByte.ToString("X"));
						continue;
					case MecFPGARegister.MecReg_CURRENTVECTX: // X vector command
						regName = "XVectCmd";
						bInt16 = true;
						break;
					case MecFPGARegister.MecReg_CURRENTVECTY: // Y vector command
						regName = "YVectCmd";
						bInt16 = true;
						break;
					case MecFPGARegister.MecReg_CURRENTVECTZ: // Z vector command
						regName = "ZVectCmd";
						bInt16 = true;
						break;
					case MecFPGARegister.MecReg_AUXSPIANAIN:			// AUXIO
						uint auxIoAnalog = System.BitConverter.ToUInt32(regData, i);
						// The word is split into two 16-bit halves, low half first.
						tmpByte = auxIoAnalog & 0x0000FFFF;
						xmlWriter.WriteWhitespace("\r\n\t");
						xmlWriter.WriteElementString("AuxIO_Ana1", "0x" + tmpByte.ToString("X"));
						tmpByte = (auxIoAnalog & 0xFFFF0000) >> 16;
						xmlWriter.WriteWhitespace("\r\n\t");
						xmlWriter.WriteElementString("AuxIO_Ana2", "0x" + tmpByte.ToString("X"));
						continue;
					case MecFPGARegister.MecReg_AUXSPIDIGIO:			// AUXIO
						uint auxIoDigital = System.BitConverter.ToUInt32(regData, i);
						tmpByte = auxIoDigital & 0x0000FFFF;
						xmlWriter.WriteWhitespace("\r\n\t");
						xmlWriter.WriteElementString("AuxIO_DIn", "0x" + tmpByte.ToString("X"));
						tmpByte = (auxIoDigital & 0xFFFF0000) >> 16;
						xmlWriter.WriteWhitespace("\r\n\t");
						xmlWriter.WriteElementString("AuxIO_DOut", "0x" + tmpByte.ToString("X"));
						continue;
					case MecFPGARegister.MecReg_CONFIG:
						uint fpgaConfig = System.BitConverter.ToUInt32(regData, i);
						tmpByte = fpgaConfig & 0x0000FFFF;
						xmlWriter.WriteWhitespace("\r\n\t");
						xmlWriter.WriteElementString("FpgaConfig", "0x" + tmpByte.ToString("X"));
						tmpByte = (fpgaConfig & 0xFFFF0000) >> 16;
						xmlWriter.WriteWhitespace("\r\n\t");
						xmlWriter.WriteElementString("AuxIO_ID", "0x" + tmpByte.ToString("X"));
						continue;
					case MecFPGARegister.MecReg_MOTFFREQUENCY: // MOTF Frequency
						regName = "MOTFFrequency";
						bUInt16 = true;
						break;
					default:			// invalid register
						// Registers with no case here produce no element.
						autoWrite = true;	
						break;

				}
				if (!autoWrite)
				{
					// Write subsequent lines going forward
					xmlWriter.WriteWhitespace("\r\n\t");
					if (bInt32)
					{
						uint regValue = System.BitConverter.ToUInt32(regData, i);
						xmlWriter.WriteElementString(regName, "0x" + regValue.ToString("X"));
					}
					else if (bUInt16)
					{
						// The 16-bit types read only the low two bytes of the register; the upper
						// half is ignored.
						ushort regValue = System.BitConverter.ToUInt16(regData, i);
						xmlWriter.WriteElementString(regName, regValue.ToString());
					}
					else if (bInt16 )
					{
						short regValue = System.BitConverter.ToInt16(regData, i);
						xmlWriter.WriteElementString(regName, regValue.ToString());
					}
					else if (bBool)
					{
						int regValue = System.BitConverter.ToInt32(regData, i);
						xmlWriter.WriteElementString(regName, regValue.ToString());
					}
				}
			}
			xmlWriter.WriteWhitespace("\r\n");
			xmlWriter.WriteEndElement();
			xmlWriter.WriteEndDocument();

			return writer.ToString();
		}

		// Raw return of register data
		private string RegistersRawToXml(byte[] regData)
		{
			StringWriter writer = new StringWriter();
			XmlTextWriter xmlWriter = new XmlTextWriter(writer);
			xmlWriter.WriteStartDocument();
			xmlWriter.WriteWhitespace("\r\n");
			xmlWriter.WriteStartElement("Data");
			xmlWriter.WriteAttributeString("type", "HardwareState");
			xmlWriter.WriteAttributeString("rev", "1.0");

			for (int i = 0; i < regData.Length; i += 4)
			{
				int regNum = i == 0 ? 0 : i / 4;

				xmlWriter.WriteWhitespace("\r\n\t");
				uint regValue = System.BitConverter.ToUInt32(regData, i);
				// Values are written as unsigned decimals, unlike the hex fields in the named
				// form.
				xmlWriter.WriteElementString("reg"+regNum.ToString(), regValue.ToString());
				
			}
			xmlWriter.WriteWhitespace("\r\n");
			xmlWriter.WriteEndElement();
			xmlWriter.WriteEndDocument();

			return writer.ToString();
		}
		#endregion
		#region Error Notification
		public void ErrorNotify(uint errCode, string errMsg)
		{
			// Type 1 lies in the data range, so errors arrive through DataNotify with the code as
			// PayloadLow and the message as text.
			uint eventType = (uint)DataEventCodes.ClientErrors;	// This is for an error

			eventDataNotify(eventType, errCode, errMsg);
		}


		#endregion
		public delegate void EventNotify(uint puiPayloadHigh, uint puiPayloadLow);
		public delegate void DataNotify(uint puiPayloadHigh, uint puiPayloadLow, string pstrData);
	}
}
