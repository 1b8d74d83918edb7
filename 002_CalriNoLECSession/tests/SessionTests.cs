/*
 * Tests of Session against the EC-1000 board process run by Board, which one class fixture shares
 * across these tests. The checks read the lines the board logs for each channel: stream P,
 * priority P+1, event P+2 and alive P+3. They also check result codes and the files left in its
 * FTP folder. Because the log is shared, a test first takes LineCount and searches only from
 * there. Tests that need exact timing or silence use their own TcpListeners on free ports instead
 * of the board.
 */
using System;
using System.Collections.Concurrent;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using CalriNo.CommonLib.Protocol;
using Xunit;

namespace CalriNo.LECSession.Tests
{
	/// <summary>
	/// Session against the board stand-in on 127.0.0.1 (FTP on port 21, where Session looks for it).
	/// </summary>
	public class SessionTests : IClassFixture<Board>
	{
		const uint Wait = 10;
		const uint Success = Session.Success;
		const string Job = "<Data type=\"JobData\" rev=\"1.0\"><JumpAbs>10,20</JumpAbs><MarkAbs>300,400</MarkAbs>" +
			"<WriteDigital>5,0</WriteDigital></Data>";
		const string LaserConfig = "<Data type=\"LaserConfigData\" rev=\"1.0\"><MaxPulse>1234</MaxPulse></Data>";
		/// <summary>
		/// Session methods take the destination as an int, hence the cast.
		/// </summary>
		static readonly int JobFlash = (int)Session.FileDestination.JobFlash;

		private readonly Board m_oBoard;

		public SessionTests(Board poBoard)
		{
			m_oBoard = poBoard;
		}

		private static string Msg(string pstrId)
		{
			return "<Data type=\"ServiceData\" rev=\"1.0\"><Msg id=\"" + pstrId + "\"/></Data>";
		}

		private Session Login()
		{
			Session oSession = new Session();
			// A failed login fails the test here, before any other call is made.
			Assert.Equal(Success, oSession.loginSession("127.0.0.1", "127.0.0.1", m_oBoard.Port, Wait));
			return oSession;
		}

		/// <summary>
		/// Logs a new session without keep-alive into a board of three listeners that take the
		/// connections and never answer.
		/// </summary>
		private static Session LoginToSilentBoard(out TcpListener[] paoBoard)
		{
			// Three consecutive free ports for the stream, priority and event channels; nothing
			// listens on the alive port.
			int iPort = Board.FreePorts(3);
			paoBoard = new TcpListener[3];
			for (int i = 0; i < paoBoard.Length; i++)
			{
				paoBoard[i] = new TcpListener(IPAddress.Loopback, iPort + i);
				paoBoard[i].Start();
			}
			Session oSession = new Session();
			// Keep-alive is turned off, since nothing listens on P+3 to answer it.
			oSession.KeepAliveRetryTime = 0;
			// The connects complete into the listeners' backlog although Accept is never called,
			// so login succeeds and later calls get no answer.
			Assert.Equal(Success, oSession.loginSession("127.0.0.1", "127.0.0.1", iPort, Wait));
			return oSession;
		}

		[Fact]
		public void LoginOpensFourChannelsAndLogoutSendsTerminate()
		{
			int iFrom = m_oBoard.LineCount;
			Session oSession = Login();
			Assert.True(oSession.SessionActive);
			foreach (string strChannel in new[] { "[P stream]", "[P+1 priority]", "[P+2 event]", "[P+3 alive]" })
				m_oBoard.WaitLog(iFrom, strChannel + " connected");
			Assert.Equal(Success, oSession.logoutSession(Wait));
			Assert.False(oSession.SessionActive);
			// Logout sends Terminate on the priority channel, with the same eight bytes that
			// AtAbort gives for Terminate in the library tests.
			m_oBoard.WaitLog(iFrom, "[P+1 priority] opcode=0x00000003 size=8 data=5704000001000000");
		}

