// One session with the EC-1000 board on 127.0.0.1 (start its stand-in first:
// /usr/bin/python3 stubs/EC1000/ec1000.py), printing the result code of each call.
using System;
using CalriNo.CommonLib.Protocol;
using CalriNo.LECSession;

namespace SessionExample
{
	class Program
	{
		// Revision 1.0 job: jump to a corner, mark a square, switch output 0 on.
		const string Job = "<Data type=\"JobData\" rev=\"1.0\"><JumpAbs>0,0</JumpAbs><MarkAbs>1000,0</MarkAbs>" +
			"<MarkAbs>1000,1000</MarkAbs><MarkAbs>0,1000</MarkAbs><MarkAbs>0,0</MarkAbs><WriteDigital>1,0</WriteDigital></Data>";
		const string GetRegisters = "<Data type=\"ServiceData\" rev=\"1.0\"><Msg id=\"GetRegisters\"/></Data>";
		const string LaserConfig = "<Data type=\"LaserConfigData\" rev=\"1.0\"><FixedFreq>true</FixedFreq><MaxPulse>1000</MaxPulse></Data>";

		static void Show(string pstrCall, uint puiCode)
		{
			Console.WriteLine("{0} = {1}{2}", pstrCall, puiCode, puiCode == Session.Success ? "" : " (error)");
		}

		static void Main(string[] args)
		{
			// The port comes from the first argument, or is 14443 when none is given.
			int iPort = args.Length > 0 ? int.Parse(args[0]) : 14443;
			Session oSession = new Session();
			// The handlers are attached before login, so events raised while the session is open
			// are printed too.
			oSession.OnMessageEvent += (high, low) => Console.WriteLine("  event 0x{0:X8} {1}", high, low);
			oSession.OnDataEvent += (high, low, data) => Console.WriteLine("  data event 0x{0:X} {1}", high, low);
			oSession.OnConnectionEvent += (name, connected) => Console.WriteLine("  connection {0} {1}", name, connected);

			// Each call returns a result code, which Show prints; a failed login does not stop the
			// calls that follow.
			Show("loginSession", oSession.loginSession("127.0.0.1", "127.0.0.1", iPort, 10));
			uint uiTime;
			// true asks for the acknowledged form of the send; uiTime receives a time value that
			// is not used here.
			Show("sendStreamData2 (with ack)", oSession.sendStreamData2(Job, 10, true, out uiTime));
			string strText;
			// The GetRegisters reply comes back as XML text in strText.
			Show("getPriorityData", oSession.getPriorityData(GetRegisters, out strText, 5));
			Console.WriteLine(strText);
			Show("sendFixedData", oSession.sendFixedData(LaserConfig, 10));
			// The laser configuration just sent is read back by its config ID.
			Show("requestFixedData", oSession.requestFixedData((int)AtConfigID.LaserConfigID, out strText, 10));
			Console.WriteLine(strText);
			// The job is stored under the name Square in the JobFlash destination, so the name
			// list that follows should include it.
			Show("saveJobData", oSession.saveJobData((int)Session.FileDestination.JobFlash, "Square", Job, 0, 10));
			int iCount;
			Show("requestJobNameList", oSession.requestJobNameList((int)Session.FileDestination.JobFlash, out iCount, out strText, 10));
			Console.WriteLine("{0} job(s): {1}", iCount, strText);
			AtAbort oAbort = new AtAbort();
			// Internal is the reason used here, instead of the Terminate that AtAbort.FromXML
			// reads in the library tests.
			oAbort.Reason = AbortReason.Internal;
			Show("sendPriorityData (abort)", oSession.sendPriorityData(oAbort));
			Show("logoutSession", oSession.logoutSession(10));
		}
	}
}
