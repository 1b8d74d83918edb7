using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Runtime.CompilerServices;
using CalriNo.CommonLib.Threading;
using CalriNo.CommonLib.General;
using CalriNo.CommonLib.Protocol;

namespace CalriNo.LECSession
{
	/// <summary>
	/// This class is used to poll a LEC 3000 over TCP/IP.
	/// All sockets will be bound to whatever NIC adapter is currently in use by user.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(false)]
	internal class LECAliveThread : BaseThread
	{
		/// <summary>
		/// Raised on the connect and on the disconnect; invoked with no null check, so
		/// InitializeWorkThread and TerminateWorkThread need a subscriber.
		/// </summary>
		private ConnectionNotify eventConnectionNotify;
		//
		// Read/Connect values for LEC head
		//
		private string localIPAddress = "";		// this NIC in use by application
		private string remoteIPAddress = "";	// IP of head we're connecting to
		private int remoteIPPort;				// port of the LEC AT server
		private TcpClient tcpAliveChannel = null;
		private AtAlive aliveData;
		private TransmitPacket transmitData;
		private NetworkStream tcpAliveStream = null;

		private bool					m_bInterrupted = false;		// True then work thread interrupted
		/// <summary>
		/// Whole seconds (ticks / 10,000,000), the same scale RetryTime is compared against in
		/// ExecuteWorkThread.
		/// </summary>
		private long					lastTimeTick = DateTime.Now.Ticks/10000000;		// use this to keep track of last packet time
		private uint					heartbeatRetry = 1;
		private int						heartbeatPeriod = 5;

		/// <summary>
		/// Constructor for the heartbeat thread utilizing the given timeout
		/// and period values.
		/// </summary>
		/// <param name="localAddress"></param>
		/// <param name="remoteAddress"></param>
		/// <param name="remotePort"></param>
		public LECAliveThread(string localAddress,string remoteAddress, int remotePort, uint heartbeatTimeout, int heartbeatPeriod)
		{
			localIPAddress = localAddress;
			remoteIPAddress = remoteAddress;
			remoteIPPort = remotePort;
			// The timeout is both sent to the head in every alive packet and used locally as the
			// seconds allowed with no reply.
			this.RetryTime = heartbeatTimeout;
			this.HeartbeatPeriod = heartbeatPeriod;
			// The alive thread does not wait for its children on termination.
			ChildTerminateWait = 0;	// don't wait on kill
		}