		[Fact]
		public void StreamJobIsAcknowledgedAndMarked()
		{
			int iFrom = m_oBoard.LineCount;
			Session oSession = Login();
			// Events arrive on the session's own thread, so they are passed through a thread-safe
			// queue.
			BlockingCollection<uint> oEvents = new BlockingCollection<uint>();
			oSession.OnMessageEvent += (high, low) => oEvents.Add(high);
			uint uiTime;
			Assert.Equal(Success, oSession.sendStreamData2(Job, Wait, true, out uiTime));
			m_oBoard.WaitLog(iFrom, "[P stream] opcode=0x80000004");
			m_oBoard.WaitLog(iFrom, "job: JumpAbs(10,20", "MarkAbs(300,400", "WriteDigital(5");
			uint uiEvent;
			// Discards other events until 0x42 arrives or 5000 ms pass with none.
			while (oEvents.TryTake(out uiEvent, 5000) && uiEvent != 0x42)
			{
			}
			Assert.Equal(0x42u, uiEvent);
			// A speed beyond the fastest step (200 bits in 10 us) gets that step; a raster line of 5
			// pixels is padded to 8, so its 2 records hold the 4 words sent and MarkAbs follows it.
			Assert.Equal(Success, oSession.sendStreamData2("<Data type=\"JobData\" rev=\"2.0\"><segment>" +
				"<SetMarkStepTime>0</SetMarkStepTime><SetMarkSpeed>30000000</SetMarkSpeed><set id=\"PixelMap\">" +
				string.Join(",", Enumerable.Range(0, 256)) + "</set><SetRasterMode>0</SetRasterMode>" +
				"<RasterLine X=\"100\" Y=\"0\" Z=\"0\">1,2,3,4,5</RasterLine><MarkAbs>300,400</MarkAbs></segment></Data>",
				Wait, true, out uiTime));
			// The raster words and the step values are those described in the comment above the
			// send.
			m_oBoard.WaitLog(iFrom, "job: ", "SetMarkSpeed(10,200) RasterLine(", ",2,0,513,1027,5) MarkAbs(300,400");
			oSession.logoutSession(Wait);
		}

		[Fact]
		public void InternalAbortIsAcknowledgedMirroredAndEndedByAbortComplete()
		{
			int iFrom = m_oBoard.LineCount;
			Session oSession = Login();
			// The board tells an event only to the event channels it has taken so far.
			m_oBoard.WaitLog(iFrom, "[P+2 event] connected");
			ManualResetEvent oComplete = new ManualResetEvent(false);
			// 0x00010005 has 5 in its low 16 bits, which the delegate docs give as the first
			// message event type.
			oSession.OnMessageEvent += (high, low) => { if (high == 0x00010005) oComplete.Set(); };
			AtAbort oAbort = new AtAbort();
			oAbort.Reason = AbortReason.Internal;
			Assert.Equal(Success, oSession.sendPriorityData(oAbort));
			m_oBoard.WaitLog(iFrom, "[P+1 priority] opcode=0x00000003 size=8 data=5704000002000000");
			// The same Internal abort, with 2 in its reason word, also appears on the stream
			// channel.
			m_oBoard.WaitLog(iFrom, "[P stream] opcode=0x00000003 size=8 data=5704000002000000");
			// Sends are refused while the abort is pending; the AbortComplete event ends that.
			Assert.True(oComplete.WaitOne(5000));
			Assert.Equal(Success, oSession.sendStreamData(Job));
			oSession.logoutSession(Wait);

			// Without a message subscriber the AbortComplete event ends the pending abort too.
			iFrom = m_oBoard.LineCount;
			oSession = Login();
			m_oBoard.WaitLog(iFrom, "[P+2 event] connected");
			Assert.Equal(Success, oSession.sendPriorityData(oAbort));
			// Polls every 50 ms for up to 100 tries, about 5 s, until sends stop returning
			// Error_Aborting.
			uint uiStatus = Session.Error_Aborting;
			for (int i = 0; i < 100 && uiStatus == Session.Error_Aborting; i++)
			{
				Thread.Sleep(50);
				uiStatus = oSession.sendStreamData(Job);
			}
			Assert.Equal(Success, uiStatus);
			oSession.logoutSession(Wait);

			// An abort acknowledged after its timeout is a timeout, also before any login.
			int iPort = Board.FreePorts(2);
			TcpListener oPriority = new TcpListener(IPAddress.Loopback, iPort + 1);
			oPriority.Start();
			Thread oLateBoard = new Thread(() =>
			{
				using (TcpClient oClient = oPriority.AcceptTcpClient())
				{
					// Reads one abort packet: the fixed header plus its 8 bytes of body.
					oClient.GetStream().Read(new byte[TransmitPacket.FixedPacketSize + 8], 0, TransmitPacket.FixedPacketSize + 8);
					Thread.Sleep(2000);
					// The 4 reply bytes come only after 2000 ms, too late for the call below with
					// its timeout of 1.
					oClient.GetStream().Write(new byte[4], 0, 4);
				}
			});
			oLateBoard.IsBackground = true;
			oLateBoard.Start();
			oSession = new Session();
			oSession.RemoteIPAddress = "127.0.0.1";
			oSession.RemoteIPPort = iPort;
			Assert.Equal(Session.Error_Timeout, oSession.sendPriorityData(oAbort, 1));
			Assert.True(oLateBoard.Join(10000));
			oPriority.Stop();
		}

