/*
 * Tests for the shared library with no device attached. They parse service messages from XML and
 * check their byte layout, and check the delays and parameter counts AtObject adds to moves. They
 * also cover the update packet layout, how configuration readers are recognised from XML text and
 * files, and the Logging singleton, byte-array helpers, storage paths and host addresses. Msg and
 * Cmd build the inputs, and Laser is shared by the reader tests. Logging.Instance is process-wide,
 * so its test restores the log file and level in a finally block.
 */
using System;
using System.Collections;
using System.IO;
using System.Net;
using System.Text;
using CalriNo.CommonLib.Extension;
using CalriNo.CommonLib.General;
using CalriNo.CommonLib.Protocol;
using Xunit;

namespace CalriNo.CommonLib.Tests
{
	public class CommonLibTests
	{
		/// <summary>
		/// Wraps one Msg element with the given id, plus any extra attribute text, in ServiceData,
		/// the only data type the service messages accept.
		/// </summary>
		static string Msg(string id, string extra = "")
		{
			return "<Data type=\"ServiceData\"><Msg id=\"" + id + "\" " + extra + "/></Data>";
		}

		/// <summary>
		/// Builds a command from an opcode and its parameters as text, the way they appear in XML.
		/// </summary>
		static AtCommand Cmd(LECOpcodes eOpcode, params string[] astrParams)
		{
			return new AtCommand(eOpcode, astrParams);
		}

		/// <summary>
		/// The frequency minimum uses a decimal comma and the line end is given as hex bytes;
		/// LaserConfigFromXml checks how each is converted.
		/// </summary>
		const string Laser = "<Data type=\"LaserConfigData\" rev=\"1.0\"><LsrName>YAG 20</LsrName>" +
			"<LaserModeConfig>0041</LaserModeConfig><Freq min=\"0,5\" max=\"100\"/><Entry>5</Entry>" +
			"<LsrEnaDly>5120</LsrEnaDly><InitStrEOL>0D,0A</InitStrEOL></Data>";

		[Fact]
		public void AbortFromXmlToBytes()
		{
			AtAbort oAbort = new AtAbort();
			// FromXML returns true and fills Reason only when the Msg id matches this message.
			Assert.True(oAbort.FromXML(Msg("Abort", "reason=\"Terminate\"")));
			Assert.Equal(AbortReason.Terminate, oAbort.Reason);
			// The Terminate reason serialises as 1 in the word after the first four bytes.
			Assert.Equal(new byte[] { 0x57, 4, 0, 0, 1, 0, 0, 0 }, oAbort.ToBytes());

			// Another message, or data that is not ServiceData, is refused.
			Assert.False(oAbort.FromXML(Msg("Suspend")));
			Assert.False(oAbort.FromXML("<Data type=\"LaserConfigData\"/>"));
			// ServiceData without any Msg element is refused as well.
			Assert.False(oAbort.FromXML("<Data type=\"ServiceData\"/>"));
		}

		[Fact]
		public void PriorityFromXmlMatchesMessageBytes()
		{
			AtPriority oPriority = new AtPriority();
			// FromXML here returns the mapped priority rather than a bool; unknown ids and
			// non-ServiceData both give Unknown.
			Assert.Equal(PriorityIDs.Registers, oPriority.FromXML(Msg("GetRegistersRaw")));
			Assert.Equal(PriorityIDs.Unknown, oPriority.FromXML(Msg("Foo")));
			Assert.Equal(PriorityIDs.Unknown, oPriority.FromXML("<Data type=\"JobData\"><Msg id=\"Abort\"/></Data>"));

			// Each message starts its bytes with the priority the XML maps it to.
			AtSuspend oSuspend = new AtSuspend();
			AtResume oResume = new AtResume();
			Assert.True(oSuspend.FromXML(Msg("Suspend")) && oResume.FromXML(Msg("Resume")));
			Assert.False(oSuspend.FromXML("<Data type=\"ServiceData\"/>") || oResume.FromXML("<Data type=\"ServiceData\"/>"));
			// The first 32-bit word of each message's bytes is its priority ID, so the bytes and
			// the XML mapping must stay in step.
			Assert.Equal(PriorityIDs.Suspend, (PriorityIDs)BitConverter.ToInt32(oSuspend.ToBytes(), 0));
			Assert.Equal(PriorityIDs.Resume, (PriorityIDs)BitConverter.ToInt32(oResume.ToBytes(), 0));
			Assert.Equal(PriorityIDs.Abort, (PriorityIDs)BitConverter.ToInt32(new AtAbort().ToBytes(), 0));

			// StopCurrentSequence is accepted only when its Msg is there; no content gives no bytes.
			Assert.True(new AtStopCurSeq().FromXML(Msg("StopCurrentSequence")));
			Assert.False(new AtStopCurSeq().FromXML("<Data type=\"ServiceData\"/>"));
			// An ActionData with nothing in it serialises to null, not to an empty array.
			Assert.Null(new ActionData().ToBytes());
		}

