using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Runtime.CompilerServices;
using System.Threading;

namespace CalriNo.LECSession.Tests
{
	/// <summary>
	/// The board stand-in (stubs/EC1000/ec1000.py) on free ports of 127.0.0.1, its FTP folders in a
	/// temporary folder, and the lines it logs.
	/// </summary>
	public sealed class Board : IDisposable
	{
		public readonly int Port = FreePorts(4);
		public readonly string FtpRoot = Path.Combine(Path.GetTempPath(), "ec1000-test-" + Guid.NewGuid().ToString("N"));
		private readonly List<string> m_lstLines = new List<string>();
		private readonly Process m_oProcess;

		public Board() : this(new[] { "--ftp-port", "21" })
		{
		}

		/// <summary>
		/// A board started with other options, for example without FTP.
		/// </summary>
		public static Board Start(params string[] pastrArgs)
		{
			return new Board(pastrArgs);
		}

		private Board(string[] pastrArgs)
		{
			Directory.CreateDirectory(FtpRoot);
			ProcessStartInfo oInfo = new ProcessStartInfo("/usr/bin/python3",
				"\"" + Script() + "\" --port " + Port + " --ftp-root \"" + FtpRoot + "\" " + string.Join(" ", pastrArgs));
			oInfo.UseShellExecute = false;
			oInfo.RedirectStandardOutput = true;
			oInfo.RedirectStandardError = true;
			m_oProcess = Process.Start(oInfo);
			m_oProcess.OutputDataReceived += (s, e) => { if (e.Data != null) lock (m_lstLines) m_lstLines.Add(e.Data); };
			m_oProcess.ErrorDataReceived += (s, e) => { if (e.Data != null) lock (m_lstLines) m_lstLines.Add(e.Data); };
			m_oProcess.BeginOutputReadLine();
			m_oProcess.BeginErrorReadLine();
			WaitLog("[board] listening");
		}

		private static string Script([CallerFilePath] string pstrHere = "")
		{
			return Path.Combine(Path.GetDirectoryName(pstrHere), "..", "..", "stubs", "EC1000", "ec1000.py");
		}

		/// <summary>
		/// A base port p where p..p+count-1 are all free on 127.0.0.1.
		/// </summary>
		public static int FreePorts(int piCount)
		{
			while (true)
			{
				TcpListener oFirst = new TcpListener(IPAddress.Loopback, 0);
				oFirst.Start();
				int iPort = ((IPEndPoint)oFirst.LocalEndpoint).Port;
				oFirst.Stop();
				try
				{
					for (int i = 0; i < piCount; i++)
					{
						TcpListener oNext = new TcpListener(IPAddress.Loopback, iPort + i);
						oNext.Start();
						oNext.Stop();
					}
					return iPort;
				}
				catch (SocketException)
				{
				}
			}
		}

		/// <summary>
		/// The first logged line, from the line given on, that contains every fragment; fails after 5 s.
		/// </summary>
		public int WaitLog(params string[] pastrFragments)
		{
			return WaitLog(0, pastrFragments);
		}

		public int WaitLog(int piFrom, params string[] pastrFragments)
		{
			DateTime dtEnd = DateTime.Now.AddSeconds(5);
			do
			{
				lock (m_lstLines)
				{
					for (int i = piFrom; i < m_lstLines.Count; i++)
						if (Array.TrueForAll(pastrFragments, f => m_lstLines[i].Contains(f)))
							return i;
				}
				Thread.Sleep(20);
			} while (DateTime.Now < dtEnd && !m_oProcess.HasExited);
			throw new Xunit.Sdk.XunitException("the board logged no line with " + string.Join(" + ", pastrFragments) + ":\n" + string.Join("\n", m_lstLines));
		}

		public int LineCount
		{
			get { lock (m_lstLines) return m_lstLines.Count; }
		}

		public void Dispose()
		{
			if (!m_oProcess.HasExited)
				m_oProcess.Kill();
			m_oProcess.WaitForExit(5000);
			Directory.Delete(FtpRoot, true);
		}
	}
}
