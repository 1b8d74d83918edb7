/*
 * Routes text messages and hex dumps, filtered by level, to an append-mode log file and optionally
 * the console, through one shared instance. Callers set LoggingLevel, LogFile and LogConsole on
 * Instance. The formatting Log overloads build the text and pass it to Log(int, string), which
 * opens the file writer on first use, prefixes each file line with the time and thread id, and
 * closes the writer again once LogFile is emptied. On a console, negative levels are shown in red
 * through Win32 calls. The normal writes in Log and LogBytes run under one lock, so one thread's
 * message or dump is not split by another's.
 */
using System;
using System.IO;
using System.Text;
using System.Runtime.InteropServices;

namespace CalriNo.CommonLib.General
{
    public class Logging : IDisposable
    {

        /// <summary>
        /// Win32 console character attribute bit flags passed to SetConsoleTextAttribute; white is
        /// the red, green and blue foreground bits together, 4 | 2 | 1 = 0x7.
        /// </summary>
        enum CharacterAttributes  {
            FOREGROUND_WHITE = (FOREGROUND_RED | FOREGROUND_GREEN | FOREGROUND_BLUE),
            FOREGROUND_BLUE =      0x1,
            FOREGROUND_GREEN =     0x2,
            FOREGROUND_RED =       0x4,
            FOREGROUND_INTENSITY = 0x8,
            BACKGROUND_BLUE =      0x10,
            BACKGROUND_GREEN =     0x20,
            BACKGROUND_RED =       0x40,
            BACKGROUND_INTENSITY = 0x80,
            COMMON_LVB_LEADING_BYTE=    0x0100,
            COMMON_LVB_TRAILING_BYTE=   0x0200,
            COMMON_LVB_GRID_HORIZONTAL= 0x0400,
            COMMON_LVB_GRID_LVERTICAL=  0x0800,
            COMMON_LVB_GRID_RVERTICAL=  0x1000,
            COMMON_LVB_REVERSE_VIDEO=   0x4000,
            COMMON_LVB_UNDERSCORE=      0x8000
    }

        /// <summary>
        /// Native console calls, used only when LogConsole is on, to turn error text red and back.
        /// </summary>
        [DllImport("kernel32.dll", SetLastError=true)]
        static extern bool SetConsoleTextAttribute(
          IntPtr hConsoleOutput,
          CharacterAttributes wAttributes);

        [DllImport("kernel32.dll")]
        static extern IntPtr GetStdHandle(int nStdHandle);

        [DllImport("kernel32.dll")]
        static extern int GetFileType(IntPtr handle);

        /// <summary>
        /// -11 asks GetStdHandle for standard output; 2 is what GetFileType returns for a character
        /// device such as a console window, as opposed to a redirected file or pipe.
        /// </summary>
        int STD_OUTPUT_HANDLE = -11;
        int FILE_TYPE_CHAR = 0x0002;

        /// <summary>
        /// Standard output handle, fetched on the first console write and reused for all later
        /// calls; it is static, so every instance shares it.
        /// </summary>
        static IntPtr hConsole = IntPtr.Zero;

        /// <summary>
        /// A full hex dump row holds 16 bytes, formatted by DisplayString as two lowercase hex
        /// digits each, separated by spaces; bytes 0x0A and 0xFF print as "0a ff".
        /// </summary>
        private const int DisplayByteSize = 16;
        private const string DisplayString =
                        "{0:x2} {1:x2} {2:x2} {3:x2} {4:x2} {5:x2} {6:x2} {7:x2} " +
                        "{8:x2} {9:x2} {10:x2} {11:x2} {12:x2} {13:x2} {14:x2} {15:x2}";

        /// <summary>
        /// The single instance, created when the type is first used; the protected constructor
        /// keeps outside code from calling new, so callers reach it only through Instance.
        /// </summary>
        private static readonly Logging instanceLogging = new Logging();

        /// <summary>
        /// Serializes opening, writing and closing the file, console color changes and LogTemp
        /// entries across threads.
        /// </summary>
        private object thisLock = new object();

        /// <summary>
        /// Levels for Log(int, ...): an error is below 0, so it is always written and shown red on
        /// a console; debug detail is written only when LoggingLevel is 4 or more.
        /// </summary>
        public static class LogLevel
        {
            public const int Error = -1;
            public const int Debug = 4;
        }