		public event ConnectionNotify OnConnectionNotify		// reports connection, aborting, etc.
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add 
			{ 
				eventConnectionNotify += value;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove 
			{ 
				eventConnectionNotify -= value;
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
		/// Get/Set the time of the last alive response packet received by the head
		/// </summary>
		public long LastTimeTick
		{
			get 
			{
				return lastTimeTick;
			}
			set
			{
				lastTimeTick = value;
			}
		}

		/// <summary>
		/// Provide a value for the heartbeat. This will determine the frequency of polling
		/// from controlling software. The software will send a packet via TCP/IP to the head.
		/// If a response is not received within 'retryTime' seconds then the connection
		/// is considered inactive and an error status is returned to the client.
		/// </summary>
		public uint RetryTime
		{
			get
			{
				return heartbeatRetry;
			}
			set
			{
				heartbeatRetry = value;
			}
		}

		/// <summary>
		/// Set the period between polls in seconds.
		/// The heartbeat will be repeated for as long as the client program stays connected.
		/// </summary>
		public int HeartbeatPeriod
		{
			get
			{
				return heartbeatPeriod;
			}
			set
			{
				heartbeatPeriod = value;
			}
		}

		/// <summary>
		/// Closes communications channels
		/// </summary>
		public void Dispose()
		{
			if( tcpAliveStream != null )
			{
				tcpAliveStream.Close();
				tcpAliveStream= null;
			}
			if( tcpAliveChannel != null )
			{
				tcpAliveChannel.Close();
				tcpAliveChannel = null;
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
				tcpAliveChannel = new TcpClient(ipe);
				// Connect runs after the local bind so the socket leaves from the chosen NIC; any
				// failure lands in the catch and returns false.
				tcpAliveChannel.Connect(remoteIPAddress, remoteIPPort);	// connect to the LEC
				
				// Lingering off: Close returns at once and does not wait for unsent data to drain.
				LingerOption lo = new LingerOption(false,1);
				tcpAliveChannel.LingerState = lo;       

				aliveData = new AtAlive();
				transmitData = new TransmitPacket();
				tcpAliveStream = tcpAliveChannel.GetStream();

				// Raised only after the stream exists, so a listener that reacts at once finds the
				// channel ready.
				eventConnectionNotify(remoteIPAddress,true);
			}
			catch(Exception exc)
			{
				Logging.Instance.Log(Logging.LogLevel.Error,"LECAlive.ExecuteWorkThread() - Exception thrown. Abort.\n" + exc.Message + "\n");
				// Releases whatever half-opened socket the failure left behind before
				// initialization reports false.
				Dispose();
				return false;
			}
			return base.InitializeWorkThread();
		}

		/// <summary>
		/// This function performs the actual heatbeat message processing.
		/// This function is executed in its own thread.
		/// </summary>
		/// <returns></returns>
		protected override bool ExecuteWorkThread()
		{
			try
			{
				// return as soon as we're interrupted
				if( Interrupted )
				{
					// The flag is cleared so the next pass does not take it for a new interrupt;
					// returning true lets BaseThread handle the stop.
					Interrupted = false;
					return true;
				}

				if( tcpAliveStream == null )
					return false;
					
				//
				// Send a heartbeat packet to the head & wait for a response back
				//
				aliveData.Enable = true;
				// The head is told the same timeout the local check below enforces.
				aliveData.RetryTime = RetryTime;
				byte[] aliveData_Out = aliveData.ToBytes();

				if( tcpAliveStream.CanWrite ) 
				{		
					transmitData.Address = IPAddress.Parse("127.0.0.1");
					transmitData.RequestAddress = IPAddress.Parse("127.0.0.1");
					// The alive request goes out as ActionData, like the priority messages; the
					// loopback addresses are fixed values sent in the packet header.
					transmitData.Opcode = (uint)AtDataOpCodes.ActionData;
					transmitData.DataSize = (uint)aliveData_Out.Length; // size ot the data
					transmitData.Data = aliveData_Out;
						
					byte[] outBytes = transmitData.ToBytes();
					tcpAliveStream.Write(outBytes,0,outBytes.Length);
					Logging.Instance.Log(Logging.LogLevel.Debug,"\nLECAlive.ExecuteWorkThread() - Sent KeepAlive= " + RetryTime.ToString() + "\n");
				}
				else
					return false;

				//
				// Check for reply from LEC
				//
				if( !tcpAliveStream.CanRead )
					return false;

				// A reply is never waited on: only bytes already queued refresh the timestamp, and
				// all of them are consumed, 4 at a time.
				while( tcpAliveStream.DataAvailable )
				{
					LastTimeTick = DateTime.Now.Ticks/10000000;
					// We received something from the LEC.
					byte[] dataIn = new byte[4];
					tcpAliveStream.Read(dataIn,0,dataIn.Length);
				}

				//
				// Check the last time we received a good packet. If we exceed the retry time
				// The connection is considered unreachable. Abort this thread...
				// 
				long timeTick = DateTime.Now.Ticks/10000000;
				// With RetryTime 10 and a last reply at second 1000, the link is declared lost
				// once the clock reaches 1010.
				long timeDiff = timeTick - LastTimeTick;

				// Returning false here ends the work loop, after which the disconnect is reported
				// from TerminateWorkThread.
				if( timeDiff >= (long)RetryTime )
				{	// ERROR! Could not send/receive
					Logging.Instance.Log("LECAlive.ExecuteWorkThread() - ERROR: No packet received within timeout period: " + RetryTime.ToString() + ". Abort.\n");
					return false;
				}

				//
				// Heartbeat must be queried in seconds. There's a tick every second of no change in link status.
				//
				for( int i=0; i < HeartbeatPeriod; ++ i )
				{
					Thread.Sleep(1000);
					// return as soon as we're interrupted
					if( Interrupted )
					{
						Interrupted = false;
						return true;
					}
				}
			}
			catch(Exception exc)
			{
				Logging.Instance.Log("LECAlive.ExecuteWorkThread() - Exception thrown. Abort.\n" + exc.Message + "\n");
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
			// Listeners hear of the drop before the socket is closed.
			eventConnectionNotify(remoteIPAddress,false);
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
			// The flag is only read between steps, so the work loop exits at its next check or
			// within one second of sleep.
			Interrupted = true;
			base.InterruptWorkThread(pbAbort);
		}

		#endregion
	}
}