		[Fact]
		public void ObjectCommandsGetDelaysAndLengths()
		{
			// Runs the same checks for the plain and the Ex forms of the moves.
			foreach (bool bEx in new[] { false, true })
			{
				// The computed delay sits in parameter 5 of plain moves and in parameter 0 of Ex
				// moves.
				int iDelay = bEx ? 0 : 5;
				// Headings 350 then 10 degrees: the 20 degree turn gets (1 - cos 20) of the poly delay.
				AtObject oPoly = new AtObject();
				oPoly.Add(Cmd(LECOpcodes.SetPolyDelay, "100"));
				oPoly.Add(Cmd(LECOpcodes.SetVariPolyDelayFlag, "1"));
				oPoly.Add(Cmd(bEx ? LECOpcodes.JumpAbsEx : LECOpcodes.JumpAbs, "0", "0"));
				oPoly.Add(Cmd(bEx ? LECOpcodes.MarkAbsEx : LECOpcodes.MarkAbs, "1000", "-176"));
				oPoly.Add(Cmd(bEx ? LECOpcodes.MarkAbsEx : LECOpcodes.MarkAbs, "2000", "0"));
				// Setting commands leave no entry in ToCommands, so index 1 is the first mark,
				// ending at the turn: 100 × (1 − cos 20°) = 100 × 0.0603 ≈ 6.
				Assert.Equal((short)6, ((AtCommand)oPoly.ToCommands()[1]).Parameters[iDelay]);

				// Jumps under the limit (200) scale from the vari delay (100) to the jump delay (200);
				// longer ones, 63950 too, take the jump delay.
				AtObject oJumps = new AtObject();
				oJumps.Add(Cmd(LECOpcodes.SetJumpDelay, "200"));
				oJumps.Add(Cmd(LECOpcodes.SetVariJumpDelay, "100", "200"));
				// The gaps are 50 (−32000 to −31950) and 63950 (−31950 to 32000).
				foreach (string strX in new[] { "-32000", "-31950", "32000" })
					oJumps.Add(Cmd(bEx ? LECOpcodes.JumpAbsEx : LECOpcodes.JumpAbs, strX, "0"));
				ArrayList lstJumps = oJumps.ToCommands();
				// 50 is under the 200 limit: 100 + (50 / 200) × (200 − 100) = 125.
				Assert.Equal((short)125, ((AtCommand)lstJumps[1]).Parameters[iDelay]);
				Assert.Equal((short)200, ((AtCommand)lstJumps[2]).Parameters[iDelay]);
			}

			// Relative extended moves carry three 32-bit words, as the absolute ones.
			byte[] abRel = Cmd(LECOpcodes.MarkRelEx, "1", "-2", "3").ToBytes();
			Assert.Equal(20, abRel.Length);
			// The second word starts at byte 6, so the three words follow a two-byte lead-in, four
			// bytes apart.
			Assert.Equal(-2, BitConverter.ToInt32(abRel, 6));

			// Commands added after processing, or after Clear, are processed in their turn; the
			// processed ones stay as they are.
			AtObject oObject = new AtObject();
			oObject.Add(Cmd(LECOpcodes.JumpAbs, "0", "0"));
			// ToBytes processes the commands added so far, so the two added next are processed on
			// the following call.
			oObject.ToBytes();
			oObject.Add(Cmd(LECOpcodes.SetMarkDelay, "30"));
			oObject.Add(Cmd(LECOpcodes.MarkAbs, "10", "0"));
			ArrayList lstCommands = oObject.ToCommands();
			// The processed jump grows from its 2 given parameters to 6 and is not processed a
			// second time.
			Assert.Equal(6, ((AtCommand)lstCommands[0]).Parameters.Count);
			// SetMarkDelay is absorbed into the next mark's parameter 5, so index 1 is that mark.
			Assert.Equal((short)30, ((AtCommand)lstCommands[1]).Parameters[5]);
			oObject.Clear();
			oObject.Add(Cmd(LECOpcodes.JumpAbs, "5", "5"));
			Assert.Equal(6, ((AtCommand)oObject.ToCommands()[0]).Parameters.Count);
			// Clear also resets the accumulated time; a lone jump after it adds nothing.
			Assert.Equal(0u, oObject.TotalExecutionTime);
		}