        /// <summary>
        /// Messages whose level is greater than this are dropped. With the default 0 only levels 0
        /// and below pass, so the overloads that log at level 1 write nothing until this is raised.
        /// </summary>
        private int m_iLoggingLevel = 0;
        /// <summary>
        /// Empty means no file output. Changing it to another non-empty name does not reopen an
        /// open writer, which keeps writing to the first file until LogFile is set to empty.
        /// </summary>
        private string m_strLogFile = "";
        private bool m_bLogConsole = false;

        private ISerialPortsMgr m_oSerialPortsMgr = null;
        private System.IO.StreamWriter  m_oLog = null;

		private System.Collections.ArrayList stringArray = new System.Collections.ArrayList();
	
		/// <summary>
		/// Shared logger; Log returns at once until a file name, the console flag or a serial ports
		/// manager has been set on it.
		/// </summary>
		public static Logging Instance
        {
            get { return instanceLogging; }
        }

		protected Logging()
		{
		}

		/// <summary>
		/// Only flushes the open writer; the file stays open, and later calls keep writing to it.
		/// </summary>
		public void Dispose()
		{
			lock (thisLock)
			{
				if( m_oLog != null )
					m_oLog.Flush();				
			}
		}

        public int LoggingLevel
        {
            get { return m_iLoggingLevel; }
            set { m_iLoggingLevel = value; }
        }

        public string LogFile
        {
            get { return m_strLogFile; }
            set { m_strLogFile = value; }
        }

        public bool LogConsole
        {
            get { return m_bLogConsole; }
            set { m_bLogConsole = value; }
        }

        public ISerialPortsMgr oSerialPortsMgr
        {
            get { return m_oSerialPortsMgr; }
            set { m_oSerialPortsMgr = value; }
        }

        /// <summary>
        /// Overloads without a level log at level 1. The int overloads build the text with
        /// string.Format before any level check, so pstrMessage uses placeholders {0} to {3}, and a
        /// placeholder beyond the supplied values throws FormatException back to the caller.
        /// </summary>
        public void Log(string pstrMessage, int piParameter1)
        {
            Log( 1, pstrMessage, piParameter1 );
        }
        public void Log(int piLevel, string pstrMessage, int piParameter1)
        {
            string strMessage = string.Format(pstrMessage, piParameter1);
            Log( piLevel, strMessage );
        }
        public void Log(string pstrMessage, int piParameter1, int piParameter2)
        {
            Log( 1, pstrMessage, piParameter1, piParameter2 );
        }
        public void Log(int piLevel, string pstrMessage, int piParameter1, int piParameter2)
        {
            string strMessage = string.Format( pstrMessage, piParameter1, piParameter2 );
            Log( piLevel, strMessage );
        }

        public void Log(string pstrMessage, int piParameter1, int piParameter2, int piParameter3)
        {
            Log( 1, pstrMessage, piParameter1, piParameter2, piParameter3 );
        }
        public void Log(int piLevel, string pstrMessage, int piParameter1, int piParameter2, int piParameter3)
        {
            string strMessage = string.Format( pstrMessage, piParameter1, piParameter2, piParameter3 );
            Log( piLevel, strMessage );
        }

        public void Log(string pstrMessage, int piParameter1, int piParameter2, int piParameter3, int piParameter4)
        {
            Log( 1, pstrMessage, piParameter1, piParameter2, piParameter3, piParameter4 );
        }

        /// <summary>
        /// The four values are boxed into an object array for the params form of string.Format.
        /// </summary>
        public void Log(int piLevel, string pstrMessage, int piParameter1, int piParameter2, int piParameter3, int piParameter4)
        {
            object[] oParams = new object[4] { piParameter1, piParameter2, piParameter3, piParameter4 };
            string strMessage = string.Format(pstrMessage, oParams);
            Log( piLevel, strMessage );
        }

        public void Log(string pstrMessage)
        {
            Log( 1, pstrMessage );
        }

        public void LogBytes(byte[] pbyteData, int piStart, int piLength)
        {
            LogBytes(1, pbyteData, piStart, piLength);
        }

        /// <summary>
        /// Only the level is tested here; the entry is kept whether or not a file or console is
        /// set.
        /// </summary>
        public void LogTemp(int piLevel, string opCode, int intValue)
        {
            if ( piLevel > LoggingLevel )
                return;
            LogTemp(opCode, intValue);
        }