		[Fact]
		public void GetPriorityDataReturnsTheRegistersAsXml()
		{
			Session oSession = Login();
			uint uiTime;
			// The job writes 5 to the digital output, which both the XML and the raw register
			// replies should then show.
			Assert.Equal(Success, oSession.sendStreamData2(Job, Wait, true, out uiTime));
			string strXml;
			Assert.Equal(Success, oSession.getPriorityData(Msg("GetRegisters"), out strXml, 5));
			Assert.Contains("<Data type=\"HardwareState\" rev=\"1.0\">", strXml);
			Assert.Contains("<DIO.OUT>0x5</DIO.OUT>", strXml);
			Assert.Contains("<AuxIO_DOut>0x5</AuxIO_DOut>", strXml);
			Assert.Equal(Success, oSession.getPriorityData(Msg("GetRegistersRaw"), out strXml, 5));
			Assert.Contains("<reg42>327680</reg42>", strXml);
			oSession.logoutSession(Wait);
		}

		[Fact]
		public void FixedDataGoesToTheConfigFolderAndComesBack()
		{
			int iFrom = m_oBoard.LineCount;
			Session oSession = Login();
			Assert.Equal(Success, oSession.sendFixedData(LaserConfig, Wait));
			string strFile = Path.Combine(m_oBoard.FtpRoot, "Disk", "LEC", "Config", "LECLaserConfig.xml");
			// The board stores the configuration as UTF-16 in the Config folder under its FTP
			// root.
			Assert.Contains("<MaxPulse>1234</MaxPulse>", File.ReadAllText(strFile, Encoding.Unicode));
			m_oBoard.WaitLog(iFrom, "Update LECLaserConfig.xml", "bytes)");
			BaseConfig oData;
			Assert.Equal(Success, oSession.requestFixedData((int)AtConfigID.LaserConfigID, out oData, Wait));
			Assert.Equal(1234, ((LaserConfigData)oData).MaxPulseWidth);
			string strData;
			// Asking for a name that was never stored gives Error_DataNotFound instead of empty
			// data.
			Assert.Equal(Session.Error_DataNotFound, oSession.requestFixedData((int)AtConfigID.LaserConfigID, "Missing", out strData, Wait));
			oSession.logoutSession(Wait);
		}

		[Fact]
		public void StoredJobsAreCountedRenamedAndDeleted()
		{
			// The board and its Jobs folder are shared, so earlier jobs are removed first, or the
			// count of 2 would fail.
			foreach (string strOld in Directory.GetFiles(Path.Combine(m_oBoard.FtpRoot, "Disk", "LEC", "Jobs")))
				File.Delete(strOld);
			Session oSession = Login();
			Assert.Equal(Success, oSession.saveJobData(JobFlash, "First", Job, 0, Wait));
			Assert.Equal(Success, oSession.saveJobData(JobFlash, "Second", Job, 0, Wait));
			int iCount;
			Assert.Equal(Success, oSession.requestJobCount(JobFlash, out iCount));
			Assert.Equal(2, iCount);
			// The jobs are managed by name with the .wlb extension, although they were saved
			// without it.
			Assert.Equal(Success, oSession.manageJobData(JobFlash, "First.wlb", "Third.wlb", Session.jaRENAME, Wait));
			Assert.Equal(Success, oSession.manageJobData(JobFlash, "Second.wlb", "", Session.jaDELETE, Wait));
			string strList;
			Assert.Equal(Success, oSession.requestJobNameList(JobFlash, out iCount, out strList, Wait));
			Assert.Equal(1, iCount);
			Assert.Equal("<LECFlashJobList><LEC jobname=\"Third.wlb\" /></LECFlashJobList>", strList);
			// Config is not a job destination, so counting jobs there gives Error_PathNotFound.
			Assert.Equal(Session.Error_PathNotFound, oSession.requestJobCount((int)Session.FileDestination.Config, out iCount));
			oSession.logoutSession(Wait);
		}