		[Fact]
		public void UpdateToBytes()
		{
			AtUpdate oUpdate = new AtUpdate();
			// An empty update is its four-byte header followed by a zero length for
			// AdditionalInfo.
			Assert.Equal(new byte[] { 0x5B, 4, 0, 0, 0, 0, 0, 0 }, oUpdate.ToBytes());

			oUpdate.AdditionalInfo = "ab";
			oUpdate.Add("x.psl");
			byte[] bytes = oUpdate.ToBytes();
			// 4 header + (4 + 2) for "ab" + (4 + 5) for "x.psl" = 19 bytes; each string is ASCII
			// after its 32-bit length.
			Assert.Equal(19, bytes.Length);
			Assert.Equal(2, BitConverter.ToInt32(bytes, 4));
			Assert.Equal("ab", Encoding.ASCII.GetString(bytes, 8, 2));
			Assert.Equal(5, BitConverter.ToInt32(bytes, 10));
			Assert.Equal("x.psl", Encoding.ASCII.GetString(bytes, 14, 5));
		}

		[Fact]
		public void LaserConfigFromXml()
		{
			LaserConfigReader oLaser = new LaserConfigReader();
			// Before any XML is read, the correction table holds 256 entries; reading replaces
			// them with the Entry elements.
			Assert.Equal(256, oLaser.CorrTable.Count);
			oLaser.FromXML(Laser);
			Assert.Equal("YAG 20", oLaser.LaserName);
			Assert.False(oLaser.LaserOnHigh);
			Assert.False(oLaser.LaserEnableHigh);
			// The three line levels all come from the LaserModeConfig value.
			Assert.True(oLaser.LaserMOD1High);
			// "0,5" is read with the comma as decimal point.
			Assert.Equal(0.5f, oLaser.MinFrequency);
			Assert.Equal(new object[] { 5 }, oLaser.CorrTable.ToArray());
			Assert.Equal(5u, oLaser.EnableDelay);   // rev 1.0 values above 1000 are divided by 1024
			// The comma-separated hex bytes 0D,0A become the two characters CR LF.
			Assert.Equal("\r\n", oLaser.LineEnd);

			// Data of another type is refused after the lists were emptied; the rest is kept.
			oLaser.FromXML("<Data type=\"LensConfigData\" rev=\"1.0\"><LsrName>X</LsrName></Data>");
			Assert.Equal("YAG 20", oLaser.LaserName);
			Assert.Empty(oLaser.CorrTable);
		}

		[Fact]
		public void IdentifyConfigurationData()
		{
			// The data type attribute picks the reader class, and the reader returned has already
			// read the XML.
			LaserConfigReader oLaser = Assert.IsType<LaserConfigReader>(IdentifyReader.IdentifyConfigurationData(Laser));
			Assert.Equal("YAG 20", oLaser.LaserName);
			Assert.IsType<LensConfigReader>(IdentifyReader.IdentifyConfigurationData("<Data type=\"LensConfigData\" rev=\"1.0\"/>"));
			Assert.Null(IdentifyReader.IdentifyConfigurationData("<Data type=\"Unknown\"/>"));
			// Only a root named Data is recognised; an unknown type or another root gives null.
			Assert.Null(IdentifyReader.IdentifyConfigurationData("<Other type=\"LensConfigData\"/>"));

			// A settings document written by ToXML is recognised and read back.
			PerformanceMatrixData oMatrix = new PerformanceMatrixData();
			oMatrix.MarkSpeedPercent = 0.5;
			oMatrix.XOffset = -3;
			// ToXML output must carry a type IdentifyReader knows, or this round trip returns
			// null.
			PerformanceMatrixData oBack = Assert.IsType<PerformanceMatrixData>(IdentifyReader.IdentifyConfigurationData(oMatrix.ToXML()));
			Assert.Equal(0.5, oBack.MarkSpeedPercent);
			Assert.Equal((short)-3, oBack.XOffset);
		}