        /// <summary>
        /// Just write the string to the log, no other additional stuff
        /// </summary>
        /// <param name="pstrMessage"></param>
        public void Log(int piLevel, string pstrMessage)
        {   
            // Returns early when the level is filtered out or there is nowhere to write: no file
            // name, no open writer, console off and no serial ports manager. An open writer with
            // an empty name still passes, so the branch below can close it.
            if ( piLevel > LoggingLevel || 
                    ( m_strLogFile.Length == 0 && m_oLog == null && m_bLogConsole == false && m_oSerialPortsMgr == null) )
                return;
            
            try
            {
                // The date, time and managed thread id go only onto file lines; the console gets
                // the bare message.
                string strPrefix = DateTime.Now.ToString() + ":" + System.Threading.Thread.CurrentThread.ManagedThreadId + " ";

                lock (thisLock)
                {
                    if( m_strLogFile.Length > 0 )
                    {
                        // The writer opens on the first message after a file name is set,
                        // appending to any existing file.
                        if( m_oLog == null )
                        {
                            try
                            {
                                m_oLog	= new StreamWriter( m_strLogFile, true );
                            }
                            catch(Exception ioE)
                            {
                                // If the named file cannot be opened, logging moves to
                                // EC1000API_<short date>_<milliseconds since midnight>.log in the
                                // working directory, with '/' and ':' turned into '_'; one hour
                                // after midnight, for example, the number is 3600000. m_strLogFile
                                // is overwritten, so later calls use the new name, and a failure
                                // to open this file is handled by the outer catch.
                                if( m_strLogFile.Length > 0 )
                                    Console.WriteLine("Attempting to log to " + m_strLogFile + " failed. Exception thrown.");
                                    
                                Console.WriteLine("Logging.Log - Exception = " + ioE.Message + "\nOpening a different log file.");
                                
                                string strDate = DateTime.Now.Date.ToShortDateString();
                                string strTime = Convert.ToInt32(DateTime.Now.TimeOfDay.TotalMilliseconds).ToString();
                                string strNewFile = string.Concat( "_", strDate, "_", strTime );

                                strNewFile = strNewFile.Replace( "/", "_" );
                                strNewFile = strNewFile.Replace( ":", "_" );

                                m_strLogFile = "EC1000API" + strNewFile + ".log";
                                m_oLog	= new StreamWriter( m_strLogFile, true );                                
                            }

                            // Each line reaches the file as it is written, without a Flush call.
                            m_oLog.AutoFlush = true;
                        }

                        m_oLog.WriteLine( strPrefix + pstrMessage );
                    }
                    else if(m_oLog != null)
                    {
                        // Setting LogFile to empty closes the writer here, on the next message
                        // that passes the level check, after a closing line; that message itself
                        // is not written to the file.
                        m_oLog.WriteLine( strPrefix + "LogFile was closed by user" );
                        m_oLog.Flush();
                        m_oLog.Close();
                        m_oLog = null;
                    }

                    if( m_bLogConsole )
                    {
                        // Text turns red only for negative levels and only when standard output is
                        // a character device; when output is redirected to a file or pipe,
                        // GetFileType returns another value and no attribute is set. After the
                        // write the color goes back to plain white, not to whatever color was set
                        // before.
                        if (hConsole == IntPtr.Zero)
                            hConsole = GetStdHandle(STD_OUTPUT_HANDLE);
                        //If redirecting output to a file (e.g. std.log), don't change text color
                        if (piLevel < 0 && (FILE_TYPE_CHAR == GetFileType(hConsole)))
                            SetConsoleTextAttribute(hConsole,
                              CharacterAttributes.FOREGROUND_RED);


                        // Written without a newline, so callers supply their own line endings.
                        Console.Write(pstrMessage);

                        //If redirecting output to a file(e.g. std.log), reset text color back to normal
                        if (piLevel < 0 && (FILE_TYPE_CHAR == GetFileType(hConsole)))
                            SetConsoleTextAttribute(hConsole,
                              CharacterAttributes.FOREGROUND_WHITE);
                    }
                }
            }
            catch(Exception e)
            {
                // A failure anywhere in the try, including opening the fallback file, flushes the
                // writer and reports to the console only when console logging is on; the exception
                // is not rethrown.
                Dispose();

                //Write to console because null ref exception may be due to LogFile being null.
                if( m_bLogConsole )
                {
                    if( m_strLogFile.Length > 0 )
                        Console.WriteLine("Attempting to log to " + m_strLogFile + " failed. Exception thrown.");
                    
                    Console.WriteLine("Logging.Log - Exception = " + e.Message );
                }
            }
        }