		[Fact]
		public void EventWhoseHeaderComesInTwoPiecesIsRaised()
		{
			TcpListener[] aoBoard;
			Session oSession = LoginToSilentBoard(out aoBoard);
			BlockingCollection<uint> oEvents = new BlockingCollection<uint>();
			oSession.OnMessageEvent += (high, low) => oEvents.Add(high);
			// Index 2 is the listener on P+2, the event channel.
			using (TcpClient oEventChannel = aoBoard[2].AcceptTcpClient())
			{
				TransmitPacket oPacket = new TransmitPacket();
				oPacket.Opcode = EventReader.Opcode;
				oPacket.Data = new byte[] { 0x42, 0, 0, 0, 0, 0, 0, 0 };
				oPacket.DataSize = (uint)oPacket.Data.Length;
				byte[] abytePacket = oPacket.ToBytes();
				NetworkStream oStream = oEventChannel.GetStream();
				// Sends 10 bytes, waits 200 ms, then sends the rest, so the header reaches the
				// session in two reads.
				oStream.Write(abytePacket, 0, 10);
				Thread.Sleep(200);
				oStream.Write(abytePacket, 10, abytePacket.Length - 10);
				uint uiEvent;
				Assert.True(oEvents.TryTake(out uiEvent, 5000));
				Assert.Equal(0x42u, uiEvent);
			}
			oSession.logoutSession(Wait);
			foreach (TcpListener oListener in aoBoard)
				oListener.Stop();
		}

		[Fact]
		public void ConcurrentCallsGetTheirOwnResults()
		{
			Session oSession = Login();
			bool bDone = false;
			uint uiOther = Success;
			// A second thread keeps sending until told to stop or until a send fails, while the
			// test thread makes 40 requests on the same session.
			Thread oSender = new Thread(() =>
			{
				while (!bDone && uiOther == Success)
					uiOther = oSession.sendStreamData(Job);
			});
			oSender.IsBackground = true;
			oSender.Start();
			string strData;
			for (int i = 0; i < 40; i++)
				Assert.Equal(Session.Error_DataNotFound, oSession.requestFixedData((int)AtConfigID.LaserConfigID, "Missing", out strData, Wait));
			bDone = true;
			Assert.True(oSender.Join(10000));
			Assert.Equal(Success, uiOther);
			oSession.logoutSession(Wait);
		}

		[Fact]
		public void KeepAliveLossRaisesConnectionEventFalse()
		{
			// Logs in to a board that answers only its first keep-alive, and waits for the loss to be raised.
			Func<Board, int, Session> oLoginUntilLost = (oBoard, iMilliseconds) =>
			{
				Session oSession = new Session();
				oSession.KeepAliveRetryTime = 2;
				oSession.HeartbeatPeriod = 1;
				ManualResetEvent oLost = new ManualResetEvent(false);
				oSession.OnConnectionEvent += (name, connected) => { if (!connected) oLost.Set(); };
				Assert.Equal(Success, oSession.loginSession("127.0.0.1", "127.0.0.1", oBoard.Port, Wait));
				Assert.True(oLost.WaitOne(iMilliseconds));
				return oSession;
			};
			// FTP port 0 and one alive reply; after that reply the link counts as lost.
			using (Board oBoard = Board.Start("--ftp-port", "0", "--alive-replies", "1"))
			{
				Session oSession = oLoginUntilLost(oBoard, 10000);
				oBoard.WaitLog("[P+3 alive]", "(not answered)");
				Assert.False(oSession.SessionActive);
			}
			// Ten replies' worth of bytes queued at once are all read in one pass, so they do not keep a
			// link that answers no more alive for ten more seconds.
			using (Board oBoard = Board.Start("--ftp-port", "0", "--alive-replies", "1", "--alive-bytes", "40"))
				oLoginUntilLost(oBoard, 7000);
		}