		[Fact]
		public void IdentifyConfigurationFileCachesCorrectionTable()
		{
			// A folder with a fresh unique name, so the .cor file written next to the XML cannot
			// collide with other runs.
			string strDir = Path.Combine(Path.GetTempPath(), "cl-" + Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(strDir);
			try
			{
				string strXml = Path.Combine(strDir, "table.xml");
				// A path to a file that does not exist gives null.
				Assert.Null(IdentifyReader.IdentifyConfigurationFile(strXml));

				File.WriteAllText(strXml, "<Data type=\"CorrTableData\" rev=\"1.0\"><Point>1,2,3</Point><Point>4.5, 5, 6</Point></Data>");
				// The second point has a decimal value and spaces after the commas; both points
				// are counted.
				Assert.Equal(2, Assert.IsType<CorrTableReader>(IdentifyReader.IdentifyConfigurationFile(strXml)).TotalPoints);
				Assert.True(File.Exists(Path.Combine(strDir, "table.cor")));

				// The .cor file beside the XML wins, even when the XML is gone.
				File.Delete(strXml);
				Assert.Equal(2, Assert.IsType<CorrTableReader>(IdentifyReader.IdentifyConfigurationFile(strXml)).TotalPoints);
			}
			finally
			{
				Directory.Delete(strDir, true);
			}
		}

		[Fact]
		public void LoggingWritesLogFile()
		{
			string strFile = Path.GetTempFileName();
			// The shared instance is redirected to a temporary file for this test only.
			Logging oLog = Logging.Instance;
			oLog.LogFile = strFile;
			oLog.LoggingLevel = 1;
			try
			{
				oLog.Log("value {0}", 42);
				// Level 2 is above the level 1 set, so this line is dropped.
				oLog.Log(2, "too detailed");
				oLog.LogBytes(1, new byte[] { 0xAB, 0x01 }, 0, 2);
				// An empty LogFile only marks the file for closing; the next Log call writes the
				// close marker instead of its own text.
				oLog.LogFile = "";
				oLog.Log(1, "closing");     // closes the file after a marker line

				string strText = File.ReadAllText(strFile);
				Assert.Contains("value 42", strText);
				Assert.DoesNotContain("too detailed", strText);
				// LogBytes writes each byte as two lower-case hex digits, separated by spaces.
				Assert.Contains("ab 01", strText);
				Assert.Contains("LogFile was closed by user", strText);
				Assert.DoesNotContain("closing", strText);
			}
			finally
			{
				oLog.LogFile = "";
				oLog.LoggingLevel = 0;
				File.Delete(strFile);
			}
		}

		[Fact]
		public void ArrayUtilities()
		{
			byte[] ab = Encoding.Unicode.GetBytes("AB\0\0");
			// In UTF-16 the two letters take 4 bytes before the zero character, out of 8 in range.
			Assert.Equal(4, ab.ValueLength(0, 8, Encoding.Unicode));
			Assert.Equal(4, ArrayEx.ValueLength(ab, 0, 4));   // no terminator in range: whole length

			Assert.True(ArrayEx.CompareTo(new byte[] { 1, 2, 3 }, new byte[] { 1, 2, 3 }));
			Assert.False(ArrayEx.CompareTo(new byte[] { 1, 2 }, new byte[] { 1, 2, 3 }));
			Assert.True(ArrayEx.CompareTo(new byte[] { 9, 1, 2 }, 1, new byte[] { 1, 2, 7 }, 0, 2));
			// Two empty arrays do not compare as equal.
			Assert.False(ArrayEx.CompareTo(new byte[0], new byte[0]));

			// Resize copies only the given count (2) into the new size (4) and fills the rest with
			// zeros.
			Assert.Equal(new byte[] { 1, 2, 0, 0 }, ArrayEx.Resize(new byte[] { 1, 2, 3 }, 4, 2));
			// When the count (3) is larger than the new size (1), the result has the count's
			// length.
			Assert.Equal(3, ArrayEx.Resize(new byte[] { 1, 2, 3 }, 1, 3).Length);
			// A size of 0 gives null, not an empty array.
			Assert.Null(ArrayEx.Create(0));
			Assert.Equal(16, ArrayEx.Create(16).Length);
		}

		[Fact]
		public void StoragePathsWithoutInstallFolder()
		{
			// This machine has no install folder in the registry: the paths start at \LEC.
			Assert.Equal(Path.Combine(@"\LEC", "Config"), CommonSvrUtil.FullConfigPath);
		}

		[Fact]
		public void CurrentAddressIsAmongHostAddresses()
		{
			IPAddress oAddress = IPAddressEx.CurrentAddress;
			// The current address must be one of the addresses listed for this host.
			Assert.Contains(oAddress, IPAddressEx.CurrentAddressList);
		}
	}
}