        /// <summary>
        /// Dumps piLength bytes from piStart as hex, 16 to a row, each row indented by 16 spaces,
        /// after a header line that gives the size. The early return tests the level, the file
        /// name, the console flag and the serial ports manager, and the writer is opened here with
        /// no fallback name, so an open failure lands in the catch below.
        /// </summary>
        public void LogBytes(int piLevel, byte[] pbyteData, int piStart, int piLength)
        {
            if ( piLevel > LoggingLevel ||
                    (m_strLogFile.Length == 0 && m_bLogConsole == false && m_oSerialPortsMgr == null) )
                return;
            
            try
            {
                string strPrefix = DateTime.Now.ToString() + ":" + System.Threading.Thread.CurrentThread.ManagedThreadId + " ";

                lock (thisLock)
                {
                    if (m_strLogFile.Length > 0)
                    {
                        if (m_oLog == null)
                        {
                            m_oLog = new StreamWriter(m_strLogFile, true);
                            m_oLog.AutoFlush = true;
                        }
                        m_oLog.WriteLine(strPrefix + " FPGA data size = " + piLength.ToString() + ":");
                    }
                    if (m_bLogConsole)
                    {
                        Console.WriteLine(strPrefix + " FPGA data size = " + piLength.ToString() + ":");
                    }


                    int iByteCount = 0;
                    StringBuilder bystr = new StringBuilder(piLength);

                    object[] bytes = new object[DisplayByteSize];

                    for (int i = piStart; i < (piStart + piLength); i += DisplayByteSize)
                    {
                        // A row counts as full only while more than 16 bytes follow i; when 16 or
                        // fewer remain, the else branch builds a format of matching size. With
                        // piStart 0 and piLength 20, i=0 prints 16 bytes with DisplayString and
                        // i=16 prints 4 bytes with "{0:x2} {1:x2} {2:x2} {3:x2}".
                        if (i + DisplayByteSize < (piStart + piLength))
                        {
                            for (int j = 0; j < DisplayByteSize; j++)
                            {
                                bytes[j] = pbyteData[i + j];
                            }

                            // Rows end with the writer's NewLine, or with CRLF when no file is
                            // open.
                            bystr.Append(string.Format("                " + DisplayString +
                              ((m_oLog != null) ? m_oLog.NewLine : "\r\n"),
                              bytes));
                        }
                        else
                        {
                            // A shorter array sized to the remaining count replaces bytes; this
                            // happens only on the last row, because i then moves past the end.
                            bytes = new object[(piStart + piLength) - i];
                            string strFormat = "{0:x2}";
                            bytes[0] = pbyteData[i];
                            for (int j = i + 1; j < (piStart + piLength); j++)
                            {
                                strFormat += " {" + (j - i).ToString() + ":x2}";
                                bytes[j - i] = pbyteData[j];
                            }
                            bystr.Append(string.Format("                " + strFormat +
                              ((m_oLog != null) ? m_oLog.NewLine : "\r\n"),
                              bytes));
                        }

                        // Rows build up until the text is at least piLength characters, then go to
                        // the file and console and the builder starts over. A full row is 65
                        // characters (16 indent, 47 hex digits and spaces, 2 for the newline), so
                        // with piLength 100 the rows are written two at a time.
                        if (bystr.Length >= piLength)
                        {
                            if (m_oLog != null)
                                m_oLog.Write(bystr.ToString());

                            if (m_bLogConsole)
                                Console.Write(bystr.ToString());

                            bystr = new StringBuilder(piLength);
                        }
                    }

                    // Writes the rows that never reached the threshold.
                    if (bystr.Length > 0)
                    {
                        if (m_oLog != null)
                            m_oLog.Write(bystr.ToString());

                        if (m_bLogConsole)
                            Console.Write(bystr.ToString());
                    }

                    if (iByteCount != 0)
                    {
                        if (m_oLog != null)
                            m_oLog.WriteLine();

                        if (m_bLogConsole)
                            Console.WriteLine();
                    }
                }
            }
            catch (Exception e)
            {
                //Write to console because null ref exception may be due to LogFile being null.
                if (m_bLogConsole)
                {
                    if (m_strLogFile.Length > 0)
                        Console.WriteLine("Attempting to log to " + m_strLogFile + " failed. Exception thrown.");

                    Console.WriteLine("Logging.LogBytes - Exception = " + e.Message);
                }
            }
        }

        /// <summary>
        /// Adds "opCode:  value" to an in-memory list under the lock; nothing goes to the file or
        /// console.
        /// </summary>
        public void LogTemp(string opCode, int intValue)
        {
            lock (thisLock)
                stringArray.Add(opCode + ":  " + intValue.ToString());
        }

		public void ForceLog()
		{
		}

    }
}