		[Fact]
		public void LoginWhereNothingListensIsACommunicationLinkError()
		{
			Session oSession = new Session();
			// Nothing listens on the four free ports, so login fails and the session stays
			// inactive.
			Assert.Equal(Session.Error_CommunicationLink, oSession.loginSession("127.0.0.1", "127.0.0.1", Board.FreePorts(4), Wait));
			Assert.False(oSession.SessionActive);

			// Where only the priority channel listens, the failed login ends with Terminate on it.
			int iPort = Board.FreePorts(2);
			TcpListener oPriority = new TcpListener(IPAddress.Loopback, iPort + 1);
			oPriority.Start();
			Assert.Equal(Session.Error_CommunicationLink, oSession.loginSession("127.0.0.1", "127.0.0.1", iPort, Wait));
			using (TcpClient oClient = oPriority.AcceptTcpClient())
			{
				NetworkStream oStream = oClient.GetStream();
				oStream.ReadTimeout = 5000;
				byte[] abyteTerminate = new byte[TransmitPacket.FixedPacketSize + 8];
				// Loops until the whole packet has arrived or the stream ends, each read giving up
				// after 5000 ms.
				for (int iRead = 0, iGot = 1; iGot > 0 && iRead < abyteTerminate.Length; iRead += iGot)
					iGot = oStream.Read(abyteTerminate, iRead, abyteTerminate.Length - iRead);
				// The Terminate body follows the fixed header, with 1 as its reason word.
				Assert.Equal("57-04-00-00-01-00-00-00", BitConverter.ToString(abyteTerminate, TransmitPacket.FixedPacketSize));
			}
			oPriority.Stop();
		}

		[Theory]
		[InlineData("", 14443)]
		[InlineData("127.0.0.1", 0)]
		public void LoginWithoutAddressOrPortIsAnInvalidParameter(string pstrAddress, int piPort)
		{
			// The first address is the same valid one in both cases, so only the empty address or
			// port 0 causes the error.
			Assert.Equal(Session.Error_InvalidParameter, new Session().loginSession("127.0.0.1", pstrAddress, piPort, Wait));
		}

		[Fact]
		public void SendBeyondFivePendingIsBufferFull()
		{
			// The board never answers, so every send waits for its ack.
			TcpListener[] aoSilent;
			Session oSession = LoginToSilentBoard(out aoSilent);
			// The acknowledged send opcode makes each send wait for an ack the silent board never
			// gives.
			uint uiAckOpcode = (uint)StreamDataPacketIDs.SendStreamDataWaitForACK;
			byte[] abyteJob = new byte[16];
			Thread[] aoPending = new Thread[6];
			for (int i = 0; i < aoPending.Length; i++)
			{
				// Six sends are started 100 ms apart so each one is pending before the next
				// starts; each waits 30.
				aoPending[i] = new Thread(() => oSession.sendStreamData(uiAckOpcode, abyteJob, 30));
				aoPending[i].Start();
				Thread.Sleep(100);
			}
			Assert.Equal(Session.Buffer_Full, oSession.sendStreamData(uiAckOpcode, abyteJob, 30));
			// A script job sent as XML counts against the same limit and is refused too.
			Assert.Equal(Session.Buffer_Full, oSession.sendStreamData("<Data type=\"ScriptJobData\" rev=\"1.0\">" +
				"<ScriptData>AAAA</ScriptData></Data>", 30));
			// Closing the board resets the connections, which ends the waiting sends.
			foreach (TcpListener oSilent in aoSilent)
				oSilent.Stop();
			foreach (Thread oPending in aoPending)
				Assert.True(oPending.Join(10000));
			oSession.logoutSession(Wait);
		}
	}
}
