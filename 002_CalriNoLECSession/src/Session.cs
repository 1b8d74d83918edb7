using System;
using System.Timers;

using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Xml;
using System.Net.Sockets;
using System.Net; // required for IPEndPoint and SocketException and IPAddress

using System.Threading;
using Microsoft.Win32;
using CalriNo.FTP;

using CalriNo.CommonLib.General;
using CalriNo.CommonLib.Protocol;
using CalriNo.LECBroadcast;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace CalriNo.LECSession
{
    /// <summary>
    /// Interface to communicate with the Station control application.  Allows loading configuration information 
    /// and view laser status.  Persists loaded configuration data until next load operation.
    /// Actively monitors LEC server state and produces event messages.
    /// </summary>
    [GuidAttribute("B804C69E-E49B-40dd-AF3F-6D4D73555C06")]
    [ProgId("LEC.Session")]
    [ComSourceInterfaces(typeof(ILecEvents))]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class Session : ILecSession
    {
        #region Enumerations
        /// <summary>
        /// Flag indicating the destination the FTP file is transfered to.
        /// 0 = local drive
        /// 1 = LEC\Jobs (choose this for Laser Jobs stored in EC1000 Flash.
        /// 2 = USBFlash\LEC\Jobs (choose this for Laser Jobs stored on USB stick.
        /// 3 = LEC\Fonts folder 
        /// 4 = LEC\Config folder
        /// </summary>
        public enum FileDestination
        {
            /// <summary>
            /// Store the file on the local drive.
            /// </summary>
            Drive,

            /// <summary>
            /// Store the file in LEC\Jobs.
            /// </summary>
            JobFlash,

            /// <summary>
            /// Store the file in USBFlash\LEC\Jobs.
            /// </summary>
            JobUSB,

            /// <summary>
            /// Store the file in LEC\Fonts.
            /// </summary>
            Fonts,

            /// <summary>
            /// Store the file in LEC\Config folder.
            /// </summary>
            Config,
        }

        #endregion Enumerations

        #region Constants
        /// <summary>
        /// Status codes returned by the public methods. Success is 0 and every failure is nonzero,
        /// so callers can test against zero. Values 4 to 8 are not assigned here. Buffer_Full (31)
        /// is the only code without the Error_ prefix; sendStreamData returns it when six or more
        /// stream sends are already waiting in Invoke.
        /// </summary>
        public const uint Success = 0;
        public const uint Error_AccessDenied = 1;
        public const uint Error_CommunicationLink = 2;
        public const uint Error_NotConnected = 3;
        public const uint Error_InvalidParameter = 9;
        public const uint Error_Network = 10;
        public const uint Error_DataNotFound = 11;
        public const uint Error_PathNotFound = 12;
        public const uint Error_Access = 13;
        public const uint Error_LocalAccess = 14;
        public const uint Error_DataUnknown = 15;
        public const uint Error_EventHandling = 16;
        public const uint Error_NotAvailable = 17;
        public const uint Error_CancelByUser = 18;
        public const uint Error_Aborting = 19;
        public const uint Error_Aborted = 20;
        public const uint Error_LicenseUnavailable = 21;
        public const uint Error_LicenseAccessDenied = 22;
        public const uint Error_Exception = 23;
        public const uint Error_Timeout = 24;
        public const uint Error_NoData = 25;
        public const uint Error_DataExists = 26;
        public const uint Error_LaserFile = 27;
        public const uint Error_RemoteAccess = 28;    // Another app already logged in
        public const uint Error_StateError = 29;
        public const uint Error_NotFound = 30;
        public const uint Buffer_Full = 31;
        public const uint Error_RemoteAPIUnavailable = 32;
        public const uint Error_RemoteAPITimeout = 33;
        public const uint Error_SocketException = 34;


        /// <summary>
        /// Action codes for manageJobData. internalManageJobData deletes only when the action
        /// equals jaDELETE (0) and treats every other value, not just jaRENAME, as a rename to the
        /// new name.
        /// </summary>
        public const int jaDELETE = 0;
        public const int jaRENAME = 1;

        public const int Storage_Perm = 0;
        public const int Storage_Temp = 1;

        // Start of external error codes for user defined events.
        public const int ev_EXTERNAL_START = 0xFFFF;

        /// <summary>
        /// Opcode for script jobs. sendJobData uses it for files ending in .lsj, and
        /// SendScriptJobData uses it for ScriptJobData XML; both send on the data channel.
        /// </summary>
        private const uint ScriptJobDataOpCode = 0xA4;

        // Opcode bit requesting an ack from the server.
        private const uint WaitForAckBit = 0x80000000;
        #endregion Constants

        // Events
        private MessageEventHandler onMessageEvent;
        /// <summary>
        /// Raised by AliveHandler_OnConnectionNotify with the keep-alive thread's report. It is
        /// also raised by the Restart priority message with the remote address and false, before
        /// the restart is sent. The delegate is read without a lock, while add and remove below are
        /// synchronized on this instance.
        /// </summary>
        private ConnectionEventHandler onConnectionEvent;
        /// <summary>
        /// Raised from EventHandler_OnDataNotify with the payload words and text the event thread
        /// delivers; an exception thrown by a subscriber is caught and dropped there.
        /// </summary>
        private DataEventHandler onDataEvent;

        #region Member Variables
        /// <summary>
        /// Flush counter. Each Flush priority message increments it first and stamps the new value
        /// into the message, so the first flush carries 1 and the next carries 2.
        /// internalSendPriorityData also logs it when a packet is repeated on the data channel.
        /// </summary>
        public int IndexFlush = 0;

        /// <summary>
        /// Credentials given to every FtpConnection that MoveFile, requestJobCount and
        /// internalManageJobData open. internalLoginSession passes these fields by ref to the
        /// prompt helpers, and PromptConnectRetry sets both to empty strings.
        /// </summary>
        private string strUsername = "EC1000_1_4_2";
        private string strPassword = "FTP_PASSWORD_PLACEHOLDER";

        // General connection information
        private TcpClient tcpDataChannel = null;
        private NetworkStream tcpDataStream = null;
        /// <summary>
        /// Priority channel, connected at login to the remote port + 1; the data channel declared
        /// above uses the port itself. Login or TryConnect sets each TcpClient together with its
        /// NetworkStream, and Dispose clears both. sendData returns Error_NotConnected while either
        /// member of a pair is null.
        /// </summary>
        private TcpClient tcpPriorityChannel = null;
        private NetworkStream tcpPriorityStream = null;

        // Exception
        public CalriNo.CommonLib.General.ErrorCodes ErrorCode = new ErrorCodes();

        // FTP List information:
        private ArrayList flashJobFileItemList = new ArrayList();
        /// <summary>
        /// Snapshots of the non-directory entries that requestJobCount last listed in the flash and
        /// USB job folders. requestJobCount clears the matching list before it lists.
        /// LecFlashJobList, LecUSBJobList and requestJobFileItemByIndex read the current snapshot
        /// without refreshing it.
        /// </summary>
        private ArrayList usbJobFileItemList = new ArrayList();

        // Threads to run connections

        private LECEventThread m_oEventThread = null;
        /// <summary>
        /// Keep-alive monitor, created at login on port + 3 and kept only when its RetryTime is
        /// above zero. The reference is set to null when a send reports Error_CommunicationLink
        /// (after StopThread), when the thread reports a lost connection, and by Dispose.
        /// internalSendStreamData restarts it only while the reference exists but the thread has
        /// stopped running.
        /// </summary>
        private LECAliveThread m_oAliveThread = null;

        // Control info
        private bool m_bInteractive = false;
        /// <summary>
        /// Backing field of KeepAliveRetryTime, passed to the keep-alive thread at login. The
        /// constructor may replace it with the Keepalive registry value.
        /// </summary>
        private uint heartbeatRetry = 5;
        /// <summary>
        /// Backing field of HeartbeatPeriod. The in-code value of 2 is kept when the registry key
        /// is absent, and also when the key exists without a TransmitPeriod value, because 2 lies
        /// inside the accepted range of 1 to 65535.
        /// </summary>
        private int heartbeatPeriod = 2;
        /// <summary>
        /// Backing field of TransmitTimeout: the seconds used by the stream and priority overloads
        /// that take no timeout argument. The constructor may replace it with the TransmitTimeout
        /// registry value.
        /// </summary>
        private uint transmitTimeout = 90;

        // Configuration info
        private string localIPAddress = "";
        /// <summary>
        /// Remote address of the active session. internalLoginSession sets it once the priority
        /// stream is open, and internalLogoutSession empties it. It is also the fallback target
        /// when loginSession gets an empty address, the FTP host name, and the target TryConnect
        /// reconnects to.
        /// </summary>
        private string remoteIPAddress = "";
        /// <summary>
        /// Remote data port. The priority, event and keep-alive ports are derived from it as +1, +2
        /// and +3. Zero means unknown: login falls back to this field when remotePortNumber is not
        /// positive, and a non-interactive login with no port at all returns
        /// Error_InvalidParameter.
        /// </summary>
        private int remoteIPPort = 0;

        // On Edge the hardware directory is by default 'Disk'.
        // However, that path may be changed with the SYSINFO structure.
        private readonly string ConfigDefaultPath = "\\LEC\\Config";
        /// <summary>
        /// Default sub-folders, fixed for the object's lifetime. At each login the config path and
        /// the internal job path are rebuilt as a storage-root prefix plus these values; the USB
        /// job path and the font path are never prefixed. MoveFile and the job-listing code turn
        /// the backslashes into forward slashes for FTP.
        /// </summary>
        private readonly string JobDefaultInternalPath = "\\LEC\\Jobs";
        private readonly string JobDefaultExternalPath = "\\USBFlash\\LEC\\Jobs";
        private readonly string FontDefaultPath = "\\LEC\\Fonts";
        /// <summary>
        /// Working remote paths. The constructor sets them to the same values, and login replaces
        /// the \Disk prefix of the first two with the server's PermStoragePath when the server
        /// reports one.
        /// </summary>
        private string ConfigRemotePath = "\\Disk" + "\\LEC\\Config";
        private string JobRemoteInternalPath = "\\Disk" + "\\LEC\\Jobs";
        private string JobRemoteExternalPath = "\\USBFlash\\LEC\\Jobs";
        private string FontPath = "\\LEC\\Fonts";

        // The name of the job file that gets transfered by sendStreamJob( ) call.
        private string m_strJobFile = "LocalJob.wlb";
        /// <summary>
        /// Receives error text from the FromXML parsers so it can be appended to the ErrorNotify
        /// message. It is a single shared field, so parses running on different worker threads
        /// overwrite each other's text.
        /// </summary>
        private string strErrorMsg = "No error";

        /// <summary>
        /// Backing field of WaitForAbort. While it is true, internalSendStreamData,
        /// internalSendFixedData, internalSaveJobData, internalCopyJobData and the public stream
        /// and fixed-data wrappers return Error_Aborting, and EventHandler_OnEventNotify withholds
        /// message events.
        /// </summary>
        private bool m_bWaitForAbort = false;
        // Attributes defining stream channel data rules
        internal bool bRasterParamSet = false;
        internal double dRasterParam = 0;

        internal bool bPixelMapSet = false;
        internal uint[] uiPixelMap = new uint[256];

        /// <summary>
        /// Mark and jump parameters, given neutral defaults in the constructor: zero delays,
        /// offsets and origins, calibration factors of 1 and an identity matrix.
        /// </summary>
        internal GlobalMarkJumpParams oMarkJumpParams = new GlobalMarkJumpParams();
        internal ushort usRasterMode = 4; // 4 is High Accuracy

        // Equivalents of old Edge code gbbOldFlushing and gdOldDestX etc.
        internal double sLastXDest = 0;
        internal double sLastYDest = 0;
        internal double sLastZDest = 0;
        /// <summary>
        /// Folder of the running executable; the XML and binary job logs are created there.
        /// </summary>
        private string strAppPath = (new FileInfo(System.Windows.Forms.Application.ExecutablePath)).DirectoryName;
        /// <summary>
        /// Open XML job log, or null. sendStreamData2 opens it in append mode with AutoFlush the
        /// first time it runs while bLogXmlJobs is true, and closes it on a later call once the
        /// flag is false.
        /// </summary>
        System.IO.StreamWriter m_oXmlLog;
        /// <summary>
        /// Open binary log of every packet sendData writes, or null. It is opened and closed the
        /// same way as the XML log, but it is keyed on bLogBinaryJobs and created with
        /// FileMode.Create.
        /// </summary>
        System.IO.BinaryWriter m_oBinaryLog;
        /// <summary>
        /// Set in the constructor from the DebugLogJobs registry value; any nonzero number turns
        /// XML job logging on.
        /// </summary>
        bool bLogXmlJobs = false;
        bool bLogBinaryJobs = false;


        // Hashtable to hold onto data for interfaces. 
        private Hashtable m_lstParameters = Hashtable.Synchronized(new Hashtable());

        /// <summary>
        /// Number of sendStreamData(opcode, data, timeout) calls currently waiting in Invoke. It is
        /// always accessed through SendStreamRefCount, which locks this instance.
        /// </summary>
        int sendStreamRefCount = 0;

        int m_threadCnt = 0;

        // FTP multiple connection object
        private CalriNo.FTP.FtpConnection moveFileConnection = null;


        #endregion // Member Variables

        #region Initialization

        /// <summary>
        /// Sets the remote paths to their \Disk defaults, applies optional overrides from a
        /// local-machine registry key, and gives the mark and jump parameters neutral values.
        /// </summary>
        public Session()
        {
            // Set the file paths for fixed data.  The path may become relative
            // to the hardware directory based on Sys Info (ex. Disk or USBFlash).
            ConfigRemotePath = "\\Disk" + ConfigDefaultPath;
            JobRemoteInternalPath = "\\Disk" + JobDefaultInternalPath;
            JobRemoteExternalPath = JobDefaultExternalPath;
            FontPath = FontDefaultPath;

            // Read an optional registry setting for the heartbeat send timer.  Values out of
            // range fall back to 60 seconds.  The registry override is used 
            // temporarily when we want to send a message over both channels to set legacy data on the server.
            // Intended as a temporary fix until the new session handshaking protocol is complete.
            string regkey = "SOFTWARE\\CTI\\EC1000";
            // OpenSubKey returns null when the key does not exist. Every registry step is then
            // skipped and the field initial values stay in force.
            RegistryKey myreg = Registry.LocalMachine.OpenSubKey(regkey);
            if (myreg != null)
            {
                // Get the TransmitPeriod value
                const string keyvalue = "TransmitPeriod";
                object oValue = myreg.GetValue(keyvalue);
                if (oValue != null)
                {
                    // A stored value replaces the period before the range check runs, so an
                    // out-of-range registry value is treated the same way as an out-of-range
                    // default.
                    HeartbeatPeriod = Convert.ToInt32(oValue);
                }
                // Accepted range is 1 to 65535 seconds.
                if (HeartbeatPeriod < 1 || HeartbeatPeriod > 65535)
                {
                    // Fallback for values outside 1 to 65535: a registry value of 0 or 70000
                    // becomes 60, while 120 is kept.
                    HeartbeatPeriod = 60;
                }
                Logging.Instance.Log(0, "\nHow often a HeartBeat package is sent to EC1000.\n TransmitPeriod (in seconds)= " + HeartbeatPeriod + "\n");

                // Get the Keepalive value
                regkey = "Keepalive";
                oValue = myreg.GetValue(regkey);
                if (oValue != null)
                {
                    // The stored value is converted to an unsigned number. Anything above 65535 is
                    // reset to 240 below, so 300 is kept and 100000 becomes 240.
                    KeepAliveRetryTime = Convert.ToUInt32(oValue);
                }
                if (KeepAliveRetryTime < 0 || KeepAliveRetryTime > 65535)
                {
                    KeepAliveRetryTime = 240;
                }
                Logging.Instance.Log(0, "How long to wait for an EC1000 HeartBeat Ack before Aborting connection.\n Keepalive (in seconds)= " + KeepAliveRetryTime + "\n");

                // Get the TransmitTimeout value
                regkey = "TransmitTimeout";
                oValue = myreg.GetValue(regkey);
                if (oValue != null)
                {
                    // The accepted range is 5 to 65535 seconds: a stored 3 becomes 240, and 30 is
                    // kept.
                    TransmitTimeout = Convert.ToUInt32(oValue);
                }
                if (TransmitTimeout < 5 || TransmitTimeout > 65535)
                {
                    TransmitTimeout = 240;
                }
                Logging.Instance.Log(0, "How long to wait for an EC1000 Ack before sending next Stream Data.\n TransmitTimeout (in seconds)= " + TransmitTimeout + "\n");

                // Get the LogXmlJobs value
                regkey = "DebugLogJobs";
                oValue = myreg.GetValue(regkey);
                if (oValue != null)
                {
                    bLogXmlJobs = (Convert.ToUInt32(oValue) == 0) ? false : true;
                }
                Logging.Instance.Log(0, "Do we log XML jobs to a file XmlJobs_date_time.log.\n flag = " + bLogXmlJobs + "\n");
                // Blank line before new EC1000 Comm connection detected
                Logging.Instance.Log(0, "\n");
            }


            // Default offset and scale parameters to identity.  These values are overridden by
            // loadUserConfigData().
            oMarkJumpParams.sJumpDelay = 0;
            // Delays and the variable-delay options start at zero or off, so no extra wait is
            // applied until a configuration overrides them.
            oMarkJumpParams.sMarkDelay = 0;
            oMarkJumpParams.bVariJumpDelayFlag = false;
            oMarkJumpParams.sVariJumpDelayLimit = 0;
            oMarkJumpParams.sVariJumpDelay = 0;
            oMarkJumpParams.sPolyDelay = 0;
            oMarkJumpParams.bVariPolyDelayFlag = false;
            oMarkJumpParams.Units = 0;
            oMarkJumpParams.dXYCalFactor = 1;
            oMarkJumpParams.dZCalFactor = 1;

            // originX 
            oMarkJumpParams.dOriginX = 0;

            // originY 
            oMarkJumpParams.dOriginY = 0;

            // originZ 
            oMarkJumpParams.dOriginZ = 0;

            // markStepTime
            oMarkJumpParams.MarkStepTime = 10;

            // jumpStepTime
            oMarkJumpParams.JumpStepTime = 10;

            // maxUpdateInterval
            oMarkJumpParams.MaxUpdateInterval = 100;

            // maxSpeedError
            oMarkJumpParams.MaxSpeedError = 20;

            // dfMotfCalFactor
            oMarkJumpParams.dfMotfCalFactor = 1;

            // dOffsetX
            oMarkJumpParams.dOffsetX = 0;

            // dOffsetY
            oMarkJumpParams.dOffsetY = 0;

            // dOffsetZ
            oMarkJumpParams.dOffsetZ = 0;
            // Diagonal entries 11 and 22 set to 1, with cross terms 12 and 21 set to 0, form a 2x2
            // identity matrix.
            oMarkJumpParams.dfMatrix11 = 1;
            oMarkJumpParams.dfMatrix12 = 0;
            oMarkJumpParams.dfMatrix21 = 0;
            oMarkJumpParams.dfMatrix22 = 1;

        }

        #endregion // Initialization

        #region Notifications

        /// <summary>
        /// Closes each stream before its TcpClient and nulls every field. A second call, and any
        /// send made afterwards, therefore finds nothing open, and sends get Error_NotConnected. It
        /// does not clear m_bSessionActive or the remote address; internalLogoutSession clears
        /// those itself. Login failure paths call it to release whatever was already created.
        /// </summary>
        public void Dispose()
        {
            // Shut stream network objects
            if (tcpDataStream != null)
            {
                tcpDataStream.Close();
                tcpDataStream = null;
            }
            if (tcpDataChannel != null)
            {
                tcpDataChannel.Close();
                tcpDataChannel = null;
            }
            if (tcpPriorityStream != null)
            {
                tcpPriorityStream.Close();
                tcpPriorityStream = null;
            }
            if (tcpPriorityChannel != null)
            {
                tcpPriorityChannel.Close();
                tcpPriorityChannel = null;
            }
            // Stop guardian threads
            if (m_oEventThread != null)
            {
                // The event and keep-alive threads are stopped after the sockets close. Nulling
                // them lets the next login create fresh threads, because login builds a thread
                // only when its field is null.
                m_oEventThread.StopThread();
                m_oEventThread = null;
            }
            if (m_oAliveThread != null)
            {
                m_oAliveThread.StopThread();
                m_oAliveThread = null;
            }
        }

        public event MessageEventHandler OnMessageEvent
        {
            // Synchronized accessors take the monitor of this instance, the same monitor
            // SendStreamRefCount locks, so concurrent subscribe and unsubscribe calls cannot lose
            // a handler while the delegate is being combined.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.onMessageEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.onMessageEvent -= value;
            }
        }
        public event ConnectionEventHandler OnConnectionEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.onConnectionEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.onConnectionEvent -= value;
            }
        }
        public event DataEventHandler OnDataEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.onDataEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.onDataEvent -= value;
            }
        }

        #endregion

        #region ILECSession Properties
        /// <summary>
        /// Read only when login builds the keep-alive thread. A change made later takes effect at
        /// the next login, not in the running monitor.
        /// </summary>
        public uint KeepAliveRetryTime
        {
            get { return (heartbeatRetry); }
            set { heartbeatRetry = value; }
        }
        /// <summary>
        /// Heartbeat interval in seconds, handed to the keep-alive thread at login in the same way
        /// as KeepAliveRetryTime.
        /// </summary>
        public int HeartbeatPeriod
        {
            get { return (heartbeatPeriod); }
            set { heartbeatPeriod = value; }
        }
        /// <summary>
        /// Used as the timeout by every stream and priority overload that omits one, and so it
        /// bounds how long Invoke waits for those workers.
        /// </summary>
        public uint TransmitTimeout
        {
            get { return (transmitTimeout); }
            set { transmitTimeout = value; }
        }
        public string LocalIPAddress
        {
            get { return (localIPAddress); }
            set { localIPAddress = value; }
        }
        public string RemoteIPAddress
        {
            get { return (remoteIPAddress); }
            set { remoteIPAddress = value; }
        }
        public int RemoteIPPort
        {
            get { return (remoteIPPort); }
            set { remoteIPPort = value; }
        }
        /// <summary>
        /// True from the moment the priority stream opens during login until internalLogoutSession
        /// clears it. A failed data-channel connect after that point logs out again through this
        /// flag.
        /// </summary>
        public bool SessionActive
        {
            get { return (m_bSessionActive); }
        }

        /// <summary>
        /// Default remote name used by internalSendBinaryData when a LocalJobData or
        /// LocalScriptJobData save has no storage name.
        /// </summary>
        public string JobFile
        {
            get { return (m_strJobFile); }
        }
        /// <summary>
        /// Builds XML from the cached flash listing without contacting the server. With cached
        /// items a.job and b.job the result is &lt;LECFlashJobList&gt;&lt;LEC jobname="a.job"
        /// /&gt;&lt;LEC jobname="b.job" /&gt;&lt;/LECFlashJobList&gt;, because Path.GetFileName
        /// drops any folder part. An empty cache gives a self-closed root element, and no XML
        /// declaration is written.
        /// </summary>
        public string LecFlashJobList
        {
            get
            {
                StringWriter swFile = new StringWriter();
                XmlTextWriter xtwFile = new XmlTextWriter(swFile);
                xtwFile.WriteStartElement(null, "LECFlashJobList", null);
                foreach (FileItem fItem in flashJobFileItemList)
                {
                    xtwFile.WriteStartElement(null, "LEC", null);
                    xtwFile.WriteAttributeString(null, "jobname", null, Path.GetFileName(fItem.FileTitle));
                    xtwFile.WriteEndElement();
                }
                xtwFile.WriteEndElement();
                return swFile.ToString();
            }
        }
        /// <summary>
        /// Same as LecFlashJobList, but built over the USB snapshot with a LECUSBJobList root
        /// element.
        /// </summary>
        public string LecUSBJobList
        {
            get
            {
                StringWriter swFile = new StringWriter();
                XmlTextWriter xtwFile = new XmlTextWriter(swFile);
                xtwFile.WriteStartElement(null, "LECUSBJobList", null);
                foreach (FileItem fItem in usbJobFileItemList)
                {
                    xtwFile.WriteStartElement(null, "LEC", null);
                    xtwFile.WriteAttributeString(null, "jobname", null, Path.GetFileName(fItem.FileTitle));
                    xtwFile.WriteEndElement();
                }
                xtwFile.WriteEndElement();
                return swFile.ToString();
            }
        }

        private bool WaitForAbort
        {
            set { m_bWaitForAbort = value; }
            get { return (m_bWaitForAbort); }
        }
        #endregion // ILECSession Properties

        #region Session Management

        public uint loginSession(string localAddress, string remoteAddress, int remotePortNumber, uint puiTimeout)
        {
            // Forwards with an empty username and password.
            return loginSession(localAddress, remoteAddress, remotePortNumber, "", "", puiTimeout);
        }

        // IP accepted as localAddress and remoteAddress.  
        // Ex. loginSession("0.0.0.0", "192.168.0.1", 14443, "", "", 0)
        public uint loginSession(string		localAddress,
                                     string		remoteAddress,
                                     int		remotePortNumber,
                                     string		pstrUsername,
                                     string		pstrPassword,
                                     uint		puiTimeout)
        {
            try
            {
                // Invoke pattern shared by the public wrappers. Element 0 is the event the worker
                // sets, the following elements are the arguments in the order the worker unpacks
                // them, and the worker appends its status so that it ends up last. Timeout becomes
                // Error_Timeout even if the worker finishes later. InvokeFailed means the worker
                // never started, so the internal method then runs here on the caller's thread.
                ManualResetEvent oMREvent = new ManualResetEvent(false);
                ArrayList arlArgs = new ArrayList();

                arlArgs.Add(oMREvent);
                arlArgs.Add(localAddress);
                arlArgs.Add(remoteAddress);
                arlArgs.Add(remotePortNumber);
                arlArgs.Add(pstrUsername);
                arlArgs.Add(pstrPassword);
                arlArgs.Add(puiTimeout);

                // A timeout of 0 lets Invoke wait for the login without limit.
                InvokeState invokeState = Invoke(new ThreadStart(InvokeLoginSession), arlArgs, oMREvent, puiTimeout);
                if (invokeState == InvokeState.Timeout)
                    return (Error_Timeout);
                else if (invokeState == InvokeState.InvokeFailed)
                    return (internalLoginSession(localAddress, remoteAddress, remotePortNumber, pstrUsername, pstrPassword, puiTimeout));

                // The status is at index 7: the event and six arguments occupy 0 to 6, and
                // InvokeLoginSession appends the status after them.
                return ((uint)arlArgs[arlArgs.Count - 1]);
            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.LoginSession() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;

            }
        }

        private void InvokeLoginSession()
        {
            // The key is this thread's hash code. It equals the poWorker.GetHashCode() used by
            // Invoke because both refer to the same Thread object. Invoke stores the entry before
            // Start, so it is present when the worker looks it up.
            ArrayList arlArgs = m_lstParameters[System.Threading.Thread.CurrentThread.GetHashCode()] as ArrayList;

            ManualResetEvent oMREvent = (ManualResetEvent)arlArgs[0];
            string localAddress = (string)arlArgs[1];
            string remoteAddress = (string)arlArgs[2];
            int remotePortNumber = (int)arlArgs[3];
            string pstrUsername = (string)arlArgs[4];
            string pstrPassword = (string)arlArgs[5];
            uint puiTimeout = (uint)arlArgs[6];

            uint uiStatus = internalLoginSession(localAddress, remoteAddress, remotePortNumber,
                                                 pstrUsername, pstrPassword, puiTimeout);

            arlArgs.Add(uiStatus);
            // Setting the event last guarantees the status is already in the list when Invoke's
            // wait returns.
            oMREvent.Set();
        }


        private bool m_bSessionActive = false;

        // Reminder - cannot simply call logoutNetworkSession( ) because that will
        //  delete and clean up portions of the main class such as the data ports.
        private uint internalLoginSession(string	localAddress,
                                     string		remoteAddress,
                                     int		remotePortNumber,
                                     string		pstrUsername,
                                     string		pstrPassword,
                                     uint		puiTimeout)
        {
            try
            {
                // Stored first, before the old session is logged out, because the TCP endpoints
                // below and TryConnect read the localIPAddress field rather than this argument.
                LocalIPAddress = localAddress;

                // If session currently active, silently logout of it.
                if (m_bSessionActive)
                {
                    // logoutSession goes through Invoke again, so it runs on another worker with
                    // its own timeout while this worker waits for it.
                    logoutSession(puiTimeout);
                }

                // Cleared so that a pending abort from the previous session does not make the new
                // session's sends return Error_Aborting.
                WaitForAbort = false;

                // Get the destination network address
                string strAddress = remoteAddress.Length > 0 ? remoteAddress : RemoteIPAddress;
                int iPort = remotePortNumber > 0 ? remotePortNumber : RemoteIPPort;

                // Declared here so that when UI connection later occurs that retries 
                // the broadcast there are repeat calls and status updates.
                SysInfoData poSysInfo = null;

                // Try to connect to a server and return available addresses/names
                int iBroadcastHandle = 0;

                // Attach to existing Broadcast object
                // this will only connect if the broadcast object has "listening" attached 
                // indicated by no errors on the connect.
                uint uiBroadcastStatus = Broadcast.Instance.clientAttachBroadcast("224.168.100.2", localAddress, 11000, out iBroadcastHandle);

                bool bShouldDetachBroadcast = true;
                if (uiBroadcastStatus > 0)	// Broadcast was not setup, it does not exist
                {
                    bShouldDetachBroadcast = false;
                }


                // System information is looked up here only when the broadcast is attached and an
                // address is known.
                if (bShouldDetachBroadcast && strAddress.Length > 0)
                {
                    BaseConfig poData = null;
                    // A zero return means the server at strAddress answered with its system
                    // information. The address is then replaced by the one the server reports, and
                    // the server's FPGA firmware version is stored in the static
                    // AtJob.FPGAFirmwareVersion.
                    if (Broadcast.Instance.getBroadcastData(iBroadcastHandle,
                        strAddress,
                        (int)AtConfigID.SysInfoConfigID,
                        out poData) == 0)
                    {
                        poSysInfo = poData as SysInfoData;
                        strAddress = poSysInfo.Address.ToString();

                        AtJob.FPGAFirmwareVersion = poSysInfo.FPGAFirmwareVersion;

                        // Check the server state, lets/require/demand the device!
                        if (poSysInfo.StateCode != (uint)ServerState.Operational)
                        {
                            if (bShouldDetachBroadcast)
                            {
                                Broadcast.Instance.clientDetachBroadcast(iBroadcastHandle);
                            }

                            uint uiStatusCode = 0;
                            // Maps the server state to a status. Occupied gives Error_RemoteAccess
                            // (28), and LuaScript or Busy gives Error_LocalAccess (14). The
                            // diagnostic, suspended, e-stop, interlock and hardware-failure states
                            // give Error_NotAvailable (17). NonOperationalError and
                            // InvalidHardwareConfig give Error_StateError (29), and
                            // FirmwareNeedsUpdate gives Error_NotFound (30).
                            switch (poSysInfo.StateCode)
                            {
                                case (uint)ServerState.Occupied:
                                    uiStatusCode = Error_RemoteAccess;
                                    break;
                                case (uint)ServerState.LuaScript:
                                case (uint)ServerState.Busy:
                                    uiStatusCode = Error_LocalAccess;
                                    break;

                                case (uint)ServerState.Diagnostics:
                                case (uint)ServerState.Suspended:
                                case (uint)ServerState.EStopPressed:
                                case (uint)ServerState.InterlocksOpen:
                                case (uint)ServerState.VectorHardwareFailure:
                                case (uint)ServerState.FPGAConfiguratinError:
                                    uiStatusCode = Error_NotAvailable;
                                    break;

                                case (uint)ServerState.NonOperationalError:
                                case (uint)ServerState.InvalidHardwareConfig:
                                    uiStatusCode = Error_StateError;
                                    break;

                                case (uint)ServerState.FirmwareNeedsUpdate:
                                    uiStatusCode = Error_NotFound;
                                    break;
                            }

                            return (uiStatusCode);
                        }
                    }
                }

                // Both the name and port number must be known.
                if (strAddress.Length == 0 || iPort == 0)
                {
                    // If interactive, prompt the user for a server to connect to.
                    if (!m_bInteractive)
                    {
                        if (bShouldDetachBroadcast)
                        {
                            Broadcast.Instance.clientDetachBroadcast(iBroadcastHandle);
                        }
                        // Else nothing we can do, bye
                        return (Error_InvalidParameter);
                    }
                }

                // Get a list of available servers and request user to select one.
                if (strAddress.Length == 0 || iPort == 0 || strUsername.Length == 0 || strPassword.Length == 0)
                {
                    ArrayList poHostNames = new ArrayList();
                    if (bShouldDetachBroadcast)
                    {
                        int iCount = 0;
                        Broadcast.Instance.getLECServerList(iBroadcastHandle, out iCount, out poHostNames);
                    }
                    // If opration was canceled, exit with Error_CancelByUser.
                    if (!PromptConnectComplete(ref strAddress, ref iPort, ref strUsername, ref strPassword, poHostNames))
                    {
                        if (bShouldDetachBroadcast)
                        {
                            Broadcast.Instance.clientDetachBroadcast(iBroadcastHandle);
                        }
                        return (Error_CancelByUser);
                    }


                    BaseConfig poData = null;
                    // System information is fetched at most once per login. If it is already
                    // known, only the address is refreshed from it.
                    if (poSysInfo == null)
                    {
                        if (Broadcast.Instance.getBroadcastData(iBroadcastHandle,
                            strAddress,
                            (int)AtConfigID.SysInfoConfigID,
                            out poData) == 0)
                        {
                            poSysInfo = poData as SysInfoData;
                            strAddress = poSysInfo.Address.ToString();
                        }
                    }
                    else
                    {
                        strAddress = poSysInfo.Address.ToString();
                    }
                }

                /* Now after broadcast and all other have been updated with our wonderful server information
                * We can go ahead to connect with our new "tcp" TCP/IP connection. First we create the
                * Priority Channel
                * */
                // Create local endpoint to bind to in case the PC has multiple NICs
                if (tcpPriorityChannel == null)
                {

                    try
                    {
                        // Port 0 in the local endpoint lets the system pick the local port, so
                        // only the interface is chosen here. The priority channel goes to iPort +
                        // 1: with port 14443, data uses 14443 and priority 14444, and the event
                        // and keep-alive threads use 14445 and 14446.
                        IPEndPoint addrLocalEndpoint;
                        if (localIPAddress == "0.0.0.0" || localIPAddress == "")
                        {
                            addrLocalEndpoint = new IPEndPoint(IPAddress.Any, 0);
                        }
                        else
                        {
                            addrLocalEndpoint = new IPEndPoint(IPAddress.Parse(localIPAddress), 0);
                        }


                        // Create the TCP Client and connect
                        tcpPriorityChannel = new TcpClient(addrLocalEndpoint);
                        tcpPriorityChannel.Connect(strAddress, iPort + 1);


                        // Linger is disabled, so Close returns at once and the system finishes
                        // sending in the background. The one-second value is ignored while the
                        // enabled flag is false.
                        LingerOption oLingerOption = new LingerOption(false, 1);
                        tcpPriorityChannel.LingerState = oLingerOption;

                    }
                    catch (Exception poException)
                    {
                        Logging.Instance.Log(0, "LecSession.LoginSession() - Error_Exception= \n" + poException.Message + "\n");
                        // A non-interactive failure releases whatever was created, detaches the
                        // broadcast and reports Error_CommunicationLink (2).
                        if (!m_bInteractive)
                        {
                            Dispose();
                            if (bShouldDetachBroadcast)
                            {
                                Broadcast.Instance.clientDetachBroadcast(iBroadcastHandle);
                            }

                            return Error_CommunicationLink;
                        }

                        // Get the set of known servers
                        ArrayList bsNames = new ArrayList();
                        if (bShouldDetachBroadcast)
                        {
                            int iCount = 0;
                            Broadcast.Instance.getLECServerList(iBroadcastHandle, out iCount, out bsNames);
                        }

                        // The retry prompt clears the credentials and, as shown, always continues.
                        // The system information and address are then refreshed from the
                        // broadcast.
                        if (!PromptConnectRetry(ref strAddress,
                            ref iPort,
                            ref strUsername,
                            ref strPassword,
                            bsNames))
                        {
                            Dispose();
                            if (bShouldDetachBroadcast)
                            {
                                Broadcast.Instance.clientDetachBroadcast(iBroadcastHandle);
                            }

                            return Error_CancelByUser;
                        }

                        BaseConfig poData = null;
                        if (poSysInfo == null)
                        {
                            if (Broadcast.Instance.getBroadcastData(iBroadcastHandle,
                                strAddress,
                                (int)AtConfigID.SysInfoConfigID,
                                out poData) == 0)
                            {
                                poSysInfo = poData as SysInfoData;
                                strAddress = poSysInfo.Address.ToString();
                            }
                        }
                        else
                        {
                            strAddress = poSysInfo.Address.ToString();
                        }
                    }
                }

                // GetStream throws when the client is not connected. The catch releases everything
                // and turns that into Error_CommunicationLink.
                if (tcpPriorityStream == null)
                {
                    try
                    {
                        // Open the priority channel client data stream
                        tcpPriorityStream = tcpPriorityChannel.GetStream();
                    }
                    catch
                    {
                        Dispose();
                        if (bShouldDetachBroadcast)
                        {
                            Broadcast.Instance.clientDetachBroadcast(iBroadcastHandle);
                        }

                        return Error_CommunicationLink;
                    }
                }

                // The session is marked active before the data channel exists. Each later failure
                // path can therefore call logoutSession, which acts only on an active session and
                // tries to send a Terminate abort over the priority channel that is already open.
                RemoteIPAddress = strAddress;
                RemoteIPPort = iPort;
                m_bSessionActive = true;

                // Create the TCP Stream Channel
                if (tcpDataChannel == null)
                {
                    try
                    {
                        IPEndPoint addrLocalEndpoint;
                        if (localIPAddress == "0.0.0.0" || localIPAddress == "")
                        {
                            addrLocalEndpoint = new IPEndPoint(IPAddress.Any, 0);
                        }
                        else
                        {
                            addrLocalEndpoint = new IPEndPoint(IPAddress.Parse(localIPAddress), 0);
                        }


                        // Create the TCP Client and connect
                        tcpDataChannel = new TcpClient(addrLocalEndpoint);
                        // The data channel connects to the port itself.
                        tcpDataChannel.Connect(strAddress, iPort);


                        LingerOption oLingerOption = new LingerOption(false, 1);
                        tcpDataChannel.LingerState = oLingerOption;

                    }
                    catch
                    {
                        // Logout disposes the channels itself; the following Dispose finds the
                        // fields already cleared when the logout got that far.
                        logoutSession(puiTimeout);
                        Dispose();
                        if (bShouldDetachBroadcast)
                        {
                            Broadcast.Instance.clientDetachBroadcast(iBroadcastHandle);
                        }

                        return Error_CommunicationLink;
                    }
                }

                if (tcpDataStream == null)
                {
                    try
                    {
                        // Open the Stream client data stream
                        tcpDataStream = tcpDataChannel.GetStream();
                    }
                    catch
                    {
                        logoutSession(puiTimeout);
                        Dispose();
                        if (bShouldDetachBroadcast)
                        {
                            Broadcast.Instance.clientDetachBroadcast(iBroadcastHandle);
                        }

                        return Error_CommunicationLink;
                    }
                }

                // Create the thread to listen for event notifications.
                if (m_oEventThread == null)
                {
                    // The event thread is created with the local address and port + 2. Both
                    // handlers are attached before StartThread so they are in place for its first
                    // notification.
                    m_oEventThread = new LECEventThread(LocalIPAddress, strAddress, iPort + 2);

                    // Register the event handler.
                    m_oEventThread.OnEventNotify += new LECEventThread.EventNotify(EventHandler_OnEventNotify);

                    // Register the data handler
                    m_oEventThread.OnDataNotify += new LECEventThread.DataNotify(EventHandler_OnDataNotify);

                    // A failed start drops the thread, logs out, releases the channels and reports
                    // Error_EventHandling (16).
                    if (!m_oEventThread.StartThread())
                    {
                        m_oEventThread = null;
                        // At this point should attempt a clean logoff of the server and exit.
                        logoutSession(puiTimeout);
                        Dispose();
                        if (bShouldDetachBroadcast)
                        {
                            Broadcast.Instance.clientDetachBroadcast(iBroadcastHandle);
                        }
                        return Error_EventHandling;
                    }
                }

                RemoteIPAddress = strAddress;
                RemoteIPPort = iPort;

                // Update the data path information from the system information structure
                if (poSysInfo == null)
                {
                    BaseConfig poData = null;
                    if (Broadcast.Instance.getBroadcastData(iBroadcastHandle,
                        strAddress,
                        (int)AtConfigID.SysInfoConfigID,
                        out poData) == 0)
                    {
                        poSysInfo = poData as SysInfoData;
                    }
                }

                // A PermStoragePath of Flash gives \Flash\LEC\Config and \Flash\LEC\Jobs. An empty
                // path, or no system information, gives \Disk\LEC\Config and \Disk\LEC\Jobs.
                if ((poSysInfo != null) && (poSysInfo.PermStoragePath.Length > 0))
                {
                    ConfigRemotePath = "\\" + poSysInfo.PermStoragePath + ConfigDefaultPath;
                    JobRemoteInternalPath = "\\" + poSysInfo.PermStoragePath + JobDefaultInternalPath;
                }
                else
                {
                    ConfigRemotePath = "\\Disk" + ConfigDefaultPath;
                    JobRemoteInternalPath = "\\Disk" + JobDefaultInternalPath;
                }

                // Create the thread to monitor keep-alive requests.
                if (m_oAliveThread == null)
                {
                    // Keep-alive thread on port + 3 with the current retry time and heartbeat
                    // period. If its RetryTime is 0 the thread is never started and the field
                    // stays null, so no connection loss is reported for this session.
                    m_oAliveThread = new LECAliveThread(LocalIPAddress, strAddress, iPort + 3,
                        KeepAliveRetryTime, HeartbeatPeriod);
                    if (m_oAliveThread.RetryTime > 0)
                    {
                        m_oAliveThread.OnConnectionNotify += new ConnectionNotify(this.AliveHandler_OnConnectionNotify);

                        if (!m_oAliveThread.StartThread())
                        {
                            // A failed start drops the thread and unwinds the login the same way
                            // as the event thread failure above.
                            m_oAliveThread = null;
                            // At this point should attempt a clean logoff of the server and exit.
                            logoutSession(puiTimeout);
                            Dispose();
                            if (bShouldDetachBroadcast)
                            {
                                Broadcast.Instance.clientDetachBroadcast(iBroadcastHandle);
                            }
                            return Error_EventHandling;
                        }
                    }
                    else
                        m_oAliveThread = null;
                }


                // The broadcast is detached on success as well; every exit after a successful
                // attach detaches it once.
                if (bShouldDetachBroadcast)
                {
                    Broadcast.Instance.clientDetachBroadcast(iBroadcastHandle);
                }
                return Success;
            }
            catch (Exception poException)
            {
                Logging.Instance.Log("LECSession.internalLoginSession() - Exception thrown = " + poException.ToString() + "\n");
                return Error_Exception;
            }
        }

        /// <summary>
        /// Logs the client out of the server.
        /// </summary>
        /// <param name="puiTimeout"></param>
        /// <returns></returns>
        public uint logoutSession(uint puiTimeout)
        {
            try
            {
                // Same Invoke pattern as loginSession with the timeout as the only argument; the
                // status lands at index 2.
                ManualResetEvent oMREvent = new ManualResetEvent(false);
                ArrayList arlArgs = new ArrayList();

                arlArgs.Add(oMREvent);
                arlArgs.Add(puiTimeout);

                InvokeState invokeState = Invoke(new ThreadStart(InvokeLogoutSession), arlArgs, oMREvent, puiTimeout);
                if (invokeState == InvokeState.Timeout)
                    return (Error_Timeout);
                else if (invokeState == InvokeState.InvokeFailed)
                    return (internalLogoutSession(puiTimeout));

                return ((uint)arlArgs[arlArgs.Count - 1]);
            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.LogoutSession() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;

            }
        }

        private void InvokeLogoutSession()
        {
            ArrayList arlArgs = m_lstParameters[System.Threading.Thread.CurrentThread.GetHashCode()] as ArrayList;

            ManualResetEvent oMREvent = (ManualResetEvent)arlArgs[0];
            uint puiTimeout = (uint)arlArgs[1];

            uint uiStatus = internalLogoutSession(puiTimeout);

            arlArgs.Add(uiStatus);
            oMREvent.Set();
        }

        /// <summary>
        /// Logs the client out of the server.
        /// </summary>
        /// <param name="puiTimeout"></param>
        /// <returns></returns>
        private uint internalLogoutSession(uint puiTimeout)
        {
            try
            {
                // Logging out an inactive session does nothing and reports Success, which makes
                // the repeated logout calls on login failure paths harmless.
                if (!m_bSessionActive)
                    return (Success);

                // Cleared first, so the Terminate abort below, whose reason is not Internal, is
                // sent without waiting for an ack or being repeated on the data channel.
                WaitForAbort = false;

                if ((tcpPriorityChannel != null) && (tcpPriorityStream != null))
                {
                    // Attempt to send an abort convert to string.

                    AtAbort poAbort = new AtAbort();
                    poAbort.Reason = AbortReason.Terminate;

                    // In the normal case, don't expect a return value.
                    sendPriorityData(poAbort, puiTimeout);
                }

                // The flag is cleared before Dispose, and then the remote address and port are
                // emptied. Later FTP calls therefore get an empty host, and loginSession cannot
                // fall back to the old target.
                m_bSessionActive = false;
                Dispose();
                RemoteIPAddress = "";
                RemoteIPPort = 0;
                return Success;
            }
            catch (Exception poException)
            {
                Logging.Instance.Log("LECSession.internalLogoutSession() - Exception thrown = " + poException.ToString() + "\n");
            }

            return Error_Exception;
        }

        #endregion // Session Management

        #region Data Management
        public uint copyJobData(int iTargetLocation, string pstrStorageName, uint puiTimeout)
        {
            // Invoke pattern with the target, name and timeout at indexes 1 to 3; the status lands
            // at index 4.
            ManualResetEvent oMREvent = new ManualResetEvent(false);
            ArrayList arlArgs = new ArrayList();

            arlArgs.Add(oMREvent);
            arlArgs.Add(iTargetLocation);
            arlArgs.Add(pstrStorageName);
            arlArgs.Add(puiTimeout);

            InvokeState invokeState = Invoke(new ThreadStart(InvokeCopyJobData), arlArgs, oMREvent, puiTimeout);
            if (invokeState == InvokeState.Timeout)
                return (Error_Timeout);
            else if (invokeState == InvokeState.InvokeFailed)
                return (internalCopyJobData(iTargetLocation, pstrStorageName, puiTimeout));

            return ((uint)arlArgs[arlArgs.Count - 1]);
        }

        private void InvokeCopyJobData()
        {
            ArrayList arlArgs = m_lstParameters[System.Threading.Thread.CurrentThread.GetHashCode()] as ArrayList;

            ManualResetEvent oMREvent = (ManualResetEvent)arlArgs[0];
            int iTargetLocation = (int)arlArgs[1];
            string pstrStorageName = (string)arlArgs[2];
            uint puiTimeout = (uint)arlArgs[3];

            uint uiStatus = internalCopyJobData(iTargetLocation, pstrStorageName, puiTimeout);

            arlArgs.Add(uiStatus);
            oMREvent.Set();
        }

        /// <summary>
        /// Uploads a local file under its own file name into the folder for iTargetLocation,
        /// overwriting any existing copy: C:\jobs\a.wlb with JobFlash becomes a.wlb in the internal
        /// job folder. A Drive target (0) has no remote folder, so MoveFile returns
        /// Error_PathNotFound.
        /// </summary>
        private uint internalCopyJobData(int iTargetLocation, string strLocalFile, uint puiTimeout)
        {
            Logging.Instance.Log(Logging.LogLevel.Debug, "LECSession.copyJobData () called.\n");
            try
            {
                if (WaitForAbort)
                    return Error_Aborting;

                string fileTitle = Path.GetFileName(strLocalFile);

                // Call MoveFile( ) which will handle locking and FTP

                return MoveFile(strLocalFile, fileTitle, iTargetLocation, false, true);
            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.copyJobData () - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;
            }
        }

        /// <summary>
        /// Reads the whole file before looking at its name, then picks the opcode from the
        /// case-sensitive suffix: .wlb sends JobData, .job or .psl sends LoopJobData, and .lsj
        /// sends the script opcode. Any other name, including .WLB, returns Error_DataNotFound (11)
        /// without sending. The bytes go through sendStreamData, which wraps them and writes them
        /// on the data channel.
        /// </summary>
        public uint sendJobData(string pstrStorageName, uint puiTimeout)
        {
            FileStream poFileStream = new FileStream(pstrStorageName,
                                                     FileMode.Open,
                                                     FileAccess.Read
                                                     );
            BinaryReader poByteReader = new BinaryReader(poFileStream);

            // Read the entire file and store it in an array of bytes.
            byte[] abyteJobData = poByteReader.ReadBytes((int)poFileStream.Length);

            poByteReader.Close();
            poFileStream.Close();

            if (pstrStorageName.EndsWith(".wlb"))
            {
                return (sendStreamData((uint)AtDataOpCodes.JobData, abyteJobData, puiTimeout));
            }
            else if (pstrStorageName.EndsWith(".job") || pstrStorageName.EndsWith(".psl"))
            {
                return (sendStreamData((uint)AtDataOpCodes.LoopJobData, abyteJobData, puiTimeout));
            }
            else if (pstrStorageName.EndsWith(".lsj"))
            {
                return (sendStreamData(ScriptJobDataOpCode, abyteJobData, puiTimeout));
            }

            return Error_DataNotFound;
        }

        /// <summary>
        /// A null storage name makes internalSendFixedData store the data under the type's default
        /// file name.
        /// </summary>
        public uint sendFixedData(BaseConfig poData, uint puiTimeout)
        {
            if (WaitForAbort)
                return Error_Aborting;

            return sendFixedData(poData, null, puiTimeout);
        }

        public uint sendFixedData(BaseConfig poData, string pstrStorageName, uint puiTimeout)
        {
            if (WaitForAbort)
                return Error_Aborting;

            // The object is serialized with ToXML, and both the object and its XML go to the
            // worker. The object supplies the default file name, and the XML is what gets stored.
            return sendFixedData(poData, poData.ToXML(), pstrStorageName, true, puiTimeout);
        }

        public uint sendFixedData(string pstrData, uint puiTimeout)
        {
            if (WaitForAbort)
                return Error_Aborting;

            return sendFixedData(pstrData, null, puiTimeout);
        }

		public uint sendFixedDataBridge(string pstrData, string pstrStorageName, uint puiTimeout)
		{
             return sendFixedData(pstrData, pstrStorageName, puiTimeout);
    
        }


        public uint sendFixedData(string pstrData, string pstrStorageName, uint puiTimeout)
	   {
            try
			{
              // Forwards with transforms requested. An exception thrown while identifying the data
              // is logged here and reported as Error_Exception.
              return sendFixedData(pstrData, pstrStorageName, true, puiTimeout);
			}
            catch (Exception poException)
            {
				Logging.Instance.Log(0, "LecSession.sendFixedData() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;
            }
	   }

        // Handles all data types except for pre-segmented AtJob position.
        // Also, store the file on the server at the path/filename provided. If empty (null),
        // the data is simply sent to the server (after any transforms).
        public uint sendFixedData(string pstrData, string pstrStorageName, bool pbApplyTransforms, uint puiTimeout)
        {
            if (WaitForAbort)
                return Error_Aborting;

            // First sort out the data type from the raw data.
            BaseConfig poData = IdentifyReader.IdentifyConfigurationData(pstrData);

            if (poData == null)
            {
                // Indicate an event error and return error.
                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Unrecognized Data Type in sendFixedData()");
                return Error_DataUnknown;
            }

            return sendFixedData(poData, pstrData, pstrStorageName, pbApplyTransforms, puiTimeout);
        }


        private uint sendFixedData(BaseConfig poData, string pstrData, string pstrStorageName, bool pbApplyTransforms, uint puiTimeout)
        {
            // Invoke pattern with five arguments at indexes 1 to 5; the status lands at index 6.
            ManualResetEvent oMREvent = new ManualResetEvent(false);
            ArrayList arlArgs = new ArrayList();

            arlArgs.Add(oMREvent);
            arlArgs.Add(poData);
            arlArgs.Add(pstrData);
            arlArgs.Add(pstrStorageName);
            arlArgs.Add(pbApplyTransforms);
            arlArgs.Add(puiTimeout);

            InvokeState invokeState = Invoke(new ThreadStart(InvokeSendFixedData), arlArgs, oMREvent, puiTimeout);
            if (invokeState == InvokeState.Timeout)
                return (Error_Timeout);
            else if (invokeState == InvokeState.InvokeFailed)
                return (internalSendFixedData(poData, pstrData, pstrStorageName, pbApplyTransforms, puiTimeout));

            return ((uint)arlArgs[arlArgs.Count - 1]);
        }

        private void InvokeSendFixedData()
        {
            ArrayList arlArgs = m_lstParameters[System.Threading.Thread.CurrentThread.GetHashCode()] as ArrayList;

            ManualResetEvent oMREvent = (ManualResetEvent)arlArgs[0];
            BaseConfig poData = (BaseConfig)arlArgs[1];
            string pstrData = (string)arlArgs[2];
            string pstrStorageName = (string)arlArgs[3];
            bool pbApplyTransforms = (bool)arlArgs[4];
            uint puiTimeout = (uint)arlArgs[5];

            uint uiStatus = internalSendFixedData(poData, pstrData, pstrStorageName, pbApplyTransforms, puiTimeout);

            arlArgs.Add(uiStatus);
            oMREvent.Set();
        }

        /// <summary>
        /// Stores configuration XML on the server. It chooses the remote name, rewrites the XML
        /// indented into a temp file, uploads the file to the config folder with overwrite set,
        /// deletes the temp file, and then sends the Update priority message described below.
        /// </summary>
        private uint internalSendFixedData(BaseConfig poData, string pstrData, string pstrStorageName, bool pbApplyTransforms, uint puiTimeout)
        {
            try
            {
                if (WaitForAbort)
                    return Error_Aborting;

                string strFile = null;

                if (pstrStorageName == null)
                {
                    // store the fixed data to the config directory with the default file name
                    strFile = "LEC" + poData.DefaultFileName;
                    if (strFile == null || strFile.Length == 0)
                    {
                        return Error_DataUnknown;
                    }
                }
                else
                {
                    // store the fixed data to the file provided; here we rename the file to match the config type
                    strFile = Path.GetFileNameWithoutExtension(pstrStorageName) + ".xml";
                }

                // GetTempFileName creates an empty file. The StreamWriter below opens it with
                // append set to false, so the file is overwritten.
                string strTempFile = Path.GetTempFileName();

                // Reformat the xml before storing it.
                XmlDocument xmlDoc = new XmlDocument();
                // With no resolver, external DTDs and entities referenced by the XML are not
                // fetched while loading. LoadXml throws on malformed input, and the catch turns
                // that into Error_Exception.
                xmlDoc.XmlResolver = null;
                xmlDoc.LoadXml(pstrData);
                StringBuilder sb = new StringBuilder();
                StringWriter swFile = new StringWriter(sb);
                XmlTextWriter xtwFile = null;


                try
                {
                    xtwFile = new XmlTextWriter(swFile);
                    // Indented output goes to a StringBuilder first and is then written to the
                    // temp file as UTF-16 (Encoding.Unicode).
                    xtwFile.Formatting = Formatting.Indented;
                    xmlDoc.WriteTo(xtwFile);

                }
                finally
                {
                    if (xtwFile != null)
                    {
                        xtwFile.Close();
                    }
                }

                StreamWriter tw = new StreamWriter(strTempFile, false, Encoding.Unicode);
                if (tw == null)
                {
                    return Error_LocalAccess;
                }

                tw.Write(sb.ToString());
                tw.Flush();
                tw.Close();


                /*Config structure
                 * Save to server with Store command FTP option */

                // Call MoveFile( ) which will handle locking and FTP
                uint uiReturn = MoveFile(strTempFile, strFile,
                    (int)FileDestination.Config, false, true);
                // Note FileDest value of 4 corresponds to the Config directory

                // Clean up local file
                System.IO.File.Delete(strTempFile);

                // Load the saved data to the server
                if (uiReturn == Success)
                {
                    // The Update message lists the stored file name and is sent as raw priority
                    // bytes, so it never waits for an ack.
                    AtUpdate poUpdate = new AtUpdate();
                    poUpdate.Add(strFile);
                    // The Update message is sent only after a successful upload, and its status is
                    // returned.
                    uiReturn = sendPriorityData(poUpdate.ToBytes(), puiTimeout);
                }
                return (uiReturn);
            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.sendFixedData() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;
            }
        }

        /// <summary>
        /// Converts a rev 2.0 job one position at a time. AtJob.FromXML reads the next position
        /// from the shared reader and updates iPositionCount, each position's bytes are appended to
        /// byteDataTotal, and the first two bytes of each position give its opcode. The loop stops
        /// after the position that leaves the count at -1, or before appending anything when the
        /// count is -2. Both flags start false and, once set by any position, stay set.
        /// </summary>
        private uint getJobSegmentData(string pstrData, ref byte[] byteDataTotal, ref bool bNotSegment, ref bool bJob)
        {
            AtJob poData = new AtJob(this);
            byte[] byteData = null, byteDataBefore = null;
            int iPositionCount = -1;
            ushort uiOpCode = 0;
            bJob = false;
            bNotSegment = false;

            StringReader srRead = new StringReader(pstrData);
            XmlTextReader xtrRead = new XmlTextReader(srRead);
            xtrRead.XmlResolver = null;

            // Loop 1x for each position in the job
            do
            {
                // Data cleanup
                poData.Clear();
                // A parse failure is reported through the event thread and returned as
                // Error_DataUnknown; bytes already collected stay in byteDataTotal.
                if (!poData.FromXML(ref xtrRead, ref iPositionCount, out strErrorMsg))
                {
                    // Indicate an event error and return error.
                    m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: sendStreamData() " + strErrorMsg);
                    return Error_DataUnknown;
                }

                if (iPositionCount == -2)
                    break;

                // Concatenate the byte array into a single array.
                if (byteDataTotal == null)
                {
                    byteDataTotal = poData.ToBytes();
                    uiOpCode = byteDataTotal[1];
                    // The opcode is little-endian: first bytes 0x12 and 0x11 give 0x1112.
                    uiOpCode = (ushort)(byteDataTotal[0] + (uiOpCode << 8));
                }
                else
                {
                    // Each later position reallocates the total: 10 collected bytes plus a 6-byte
                    // position give a 16-byte array with the new bytes starting at offset 10.
                    byteDataBefore = byteDataTotal;
                    byteData = poData.ToBytes();
                    byteDataTotal = new byte[byteDataBefore.Length + byteData.Length];
                    Buffer.BlockCopy(byteDataBefore, 0, byteDataTotal, 0, byteDataBefore.Length);
                    Buffer.BlockCopy(byteData, 0, byteDataTotal, byteDataBefore.Length, byteData.Length);
                    uiOpCode = byteData[1];
                    uiOpCode = (ushort)(byteData[0] + (uiOpCode << 8));
                }

                // Determine the type of primitives.
                if ((uint)AtDataOpCodes.StreamSpecialSegment == uiOpCode ||
                    (uint)AtDataOpCodes.StreamSpecialSegmentEnd == uiOpCode ||
                    (uint)AtDataOpCodes.StreamSegment != uiOpCode)
                {
                    // In effect, bJob becomes true for any opcode other than StreamSegment,
                    // because the last test also covers the two special-segment opcodes whenever
                    // their values differ from StreamSegment.
                    bJob = true;
                }

                // Determine if the users wants the Job opcodes or a zero'd opcode.
                if ((uint)AtDataOpCodes.StreamSegment != uiOpCode &&
                    (uint)AtDataOpCodes.StreamSpecialSegmentEnd != uiOpCode &&
                    (uint)AtDataOpCodes.StreamSpecialSegment != uiOpCode)
                {
                    // Set by a position whose opcode is none of the three segment opcodes.
                    // saveJobData uses bJob to choose .job over .psl, and sendStreamData2 uses
                    // bNotSegment to choose JobData over LoopJobData.
                    bNotSegment = true;
                }

            } while (iPositionCount != -1);

            srRead.Close();
            xtrRead.Close();
            return Success;
        }

        // Saves job data on the LEC Server.  Input data must be an XML string and
        //  contain a valid Job tag.  If the no file name is pstrStorageName is input,
        //  then the default name (by extension) will be applied.
        public uint saveJobData(int targetLocation, string pstrStorageName, string pstrJobData, uint puiAccessType, uint puiTimeout)
        {
            try
            {
                // Invoke pattern with five arguments at indexes 1 to 5; the status lands at index
                // 6.
                ManualResetEvent oMREvent = new ManualResetEvent(false);
                ArrayList arlArgs = new ArrayList();

                arlArgs.Add(oMREvent);
                arlArgs.Add(targetLocation);
                arlArgs.Add(pstrStorageName);
                arlArgs.Add(pstrJobData);
                arlArgs.Add(puiAccessType);
                arlArgs.Add(puiTimeout);

                InvokeState invokeState = Invoke(new ThreadStart(InvokeSaveJobData), arlArgs, oMREvent, puiTimeout);
                if (invokeState == InvokeState.Timeout)
                    return (Error_Timeout);
                else if (invokeState == InvokeState.InvokeFailed)
                    return (internalSaveJobData(targetLocation, pstrStorageName, pstrJobData, puiAccessType, puiTimeout));

                return ((uint)arlArgs[arlArgs.Count - 1]);
            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.saveJobData() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;

            }
        }

        private void InvokeSaveJobData()
        {
            ArrayList arlArgs = m_lstParameters[System.Threading.Thread.CurrentThread.GetHashCode()] as ArrayList;

            ManualResetEvent oMREvent = (ManualResetEvent)arlArgs[0];
            int targetLocation = (int)arlArgs[1];
            string pstrStorageName = (string)arlArgs[2];
            string pstrJobData = (string)arlArgs[3];
            uint puiAccessType = (uint)arlArgs[4];
            uint puiTimeout = (uint)arlArgs[5];

            uint uiStatus = internalSaveJobData(targetLocation, pstrStorageName, pstrJobData, puiAccessType, puiTimeout);

            arlArgs.Add(uiStatus);
            oMREvent.Set();
        }


        /// <summary>
        /// Reads the XML up to the first Data element with a non-empty type and dispatches on it.
        /// JobData or LoopJobData at rev 1.0 is encoded by AtJob and saved as LocalJobData with a
        /// .wlb name. JobData at rev 2.0 is segmented and saved as LocalJobData2. ScriptJobData has
        /// its base64 script decoded and saved as LocalScriptJobData. Other types, LoopJobData at
        /// rev 2.0, and XML without a Data element end in Error_DataUnknown with an event-thread
        /// error.
        /// </summary>
        private uint internalSaveJobData(int targetLocation, string pstrStorageName, string pstrJobData, uint puiAccessType, uint puiTimeout)
        {
            try
            {
                if (WaitForAbort)
                    return Error_Aborting;

                StringReader srRead = new StringReader(pstrJobData);
                XmlTextReader xtrRead = new XmlTextReader(srRead);
                xtrRead.XmlResolver = null;
                byte[] byteData = null;

                while (xtrRead.Read())
                {
                    // If element node...
                    if (xtrRead.NodeType == XmlNodeType.Element)
                    {
                        if (xtrRead.Name == "Data")
                        {
                            string strType = xtrRead.GetAttribute("type");
                            string strRevision = xtrRead.GetAttribute("rev");

                            if (strType.Length > 0)
                            {
                                if (strType.CompareTo("JobData") == 0 || strType.CompareTo("LoopJobData") == 0)
                                {
                                    // Get the first version, then check the new version.
                                    if (strRevision.CompareTo("1.0") == 0)
                                    {
                                        AtJob poData = new AtJob(this);

                                        // Send to server and convert to opcodes
                                        if (!poData.FromXML(pstrJobData, out strErrorMsg))
                                        {
                                            m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: saveJobData( ) " + strErrorMsg);
                                            return Error_DataUnknown;
                                        }
                                        byteData = poData.ToBytes();
                                        return (sendBinaryData((int)DataType.LocalJobData, targetLocation,
                                            byteData, pstrStorageName, true, puiTimeout, true));
                                    }
                                }

                                // Rev 2.0 goes through getJobSegmentData, which resets both flags;
                                // a true bJob saves the file as .job and a false one as .psl.
                                if (strType.CompareTo("JobData") == 0 && strRevision.CompareTo("2.0") == 0)
                                {
                                    bool bJob = false;
                                    bool bNotSegment = true;
                                    byteData = null;

                                    uint uiStatus = getJobSegmentData(pstrJobData, ref byteData, ref bNotSegment, ref bJob);

                                    if (uiStatus != Success)
                                        return (uiStatus);

                                    return (sendBinaryData((int)DataType.LocalJobData2, targetLocation,
                                        byteData, pstrStorageName, true, puiTimeout, bJob));
                                }

                                if (strType.CompareTo("ScriptJobData") == 0)
                                {
                                    bool bJob = true;
                                    Dictionary<int, List<byte[]>> jobStreamingData = new Dictionary<int, List<byte[]>>();

                                    // Only the decoded ScriptData bytes are saved, always with
                                    // bJob true.
                                    byte[] scriptData = ParseScriptJobDataXml(pstrJobData, jobStreamingData);

                                    return (sendBinaryData((int)DataType.LocalScriptJobData, targetLocation,
                                        scriptData, pstrStorageName, true, puiTimeout, bJob));
                                }


                                // Indicate an event error and return error.
                                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: saveJobData() Unrecognized data type: " + strType);
                                return Error_DataUnknown;
                            }
                        }

                    }
                }

                // Indicate an event error and return error.
                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Unrecognized file format in saveJobData( ). ");
                return Error_DataUnknown;

            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.saveJobData() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;
            }
        }

        private uint sendBinaryData(int piDataType, BaseConfig poData, uint puiTimeout)
        {
            // Saves to the internal job folder with an empty name, so the file name falls back to
            // the data type's default, with overwrite and the .job flag set.
            return (sendBinaryData(piDataType, (int)FileDestination.JobFlash,
                poData.ToBytes(), "", true, puiTimeout, true));
        }

        /// <summary>
        /// Store a fixed data file on the internal flash system for later Job processing.
        /// </summary>
        /// <param name="piDataType">The data type.</param>
        /// <param name="fileDestination">Destination flash system.</param>
        /// <param name="poData">BaseConfig ojbect cast as a ByteData.</param>
        /// <param name="pstrStorageName">Storage path</param>
        /// <param name="pbOverwrite">True to overwrite data.</param>
        /// <param name="puiTimeout">Timeout value.</param>
        /// <returns>0 on success.</returns>
        public uint sendBinaryData(
            int piDataType,
            int fileDestination,
            BaseConfig poData,
            string pstrStorageName,
            bool pbOverwrite,
            uint puiTimeout)
        {
            // Serializes the object and saves it with the .job extension flag set.
            return (sendBinaryData(piDataType, fileDestination,
                poData.ToBytes(), pstrStorageName, pbOverwrite, puiTimeout, true));
        }

        private uint sendBinaryData(int piDataType, byte[] pbyteData, uint puiTimeout)
        {
            return (sendBinaryData(piDataType, (int)FileDestination.JobFlash,
                pbyteData, "", true, puiTimeout, true));
        }

        /// <summary>
        /// Store a fixed data file on the internal flash system for later Job processing.
        /// </summary>
        /// <param name="piDataType">The data type.</param>
        /// <param name="fileDestination">Destination flash system.</param>
        /// <param name="pbyteData">Raw byte data.</param>
        /// <param name="pstrStorageName">Storage path</param>
        /// <param name="pbOverwrite">True to overwrite data.</param>
        /// <param name="puiTimeout">Timeout value.</param>
        /// <param name="bJobExtension"> Flag indicating if the file should end with a .job extension.</param>
        /// <returns>0 on success.</returns>
        public uint sendBinaryData(
            int piDataType,
            int fileDestination,
            byte[] pbyteData,
            string pstrStorageName,
            bool pbOverwrite,
            uint puiTimeout,
            bool bJobExtension)
        {
            // Invoke pattern with seven arguments at indexes 1 to 7; the status lands at index 8.
            ManualResetEvent oMREvent = new ManualResetEvent(false);
            ArrayList arlArgs = new ArrayList();

            arlArgs.Add(oMREvent);
            arlArgs.Add(piDataType);
            arlArgs.Add(fileDestination);
            arlArgs.Add(pbyteData);
            arlArgs.Add(pstrStorageName);
            arlArgs.Add(pbOverwrite);
            arlArgs.Add(puiTimeout);
            arlArgs.Add(bJobExtension);

            InvokeState invokeState = Invoke(new ThreadStart(InvokeSendBinaryData), arlArgs, oMREvent, puiTimeout);
            if (invokeState == InvokeState.Timeout)
                return (Error_Timeout);
            else if (invokeState == InvokeState.InvokeFailed)
                return (internalSendBinaryData(piDataType, fileDestination, pbyteData, pstrStorageName, pbOverwrite, puiTimeout, bJobExtension));

            return ((uint)arlArgs[arlArgs.Count - 1]);
        }


        private void InvokeSendBinaryData()
        {
            ArrayList arlArgs = m_lstParameters[System.Threading.Thread.CurrentThread.GetHashCode()] as ArrayList;

            ManualResetEvent oMREvent = (ManualResetEvent)arlArgs[0];
            int piDataType = (int)arlArgs[1];
            int fileDestination = (int)arlArgs[2];
            byte[] pbyteData = (byte[])arlArgs[3];
            string pstrStorageName = (string)arlArgs[4];
            bool pbOverwrite = (bool)arlArgs[5];
            uint puiTimeout = (uint)arlArgs[6];
            bool bJobExtension = (bool)arlArgs[7];

            uint uiStatus = internalSendBinaryData(piDataType, fileDestination, pbyteData, pstrStorageName, pbOverwrite, puiTimeout, bJobExtension);

            arlArgs.Add(uiStatus);
            oMREvent.Set();
        }

        /// <summary>
        /// Names the file by data type, then writes the bytes either straight into a local folder
        /// (Drive) or into a temp file that MoveFile uploads to the target folder. Unknown data
        /// types are reported through the event thread as Error_DataUnknown.
        /// </summary>
        private uint internalSendBinaryData(int piDataType, int targetLocation, byte[] pbyteData, string pstrStorageName, bool pbOverwrite, uint puiTimeout, bool bJobExtension)
        {
            try
            {
                string strFile = "";
                ushort uiOpcode = 0;
                switch (piDataType)
                {
                    case (int)DataType.LocalJobData:
                        if (pstrStorageName == null || pstrStorageName.Length == 0)
                        {
                            strFile = m_strJobFile;
                        }
                        else
                        {
                            strFile = Path.GetFileNameWithoutExtension(pstrStorageName) + ".wlb";
                        }
                        break;
                    case (int)DataType.LocalJobData2:
                        uiOpcode = pbyteData[1];
                        uiOpcode = (ushort)(pbyteData[0] + (uiOpcode << 8));
                        // bJobExtension chooses .job; otherwise the extension is .psl. With no
                        // name the file is LocalJob.job or LocalJob.psl.
                        string fileExtension = ".psl";
                        if (bJobExtension)
                        {
                            fileExtension = ".job";
                        }
                        if (pstrStorageName == null || pstrStorageName.Length == 0)
                        {
                            strFile = "LocalJob" + fileExtension;
                        }
                        else
                        {
                            strFile = Path.GetFileNameWithoutExtension(pstrStorageName) + fileExtension;
                        }
                        break;
                    // Script jobs without a name also use JobFile; a supplied name gets .lsj.
                    case (int)DataType.LocalScriptJobData:
                        if (pstrStorageName == null || pstrStorageName.Length == 0)
                        {
                            strFile = m_strJobFile;
                        }
                        else
                        {
                            strFile = Path.GetFileNameWithoutExtension(pstrStorageName) + ".lsj";
                        }
                        break;
                    default:
                        // Indicate an event error and return error.
                        m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Unrecognized data type in saveJobData( )");
                        return Error_DataUnknown;
                }

                // Drive writes into the folder of pstrStorageName: C:\out\x.dat saved as
                // LocalJobData becomes C:\out\x.wlb, and FileMode.Create replaces any existing
                // file.
                if (targetLocation == (int)FileDestination.Drive)
                {
                    BinaryWriter tw = new BinaryWriter(File.Open(Path.GetDirectoryName(pstrStorageName) + "\\" + strFile, FileMode.Create));
                    if (tw == null)
                    {
                        return Error_LocalAccess;
                    }
                    tw.Write(pbyteData);
                    tw.Flush();
                    tw.Close();
                    return Success;
                }
                else
                {
                    // The temp file is deleted after the upload whatever its result. With
                    // pbOverwrite false, MoveFile refuses an existing remote file with
                    // Error_DataExists.
                    string strLocalPath = System.IO.Path.GetTempFileName();

                    BinaryWriter tw = new BinaryWriter(File.Open(strLocalPath, FileMode.Create));
                    if (tw == null)
                    {
                        return Error_LocalAccess;
                    }
                    tw.Write(pbyteData);
                    tw.Flush();
                    tw.Close();

                    /*Job structure
					* Determine storage directory */
                    uint uiReturn = MoveFile(strLocalPath, strFile,
                        targetLocation, false, pbOverwrite);

                    // Clean up local file
                    System.IO.File.Delete(strLocalPath);
                    return (uiReturn);
                }

            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.internalSendBinaryData() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;
            }
        }

        #endregion // Data Management

        #region File Management

        public uint MoveFileByFTP(int targetLocation, string fileToMove, string storagePath, bool downloadFile,
            bool overWrite)
        {
            try
            {
                // Runs on the caller's thread. The argument order differs from MoveFile:
                // fileToMove is the local path and storagePath the remote file name, and
                // downloadFile true fetches the remote file into the local path.
                return MoveFile(fileToMove, storagePath, targetLocation, downloadFile, overWrite);
            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.MoveFileByFTP() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;
            }

        }

        #endregion // File Management

        #region Job Management
        /// <summary>
        /// Get a list of Jobs from the LEC Embedded System Flash storage.
        /// </summary>
        /// <param name="targetLocation">Target specified system to query for the Job list.</param>
        /// <param name="piJobCount">Job count.</param>
        /// <param name="jobList">Names of jobs.</param>
        /// <param name="puiTimeout">Timeout value.</param>
        /// <returns></returns>
        public uint requestJobNameList(int targetLocation, out int piJobCount, out string jobList, uint puiTimeout)
        {
            piJobCount = 0;
            jobList = "";
            try
            {
                int iCount;

                // Update the job file list.
                uint status = requestJobCount(targetLocation, out iCount);
                if (status != Success)
                {
                    return (status);
                }

                if ((iCount == 0))
                {
                    piJobCount = 0;
                    jobList = "";
                    return (Success);
                }


                if ((int)FileDestination.JobFlash == targetLocation)
                {
                    jobList = LecFlashJobList;
                }
                else
                {
                    jobList = LecUSBJobList;
                }
                piJobCount = iCount;
                return (Success);
            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.requestJobNameList() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;

            }

        }

        public uint requestJobCount(int targetLocation, out int iJobCount )
        {
            iJobCount = 0;
            try
            {
                // Opens a new FTP connection per call, moves to the flash or USB job folder, and
                // rebuilds the matching cache from the directory listing, counting only
                // non-directory entries: a folder with three files and one subfolder gives 3. When
                // the listing fails, the call still ends in Success with a count of 0 and an empty
                // cache.
                FtpConnection client = new FtpConnection();
                // Set the local IP address each time a new connection is created,
                //  rather than leaving it unassigned (using default gateway interface),
                //  via the LocalIPAddress property.  Changing this value between 
                //  connections affects all new connections, not existing, active 
                //  connections.
                client.LocalIPAddress = this.LocalIPAddress;


                // Set the hostname and credentials.
                client.Hostname = RemoteIPAddress;
                client.Username = strUsername;
                client.Password = strPassword;


                // Connect to the FTP server and start a session.
                client.Connect();

                if (!client.IsConnected)
                    return Error_Network;

                string strFolder;

                if ((int)FileDestination.JobFlash == targetLocation)
                {
                    strFolder = JobRemoteInternalPath.Replace("\\", "/");
                    flashJobFileItemList.Clear();
                }
                else if ((int)FileDestination.JobUSB == targetLocation)
                {
                    strFolder = JobRemoteExternalPath.Replace("\\", "/");
                    usbJobFileItemList.Clear();
                }
                else
                {
                    client.Disconnect();
                    // Any other target has no job folder to list.
                    return Error_PathNotFound;
                }

                // Set the destination path.  FTP servers will assume this
                //  directory exists, so manually verify with workdir property.
                if (strFolder.CompareTo(client.WorkDir) != 0)
                {
                    // The folder uses forward slashes, for example /Disk/LEC/Jobs. If WorkDir
                    // still differs after ChangeWorkDir, the folder does not exist and the call
                    // fails with Error_PathNotFound.
                    client.ChangeWorkDir(strFolder);

                    if (strFolder.CompareTo(client.WorkDir) != 0)
                    {
                        client.Disconnect();
                        return Error_PathNotFound;
                    }
                }

                // Update the job file list.
                int iCount = 0;
                if (client.GetList())
                {
                    FileItem[] fullList = client.GetDirectoryListing();
                    if (fullList != null && fullList.Length > 0)
                    {
                        // Build list to return for the count
                        foreach (FileItem item in fullList)
                        {
                            // If there is file in the listing, add it
                            if (!item.IsDirectory)
                            {
                                if ((int)FileDestination.JobFlash == targetLocation)
                                {
                                    flashJobFileItemList.Add(item);
                                    iCount = flashJobFileItemList.Count;
                                }
                                else
                                {
                                    usbJobFileItemList.Add(item);
                                    iCount = usbJobFileItemList.Count;
                                }

                            }
                        }
                    }
                }
                client.Disconnect();

                iJobCount = iCount;
                return (Success);
            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.requestJobCount() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;

            }
        }

        public FileItem requestJobFileItemByIndex(int targetLocation, int iJobIndex)
        {
            try
            {

                // Reads the cache filled by requestJobCount or requestJobNameList, so call one of
                // them first. Indexes are zero-based: with 3 cached items, 0 to 2 return an item,
                // while 3 fails the test 3 + 1 > 3 and returns null. A negative index or any other
                // target also returns null.
                if ((int)FileDestination.JobFlash == targetLocation)
                {
                    if ((flashJobFileItemList == null))
                    {
                        return null;
                    }
                    if ((iJobIndex < 0) || ((iJobIndex + 1) > flashJobFileItemList.Count))
                    {
                        return null;
                    }
                    else
                    {
                        return (FileItem)flashJobFileItemList[iJobIndex];
                    }
                }
                else if ((int)FileDestination.JobUSB == targetLocation)
                {
                    if ((usbJobFileItemList == null))
                    {
                        return null;
                    }
                    if ((iJobIndex < 0) || ((iJobIndex + 1) > usbJobFileItemList.Count))
                    {
                        return null;
                    }
                    else
                    {
                        return (FileItem)usbJobFileItemList[iJobIndex];
                    }
                }
                return null;
            }
            catch (Exception)
            {
                return null;
            }
        }

        // Rename or Delete a file in LEC Job directories flash and USB.
        public uint manageJobData(int targetLocation,
                                  string pstrCurrentStorageName,
                                  string pstrNewStorageName, uint puiActionType,
                                  uint puiTimeout)
        {
            try
            {
                // Runs directly on the caller's thread without going through Invoke.
                return internalManageJobData(targetLocation,
                                             pstrCurrentStorageName,
                                             pstrNewStorageName,
                                             puiActionType);
            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.ManageJobData() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;

            }

        }

        private uint internalManageJobData(int targetLocation,
                                           string pstrCurrentStorageName,
                                           string pstrNewStorageName,
                                           uint puiActionType)
        {
            try
            {
                // Connects over FTP, moves to the job folder of the target, and deletes or renames
                // a file there. Success is returned once the command has been issued; the result
                // of Delete or Rename is not examined.
                FtpConnection client = new FtpConnection();
                // Set the local IP address each time a new connection is created,
                //  rather than leaving it unassigned (using default gateway interface),
                //  via the LocalIPAddress property.  Changing this value between 
                //  connections affects all new connections, not existing, active 
                //  connections.
                client.LocalIPAddress = this.LocalIPAddress;


                // Set the hostname and credentials.
                client.Hostname = RemoteIPAddress;
                client.Username = strUsername;
                client.Password = strPassword;


                // Connect to the FTP server and start a session.
                client.Connect();

                if (!client.IsConnected)
                    return Error_Network;

                // Set the working path to the corresponding job directory
                string strFolder;

                switch (targetLocation)
                {
                    case (int)FileDestination.JobFlash:
                        strFolder = JobRemoteInternalPath.Replace("\\", "/");
                        break;
                    case (int)FileDestination.JobUSB:
                        strFolder = JobRemoteExternalPath.Replace("\\", "/");
                        break;
                    default:
                        // Other targets get an empty folder name, which ChangeWorkDir and the
                        // WorkDir check below must then accept or the call ends in
                        // Error_PathNotFound.
                        strFolder = "";
                        break;
                }

                // Set the destination path.  FTP servers will assume this
                //  directory exists, so manually verify with workdir property.
                if (strFolder.CompareTo(client.WorkDir) != 0)
                {
                    client.ChangeWorkDir(strFolder);

                    if (strFolder.CompareTo(client.WorkDir) != 0)
                    {
                        client.Disconnect();
                        return (Error_PathNotFound);
                    }
                }

                // Perform action
                if (puiActionType == jaDELETE)
                {
                    client.Delete(pstrCurrentStorageName);
                }
                else
                {
                    client.Rename(pstrCurrentStorageName, pstrNewStorageName);
                }
                client.Disconnect();

                return (Success);
            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.internalManageJobData() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;

            }
        }

        #endregion // Job Management

        #region Fixed Data
        public uint requestFixedData(int piDataType, out BaseConfig poData, uint puiTimeout)
        {
            // A null storage name means the type's default file name is used.
            return (requestFixedData(piDataType, null, out poData, puiTimeout));
        }

        public uint requestFixedData(int piDataType, string pstrStorageName, out BaseConfig poData, uint puiTimeout)
        {
            // Fetches the XML text, then parses it into the class for the type. LensConfigID,
            // ControlConfigID, LaserConfigID, CorrectTableID, OperatorVarID and
            // PerformanceMatrixID produce an object. Every other ID, including SysInfoConfigID and
            // AdminConfigID, returns Success with poData left null.
            poData = null;
            string strData = null;

            // Get the data as XML string and convert to the data type
            uint uiStatus = requestFixedData(piDataType, pstrStorageName, out strData, puiTimeout);
            if (uiStatus != Success)
            {
                return (uiStatus);
            }

            switch (piDataType)
            {
                case (int)AtConfigID.LensConfigID:
                    LensConfigData oLensConfigData = new LensConfigData();
                    oLensConfigData.FromXML(strData);
                    poData = oLensConfigData;
                    break;

                case (int)AtConfigID.ControlConfigID:
                    ControlConfigData oControlConfigData = new ControlConfigData();
                    oControlConfigData.FromXML(strData);
                    poData = oControlConfigData;
                    break;

                case (int)AtConfigID.LaserConfigID:
                    LaserConfigData oLaserConfigData = new LaserConfigData();
                    oLaserConfigData.FromXML(strData);
                    poData = oLaserConfigData;
                    break;

                case (int)AtConfigID.CorrectTableID:
                    CorrTableData oCorrTableData = new CorrTableData();
                    oCorrTableData.FromXML(strData);
                    poData = oCorrTableData;
                    break;
                case (int)AtConfigID.OperatorVarID:
                    UserConfigData oUserData = new UserConfigData();
                    oUserData.FromXML(strData);
                    poData = oUserData;
                    break;
                case (int)AtConfigID.PerformanceMatrixID:
                    PerformanceMatrixData poMatrixData = new PerformanceMatrixData();
                    poMatrixData.FromXML(strData);
                    poData = poMatrixData;
                    break;


                case (int)AtConfigID.UserAdjustHDID:
                case (int)AtConfigID.UserAdjustRTID:
                case (int)AtConfigID.SerialStringTableID:
                    // Not supported yet.  Simply return the stream
                    break;
            }

            return (Success);
        }

        public uint requestFixedData(int piDataType, out string pstrData, uint puiTimeout)
        {
            return (requestFixedData(piDataType, null, out pstrData, puiTimeout));
        }
		
		
		public  uint requestFixedDataBridge(int piDataType, string pstrStorageName, out string pstrData,uint puiTimeout)
		{
			    return (requestFixedData(piDataType,pstrStorageName,out pstrData,puiTimeout));
		}
		
        /// <summary>
        /// Wraps the fetch in the worker pattern; the worker adds the text to the argument list,
        /// from which it is copied out after the wait.
        /// </summary>
        public uint requestFixedData(int piDataType, string pstrStorageName, out string pstrData, uint puiTimeout)
        {
            // InvokeRequestFixedData appends the text before the status, so the text ends up
            // second to last.
            pstrData = "";
            try
            {
                ManualResetEvent oMREvent = new ManualResetEvent(false);
                ArrayList arlArgs = new ArrayList();

                arlArgs.Add(oMREvent);
                arlArgs.Add(piDataType);
                arlArgs.Add(pstrStorageName);
                arlArgs.Add(puiTimeout);

                InvokeState invokeState = Invoke(new ThreadStart(InvokeRequestFixedData), arlArgs, oMREvent, puiTimeout);
                if (invokeState == InvokeState.Timeout)
                {
                    // On timeout the text stays empty, even if the worker fetches it later.
                    pstrData = "";
                    return (Error_Timeout);
                }
                else if (invokeState == InvokeState.InvokeFailed)
                    return (internalRequestFixedData(piDataType, pstrStorageName, out pstrData, puiTimeout));

                pstrData = (string)arlArgs[arlArgs.Count - 2];
                return ((uint)arlArgs[arlArgs.Count - 1]);
            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.RequestFixedData() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;

            }
        }

        private void InvokeRequestFixedData()
        {
            ArrayList arlArgs = m_lstParameters[System.Threading.Thread.CurrentThread.GetHashCode()] as ArrayList;

            ManualResetEvent oMREvent = (ManualResetEvent)arlArgs[0];
            int piDataType = (int)arlArgs[1];
            string pstrStorageName = (string)arlArgs[2];
            uint puiTimeout = (uint)arlArgs[3];

            // The worker's output goes into the argument list so the caller can pick it up after
            // the event is set.
            string strData;
            uint uiStatus = internalRequestFixedData(piDataType, pstrStorageName, out strData, puiTimeout);

            arlArgs.Add(strData);
            arlArgs.Add(uiStatus);
            oMREvent.Set();
        }
        
        private uint internalRequestFixedData(int piDataType, string pstrStorageName, 
            out string pstrData, uint puiTimeout)
        {
            Logging.Instance.Log(Logging.LogLevel.Debug, "LECSession.internalRequestFixedData() called.\n");

            // Creates an empty configuration object only to learn its default file name and to
            // parse into. It downloads that file from the config folder into a fresh temp file,
            // reads the file back, and checks that it parses. Unsupported IDs are reported through
            // the event thread as Error_DataUnknown.
            pstrData = "";
            try
            {
                // Create an xml structure that has the passed in type
                BaseConfig poData = null;
                switch (piDataType)
                {
                    case (int)AtConfigID.AdminConfigID:
                        poData = new AdminConfigData();
                        break;
                    case (int)AtConfigID.SysInfoConfigID:
                        poData = new SysInfoData();
                        break;
                    case (int)AtConfigID.LensConfigID:
                        poData = new LensConfigData();
                        break;
                    case (int)AtConfigID.ControlConfigID:
                        poData = new ControlConfigData();
                        break;
                    case (int)AtConfigID.LaserConfigID:
                        poData = new LaserConfigData();
                        break;
                    case (int)AtConfigID.CorrectTableID:
                        poData = new CorrTableData();
                        break;
                    case (int)AtConfigID.OperatorVarID:
                        poData = new UserConfigData();
                        break;
                    case (int)AtConfigID.PerformanceMatrixID:
                        poData = new PerformanceMatrixData();
                        break;


                    case (int)AtConfigID.UserAdjustHDID:
                    case (int)AtConfigID.UserAdjustRTID:
                    case (int)AtConfigID.FlashTableMapID:
                    case (int)AtConfigID.PageSequenceTableID:
                    case (int)AtConfigID.SerialStringTableID:
                        // Not supported yet.  Simply return the stream
                        break;
                }

                if (null == poData)
                {
                    // Indicate an event error and return error.
                    m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Unrecognized data type in requestFixedData( )");
                    return Error_DataUnknown;
                }

                string strFile = null;
                if (pstrStorageName == null)
                {
                    // The default remote name is "LEC" plus the type's DefaultFileName; a supplied
                    // name keeps its base name with .xml.
                    strFile = "LEC" + poData.DefaultFileName;
                }
                else
                {
                    strFile = Path.GetFileNameWithoutExtension(pstrStorageName) + ".xml";
                }

                if (strFile.Length > 0)
                {
                    // GetTempFileName creates an empty file. MoveFile downloads over it with
                    // overwrite set, and a file still empty afterwards is treated as
                    // Error_LocalAccess.
                    string strLocalFile = Path.GetTempFileName();

                    /*Config structure
					* File exists, cancel if needed? */
                    uint uiStatus = MoveFile(strLocalFile, strFile, (int)FileDestination.Config, true, true);

                    // Only need to remove temp file if failure occurs after file was downloaded.
                    //   Since we can't move the file to processing directory, delete it.
                    if (uiStatus != Success)
                    {
                        System.IO.File.Delete(strLocalFile);
                        return (uiStatus);
                    }

                    try
                    {
                        StreamReader r = new StreamReader(strLocalFile);
                        // The temp file is deleted on both read branches. pstrData keeps the text
                        // even when the parse below fails.
                        if (r.BaseStream.Length != 0)
                        {
                            pstrData = r.ReadToEnd();
                            r.Close();
                            System.IO.File.Delete(strLocalFile);
                        }
                        else
                        {
                            r.Close();
                            System.IO.File.Delete(strLocalFile);
                            return (Error_LocalAccess);
                        }
                    }
                    catch
                    {
                        return (Error_LocalAccess);
                    }

                    // Parse the string into the structure.
                    try
                    {
                        // The parse only validates: the parsed object is discarded, and the caller
                        // receives the text.
                        poData.FromXML(pstrData);
                    }
                    catch (Exception poException)
                    {
                        m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Unrecognized data in requestFixedData( ) exception Err: " + poException.ToString());
                        return Error_DataUnknown;
                    }
                }
                else
                {
                    // write to string
                    pstrData = poData.ToXML();
                    return Error_NoData;
                }
                return Success;
            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.internalRequestFixedData() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;

            }
        }
        #endregion
        #region Stream Data
        public uint sendStreamData(string pstrData)
        {
            if (WaitForAbort)
                return Error_Aborting;

            AtJob poData = new AtJob(this);

            // The XML is encoded by AtJob, and the bytes are sent as JobData on the data channel
            // with TransmitTimeout.
            if (!poData.FromXML(pstrData, out strErrorMsg))
            {
                // Indicate an event error and return error.
                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: sendStreamData() " + strErrorMsg);
                return Error_DataUnknown;
            }

            byte[] abyteBuff = poData.ToBytes();
            return (sendStreamData(abyteBuff, TransmitTimeout));
        }

        public uint sendStreamData(AtJob poData)
        {
            if (WaitForAbort)
                return Error_Aborting;

            byte[] abyteBuff = poData.ToBytes();
            return (sendStreamData(abyteBuff, TransmitTimeout));
        }

        public uint sendStreamData(byte[] pbyteData)
        {
            if (WaitForAbort)
                return Error_Aborting;

            return (sendStreamData(pbyteData, TransmitTimeout));
        }
        public uint sendStreamData(string pstrData, uint puiTimeout)
        {
            // Pass this function through to the new one for 2.06.1 compatibility
            uint execTime = 0;

            // Forwards to sendStreamData2 without an ack and discards the execution time.
            return sendStreamData2(pstrData, puiTimeout, false, out execTime);
        }


        public uint sendStreamData2(string pstrData, uint puiTimeout, bool bWaitForACK, out uint ExecutionTime)
        {
            // Optionally logs the XML, then reads up to the first Data element with a non-empty
            // type and sends according to that type. Correction tables go as CorrectData, rev 1.0
            // JobData or LoopJobData is encoded by AtJob, rev 2.0 JobData is segmented, and
            // ScriptJobData goes as decoded script bytes. ExecutionTime is filled only on the rev
            // 1.0 path; every other path leaves it at 0.
            ExecutionTime = 0;

            if (bLogXmlJobs)
            {
                // The log name comes from the short date and the milliseconds since midnight, with
                // slashes and colons replaced by underscores so the name is a valid file name. It
                // is chosen only when the log is first opened.
                string date = DateTime.Now.Date.ToShortDateString();
                string time = Convert.ToInt32(DateTime.Now.TimeOfDay.TotalMilliseconds).ToString();
                string extension = "_" + date + "_" + time;
                extension = extension.Replace("/", "_");
                extension = extension.Replace(":", "_");

                if (m_oXmlLog == null)
                {
                    string strFilePath = @strAppPath + "\\LogXmlJobs_" + extension + ".log";
                    m_oXmlLog = new StreamWriter(strFilePath, true);
                    m_oXmlLog.AutoFlush = true;
                }
                if (m_oXmlLog != null)
                {
                    m_oXmlLog.WriteLine("*********************************** following Job sent: " + extension + "\r\n");
                    m_oXmlLog.WriteLine(pstrData + "\r\n\r\n\r\n\r\n\r\n");
                }
            }
            else if (m_oXmlLog!=null)
            {
                // When the flag is off and a log is still open, this call closes it.
                m_oXmlLog.WriteLine("LogFile was closed by user");
                m_oXmlLog.Flush();
                m_oXmlLog.Close();
                m_oXmlLog = null;
            }


            try
            {

                if (WaitForAbort)
                    return Error_Aborting;

                StringReader srRead = new StringReader(pstrData);
                XmlTextReader xtrRead = new XmlTextReader(srRead);
                xtrRead.XmlResolver = null;

                byte[] byteData = null;
                while (xtrRead.Read())
                {
                    // If element node...
                    if (xtrRead.NodeType == XmlNodeType.Element)
                    {
                        if (xtrRead.Name == "Data")
                        {
                            string strType = xtrRead.GetAttribute("type");
                            string strRevision = xtrRead.GetAttribute("rev");

                            if (strType.Length > 0)
                            {
                                // convert to bytes
                                if (strType.CompareTo(new CorrTableData().Type) == 0)
                                {
                                    CorrTableData oCorrTable = new CorrTableData();
                                    if (oCorrTable != null)
                                    {
                                        oCorrTable.FromXML(pstrData);
                                    }
                                    // format the raw header info
                                    byteData = new byte[4];

                                    // First 2 bytes are the op code 0x1112: 0001000100010010

                                    byte[] abytePosition = null;
                                    ushort u_OpCode = (ushort)(OpCodeBit.InitBit |
                                                                OpCodeBit.OpCodeThreshold |
                                                                OpCodeBit.CorrTableBit |
                                                                OpCodeBit.JobOpcBit); //0x1112;
                                    int iPosition = 0;

                                    // Set the OpCode value in the first two bytes.
                                    abytePosition = System.BitConverter.GetBytes(u_OpCode);
                                    Array.Copy(abytePosition, 0, byteData, 0, abytePosition.Length);

                                    // Set the Position value in the third and fourth bytes.
                                    abytePosition = System.BitConverter.GetBytes((Int16)(iPosition));
                                    Array.Copy(abytePosition, 0, byteData, 2, abytePosition.Length);


                                    // The buffer is sized as TotalPoints × 3 × 8 bytes, so 100
                                    // points give 2400 bytes. ProcessCorrectData fills it, and the
                                    // result is sent with the CorrectData opcode.
                                    byteData = new byte[oCorrTable.TotalPoints * 3 * 8];

                                    int unReserved1 = 0;
                                    int unReserved2 = 0;
                                    int unReserved3 = 0;

                                    oCorrTable.ProcessCorrectData(oCorrTable, iPosition, ref byteData,
                                        ref unReserved1, ref unReserved2, ref unReserved3);


                                    return (sendStreamData((uint)AtDataOpCodes.CorrectData, byteData, puiTimeout));

                                }

                                // Otherwise convert to bytes.
                                else if (strType.CompareTo("JobData") == 0 || strType.CompareTo("LoopJobData") == 0)
                                {
                                    // Get the first version, then check the new version.
                                    if (strRevision.CompareTo("1.0") == 0)
                                    {
                                        // Send to server and convert to opcodes
                                        AtJob poData = new AtJob(this);
                                        if (!poData.FromXML(pstrData, out strErrorMsg))
                                        {
                                            m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: sendStreamData() " + strErrorMsg);
                                            return Error_DataUnknown;
                                        }
                                        byteData = poData.ToBytes();
                                        // Total execution time as AtJob calculated it for this
                                        // job.
                                        ExecutionTime = poData.TotalExecutionTime;
                                        // With an ack requested, the StreamDataPacketIDs opcodes
                                        // are used; otherwise the opcode is JobData or
                                        // LoopJobData, matching the XML type.
                                        if (bWaitForACK == true)
                                        {
                                            if (strType.CompareTo("JobData") == 0)
                                            {
                                                return (sendStreamData((uint)StreamDataPacketIDs.SendStreamDataWaitForACK,
                                                    byteData, puiTimeout));
                                            }
                                            else
                                            {
                                                return (sendStreamData((uint)StreamDataPacketIDs.SendStreamLoopDataWaitForACK,
                                                    byteData, puiTimeout));
                                            }
                                        }
                                        else
                                        {
                                            if (strType.CompareTo("JobData") == 0)
                                            {
                                                return (sendStreamData((uint)AtDataOpCodes.JobData, byteData, puiTimeout));
                                            }
                                            else
                                            {
                                                return (sendStreamData((uint)AtDataOpCodes.LoopJobData, byteData, puiTimeout));
                                            }
                                        }
                                    }
                                }

                                if (strType.CompareTo("JobData") == 0 && strRevision.CompareTo("2.0") == 0)
                                {
                                    bool bJob = false;
                                    bool bNotSegment = false;
                                    byteData = null;

                                    uint uiStatus = getJobSegmentData(pstrData, ref byteData, ref bNotSegment, ref bJob);

                                    if (uiStatus != Success)
                                        return (uiStatus);

                                    // LoopJobData, unless some position carried a non-segment
                                    // opcode, in which case JobData.
                                    uint uiOpCode = (uint)AtDataOpCodes.LoopJobData;
                                    if (bNotSegment)
                                        uiOpCode = (uint)AtDataOpCodes.JobData;
                                    // Indicate if a response is required.
                                    if (bWaitForACK)
                                    {
                                        // OR-ing WaitForAckBit sets bit 31 and keeps the lower
                                        // bits. internalSendStreamData tests that bit to decide
                                        // whether to read an ack after a successful send.
                                        return (sendStreamData(WaitForAckBit | uiOpCode,
                                           byteData, puiTimeout));
                                    }
                                    else
                                    {
                                        return (sendStreamData(uiOpCode, byteData, puiTimeout));
                                    }
                                }
                                else if (strType.CompareTo("ScriptJobData") == 0)
                                {
                                    return (SendScriptJobData(pstrData, puiTimeout));
                                }

                                // Indicate an event error and return error.
                                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: sendStreamData( ) Unrecognized data type: " + strType);
                                return Error_DataUnknown;
                            }
                        }
                    }
                }

                // Indicate an event error and return error.
                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Unrecognized file format in sendStreamData( ). ");
                return Error_DataUnknown;
            }
            catch (Exception poException)
            {

                Logging.Instance.Log(0, "LecSession.sendStreamData() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;
            }
        }

        private uint SendScriptJobData(string pstrData, uint puiTimeout)
        {
            Dictionary<int, List<byte[]>> jobStreamingData = new Dictionary<int, List<byte[]>>();

            // Only the decoded ScriptData bytes are sent, with the script opcode. When the XML has
            // no ScriptData element the bytes are null, and internalSendStreamData then reports
            // Success without sending anything.
            byte[] scriptData = ParseScriptJobDataXml(pstrData, jobStreamingData);

            return (sendStreamData(ScriptJobDataOpCode, scriptData, puiTimeout));
        }

        private byte[] ParseScriptJobDataXml(string pstrData, Dictionary<int, List<byte[]>> jobStreamingData)
        {
            // Walks the XML by hand. ReadElementContentAsString consumes an element and leaves the
            // reader on the next node, so the ScriptData and Chunk branches do not call Read
            // again, while every other node advances with Read. ScriptData is base64-decoded and
            // returned; if there are several, the last one wins. Each StreamingData element opens
            // a list under its ImageId, and each following Chunk is decoded and appended to the
            // list of the most recent ImageId.
            byte[] abyteData = null;

            StringReader srRead = new StringReader(pstrData);
            XmlTextReader xtrRead = new XmlTextReader(srRead);
            xtrRead.XmlResolver = null;
            bool bRead = xtrRead.Read();

            int chunkId = -1;
            while (bRead)
            {
                if (xtrRead.NodeType == XmlNodeType.Element)
                {
                    if ((xtrRead.NodeType == XmlNodeType.Element) && ("ScriptData".CompareTo(xtrRead.Name) == 0))
                    {

                        string strData = xtrRead.ReadElementContentAsString();
                        abyteData = System.Convert.FromBase64String(strData);
                    }
                    else if ((xtrRead.NodeType == XmlNodeType.Element) && ("StreamingData".CompareTo(xtrRead.Name) == 0))
                    {
                        // A repeated ImageId makes Dictionary.Add throw ArgumentException, and a
                        // missing or non-numeric attribute makes int.Parse throw. A Chunk that
                        // comes before any StreamingData looks up key -1 and throws
                        // KeyNotFoundException.
                        chunkId = int.Parse(xtrRead.GetAttribute("ImageId"));
                        jobStreamingData.Add(chunkId, new List<byte[]>());

                        bRead = xtrRead.Read();
                    }
                    else if ((xtrRead.NodeType == XmlNodeType.Element) && ("Chunk".CompareTo(xtrRead.Name) == 0))
                    {
                        List<byte[]> chunkData = jobStreamingData[chunkId];

                        string strData = xtrRead.ReadElementContentAsString();
                        byte[] abyteChunk = System.Convert.FromBase64String(strData);
                        chunkData.Add(abyteChunk);
                    }
                    else
                    {
                        bRead = xtrRead.Read();
                    }
                }
                else
                {
                    bRead = xtrRead.Read();
                }
            }
            return (abyteData);
        }


        // Sends a Job structure
        public uint sendStreamData(AtJob poData, uint puiTimeout)
        {
            if (WaitForAbort)
                return Error_Aborting;

            byte[] abyteBuff = poData.ToBytes();
            return (sendStreamData(abyteBuff, puiTimeout));
        }
        public uint sendStreamData(byte[] pbyteData, uint puiTimeout)
        {
            // A raw byte array defaults to the JobData opcode.
            return (sendStreamData((uint)AtDataOpCodes.JobData, pbyteData, puiTimeout));
        }
        public uint sendStreamData(uint puiOpcode, byte[] pbyteData)
        {
            return (sendStreamData(puiOpcode, pbyteData, TransmitTimeout));
        }
        public uint sendStreamData(uint puiOpcode, byte[] pbyteData, uint puiTimeout)
        {
            // With this iterative version of send stream data, block if over buffer size
            if (SendStreamRefCount > 5)
                return (Buffer_Full);

            ManualResetEvent oMREvent = new ManualResetEvent(false);
            ArrayList arlArgs = new ArrayList();

            arlArgs.Add(oMREvent);
            arlArgs.Add(puiOpcode);
            arlArgs.Add(pbyteData);
            arlArgs.Add(puiTimeout);

            SendStreamRefCount = SendStreamRefCount + 1;
            InvokeState invokeState = Invoke(new ThreadStart(InvokeSendStreamData), arlArgs, oMREvent, puiTimeout);
            SendStreamRefCount = SendStreamRefCount - 1;

            if (invokeState == InvokeState.Timeout)
                return (Error_Timeout);
            else if (invokeState == InvokeState.InvokeFailed)
                return (internalSendStreamData(puiOpcode, pbyteData, puiTimeout));

            return ((uint)arlArgs[arlArgs.Count - 1]);
        }

        private int SendStreamRefCount
        {
            get
            {
                // Locks this instance, the same monitor the synchronized event accessors use. Each
                // get or set is atomic, but the test in sendStreamData and the later increment are
                // separate steps.
                int returnValue;

                lock (this)
                {
                    returnValue = sendStreamRefCount;
                }

                return (returnValue);
            }
            set
            {
                lock (this)
                {
                    sendStreamRefCount = value;
                }
            }
        }

        private void InvokeSendStreamData()
        {
            ArrayList arlArgs = m_lstParameters[System.Threading.Thread.CurrentThread.GetHashCode()] as ArrayList;

            ManualResetEvent oMREvent = (ManualResetEvent)arlArgs[0];
            uint puiOpcode = (uint)arlArgs[1];
            byte[] pbyteData = (byte[])arlArgs[2];
            uint puiTimeout = (uint)arlArgs[3];

            uint uiStatus = internalSendStreamData(puiOpcode, pbyteData, puiTimeout);

            arlArgs.Add(uiStatus);
            oMREvent.Set();
        }

        private uint internalSendStreamData(uint puiOpcode, byte[] pbyteData, uint puiTimeout)
        {
            // Wraps the bytes in ActionData for the ActionData opcode, in JobData for JobData, and
            // in LoopJobData for any other opcode. It restarts a stopped event or keep-alive
            // thread and writes the packet on the data channel. A null or empty payload returns
            // Success without sending.
            m_threadCnt++;
            try
            {
                if (WaitForAbort)
                    return Error_Aborting;

                if ((pbyteData == null) || (pbyteData.Length == 0))
                    return (Success);

                // Create a job data class to hold the configuration data block.
                BaseConfig poData = null;
                if (puiOpcode == (uint)AtDataOpCodes.ActionData)
                {
                    poData = new ActionData();
                    ((ActionData)poData).ActionContent = pbyteData;
                }
                else if (puiOpcode == (uint)AtDataOpCodes.JobData)
                {
                    poData = new JobData();
                    ((JobData)poData).JobContent = pbyteData;
                }
                else
                {
                    poData = new LoopJobData();
                    ((LoopJobData)poData).JobContent = pbyteData;
                }


                // If the event thread died, try to restart it.
                if (m_oEventThread != null && !m_oEventThread.IsThreadRunning)
                {
                    // A restart is attempted only for threads that still exist. The keep-alive
                    // thread is nulled after a link error, so it stays off until the next login.
                    m_oEventThread.StartThread();
                }

                // If the alive thread died, try to restart it.
                if (m_oAliveThread != null && !m_oAliveThread.IsThreadRunning)
                    m_oAliveThread.StartThread();

                /* In the first try to send, we store away most of the exit codes to avoid race conditions
                * between client and server.  If one of the send attempts happens to go OK and we
                * get a 0 return value, we jump the gun and start issuing new requests while the
                * old data packet was still occupying the TCP buffers!  Now, we are a guardian against
                * obvious errors.
                * Mapping of responses to a status. */

                // Second attempt only if a reconnect actually occurred.
                uint status = sendData(tcpDataChannel, tcpDataStream, puiOpcode, poData.ToBytes(), puiTimeout);
                // A link error means the write failed on an open stream. The keep-alive monitor is
                // stopped and dropped, and the status is returned without a retry.
                if (status == Error_CommunicationLink)
                {
                    // The server may not be running.
                    if (m_oAliveThread != null)
                    {
                        m_oAliveThread.StopThread();
                        m_oAliveThread = null;
                    }
                }
                // Connection dead, try to reconnect.
                else if (status == Error_NotConnected)
                {
                    // Error_NotConnected means the channel or its stream is missing. One reconnect
                    // to the data port is tried, and if it works the packet is sent once more.
                    if (TryConnect(ref tcpDataChannel, ref tcpDataStream, LocalIPAddress, RemoteIPAddress, RemoteIPPort))
                    {
                        // Try again
                        status = sendData(tcpDataChannel, tcpDataStream, puiOpcode, poData.ToBytes(), puiTimeout);
                    }
                }

                // Only a successful send whose opcode has bit 31 set waits for the 4-byte ack.
                if (status == Success)
                {
                    // Check if an ACK bit is set in the assembled opcode bits.  Would like the server
                    //  to always send an ack response, but it is data instensive.
                    if ((puiOpcode & WaitForAckBit) != 0)
                        status = receiveAck(tcpDataChannel, tcpDataStream, puiTimeout);
                }

                return (status);
            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.internalSendStreamData() - Error_Exception= \n" + poException.Message + "\n");
            }

            return Error_Exception;
        }

        #endregion

        #region Priority Data Management
        public uint sendPriorityData(string pstrData)
        {
            // Accepts only Abort XML. An Internal reason sets WaitForAbort, and the current flag
            // is passed as the wait argument, so an abort still pending from earlier also makes a
            // non-internal abort go out with the wait flag set.
            AtAbort oAbort = new AtAbort();

            // Check for the abort opcode specifically.
            if (!oAbort.FromXML(pstrData))
            {
                // Indicate an event error and return error.
                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Invalid format in Priority msg Abort.");
                return Error_DataUnknown;
            }

            byte[] abyteBuff = oAbort.ToBytes();
            if (oAbort.Reason == AbortReason.Internal)
                WaitForAbort = true;

            return (sendPriorityData(abyteBuff, WaitForAbort, TransmitTimeout));
        }

        public uint sendPriorityData(AtAbort poData)
        {
            byte[] abyteBuff = poData.ToBytes();
            if (poData.Reason == AbortReason.Internal)
                WaitForAbort = true;

            return (sendPriorityData(abyteBuff, WaitForAbort, TransmitTimeout));
        }

        public uint sendPriorityData(AtRegisters poData)
        {
            // Register requests never wait for an ack and leave WaitForAbort unchanged.
            byte[] abyteBuff = poData.ToBytes();
            return (sendPriorityData(abyteBuff, false, TransmitTimeout));
        }

        public uint sendPriorityData(byte[] pbyteData)
        {
            // Raw bytes never wait for an ack and are never repeated on the data channel.
            return (sendPriorityData(pbyteData, TransmitTimeout));
        }
		
		public uint sendPriorityDataBridge(string pstrData,  uint puiTimeout)
		{
			 return (sendPriorityData(pstrData,puiTimeout));
		}

        public uint getPriorityData(string pstrData, out string pstrRegData, uint puiTimeout)
        {
            // The event thread's flag and event are armed before sending, so a reply that arrives
            // at once is still caught. A zero timeout waits indefinitely; otherwise the seconds
            // are multiplied by 1000. The register text is read whether or not the wait timed out,
            // and the returned status reflects only the send.
            pstrRegData = "";

            // Stimulate event thread to post registers to event queue
            m_oEventThread.m_bWaiting4Regs = true;
            m_oEventThread.m_oRegistersEvent.Reset();

            uint uiStatus = sendPriorityData(pstrData, puiTimeout);

            if (uiStatus == Success)
            {
                // Wait for event to occur or timeout.
                if (puiTimeout == 0)
                    // Wait forever until reply is handled
                    m_oEventThread.m_oRegistersEvent.WaitOne();
                else
                    m_oEventThread.m_oRegistersEvent.WaitOne((int)puiTimeout * 1000, false);

                pstrRegData = m_oEventThread.m_strRegData;
            }

            return (uiStatus);
        }

        public uint sendPriorityData(string pstrData, uint puiTimeout)
        {
            // Parses the priority ID from the XML, rebuilds the message with its own class, and
            // sends its bytes on the priority channel. Every recognized message except Abort
            // clears WaitForAbort. Abort sets the flag only for an Internal reason and otherwise
            // leaves it as it was, and the flag then decides whether the send waits and is
            // repeated on the data channel. A parse failure or an unknown ID is reported through
            // the event thread as Error_DataUnknown.
            try
            {
                byte[] abyteBuff = new byte[0];
                AtPriority oPriority = new AtPriority();
                // Check for the abort opcode specifically.
                PriorityIDs uiPriorityID = oPriority.FromXML(pstrData);

                switch (uiPriorityID)
                {
                    case PriorityIDs.Abort:
                        {
                            AtAbort oAbort = new AtAbort();

                            // Check for the abort opcode specifically.
                            if (!oAbort.FromXML(pstrData))
                            {
                                // Indicate an event error and return error.
                                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Invalid format in Priority msg Abort.");
                                return Error_DataUnknown;
                            }

                            abyteBuff = oAbort.ToBytes();
                            if (oAbort.Reason == AbortReason.Internal)
                                WaitForAbort = true;
                            break;
                        }
                    case PriorityIDs.Suspend:
                        {
                            AtSuspend oSuspend = new AtSuspend();

                            // Check for the suspend opcode specifically.
                            if (!oSuspend.FromXML(pstrData))
                            {
                                // Indicate an event error and return error.
                                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Invalid format in Priority msg Suspend.");
                                return Error_DataUnknown;
                            }

                            abyteBuff = oSuspend.ToBytes();
                            WaitForAbort = false;
                            break;
                        }
                    case PriorityIDs.Resume:
                        {
                            AtResume oResume = new AtResume();

                            // Check for the resume opcode specifically.
                            if (!oResume.FromXML(pstrData))
                            {
                                // Indicate an event error and return error.
                                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Invalid format in Priority msg Resume.");
                                return Error_DataUnknown;
                            }

                            abyteBuff = oResume.ToBytes();
                            WaitForAbort = false;
                            break;
                        }
                    case PriorityIDs.GetRegisters:
                        {
                            AtRegisters oRegisters = new AtRegisters();

                            if (!oRegisters.FromXML(pstrData))
                            {
                                // Indicate an event error and return error.
                                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Invalid format in Priority msg GetRegisters.");
                                return Error_DataUnknown;
                            }

                            // Tell event thread to print out having Registers priority
                            m_oEventThread.Raw = oRegisters.Raw;

                            abyteBuff = oRegisters.ToBytes();
                            WaitForAbort = false;
                            break;
                        }
                    case PriorityIDs.Interlocks:
                        {
                            AtInterlocks oInterlocks = new AtInterlocks();

                            if (!oInterlocks.FromXML(pstrData, ref strErrorMsg))
                            {
                                // Indicate an event error and return error.
                                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Invalid format in Priority msg Interlocks " + strErrorMsg);
                                return Error_DataUnknown;
                            }

                            abyteBuff = oInterlocks.ToBytes();
                            WaitForAbort = false;
                            break;
                        }
                    case PriorityIDs.Offsets:
                        {
                            AtOffsets oOffsets = new AtOffsets();

                            if (!oOffsets.FromXML(pstrData, ref strErrorMsg))
                            {
                                // Indicate an event error and return error.
                                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Invalid format in Priority msg Offsets " + strErrorMsg);
                                return Error_DataUnknown;
                            }

                            // Scale offsets to bits.
                            double dXOffset = (double)oOffsets.XOffset;
                            double dYOffset = (double)oOffsets.YOffset;
                            double dZOffset = (double)oOffsets.ZOffset;

                            // Convert distances use user defined offset values
                            AtJob poData = new AtJob(this);
                            poData.ConvertUnitsToBits(ref dXOffset, ref dYOffset, ref dZOffset);

                            // Check for beyond range values.
                            if (dXOffset > 32767 || dYOffset > 32767 || dZOffset > 32767 ||
                                dXOffset < -32768 || dYOffset < -32768 || dZOffset < -32768)
                            {
                                // Indicate an event error and return error.
                                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Selected XYFactor is causing an out of range Offset.");
                                return Error_DataUnknown;
                            }

                            // The double-to-short cast truncates toward zero, so 100.7 becomes 100
                            // and -100.7 becomes -100.
                            oOffsets.XOffset = (short)dXOffset;
                            oOffsets.YOffset = (short)dYOffset;
                            oOffsets.ZOffset = (short)dZOffset;

                            abyteBuff = oOffsets.ToBytes();
                            WaitForAbort = false;
                            break;
                        }
                    case PriorityIDs.Transform:
                        {
                            AtTransform oTransform = new AtTransform();

                            if (!oTransform.FromXML(pstrData, ref strErrorMsg))
                            {
                                // Indicate an event error and return error.
                                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Invalid format in Priority msg Transform " + strErrorMsg);
                                return Error_DataUnknown;
                            }

                            abyteBuff = oTransform.ToBytes();
                            WaitForAbort = false;
                            break;
                        }
                    case PriorityIDs.Restart:
                        {
                            AtRestart oRestart = new AtRestart();

                            // Check for the restart opcode specifically.
                            if (!oRestart.FromXML(pstrData))
                            {
                                // Indicate an event error and return error.
                                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Invalid format in Priority msg Restart.");
                                return Error_DataUnknown;
                            }

                            abyteBuff = oRestart.ToBytes();
                            WaitForAbort = false;
                            // Notify the remote connection that the server is restarting itself.
                            if (onConnectionEvent != null)
                                onConnectionEvent(remoteIPAddress, false);

                            break;
                        }
                    case PriorityIDs.StopCurrentSequence:
                        {
                            AtStopCurSeq oStopCurSeq = new AtStopCurSeq();

                            // Check for the opcode specifically.
                            if (!oStopCurSeq.FromXML(pstrData))
                            {
                                // Indicate an event error and return error.
                                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Invalid format in Priority msg StopCurrentSequence.");
                                return Error_DataUnknown;
                            }

                            abyteBuff = oStopCurSeq.ToBytes();
                            WaitForAbort = false;
                            break;
                        }
                    case PriorityIDs.StopAllSequences:
                        {
                            AtStopAllSeq oStopAllSeq = new AtStopAllSeq();

                            // Check for the opcode specifically.
                            if (!oStopAllSeq.FromXML(pstrData))
                            {
                                // Indicate an event error and return error.
                                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Invalid format in Priority msg StopAllSequences.");
                                return Error_DataUnknown;
                            }

                            abyteBuff = oStopAllSeq.ToBytes();
                            WaitForAbort = false;
                            break;
                        }
                    case PriorityIDs.Flush:
                        {
                            AtFlush oFlush = new AtFlush();

                            // Check for the opcode specifically.
                            if (!oFlush.FromXML(pstrData))
                            {
                                // Indicate an event error and return error.
                                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Invalid format in Priority msg Flush.");
                                return Error_DataUnknown;
                            }

                            // IndexFlush rises before it is stamped, so the first Flush carries 1.
                            oFlush.IndexFlush = IndexFlush = IndexFlush + 1;
                            abyteBuff = oFlush.ToBytes();
                            WaitForAbort = false;
                            // Send flush command over both channels
                            return (sendPriorityData(abyteBuff, true, puiTimeout));
                        } 
                    case PriorityIDs.RTTransform2D:
                        {
                            // Keeping this name for reverse compatibility, it is now 3D
                            AtRTTransform2D oRTTransform = new AtRTTransform2D();

                            if (!oRTTransform.FromXML(pstrData, ref strErrorMsg))
                            {
                                // Indicate an event error and return error.
                                m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Invalid format in Priority msg RTTransform2D " + strErrorMsg);
                                return Error_DataUnknown;
                            }

                            abyteBuff = oRTTransform.ToBytes();
                            WaitForAbort = false;
                            break;
                        }
                    default:
                        // Indicate an event error and return error.
                        m_oEventThread.ErrorNotify(Error_DataUnknown, "XML error: Unrecognized or Obsolete Priority Msg ID ");
                        return Error_DataUnknown;
                }
                return (sendPriorityData(abyteBuff, WaitForAbort, puiTimeout));
            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.sendPriorityData() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;
            }
        }


        public uint sendPriorityData(AtAbort poData, uint puiTimeout)
        {
            byte[] abyteBuff = poData.ToBytes();

            if (poData.Reason == AbortReason.Internal)
                WaitForAbort = true;

            return (sendPriorityData(abyteBuff, WaitForAbort, puiTimeout));
        }

        public uint sendPriorityData(byte[] pbyteData, uint puiTimeout)
        {
            return (sendPriorityData(pbyteData, false, puiTimeout));
        }

        private uint sendPriorityData(byte[] pbyteData, bool pbWaitForAbort, uint puiTimeout)
        {
            // Invoke pattern with three arguments; the status lands at index 4.
            ManualResetEvent oMREvent = new ManualResetEvent(false);
            ArrayList arlArgs = new ArrayList();

            arlArgs.Add(oMREvent);
            arlArgs.Add(pbyteData);
            arlArgs.Add(pbWaitForAbort);
            arlArgs.Add(puiTimeout);

            InvokeState invokeState = Invoke(new ThreadStart(InvokeSendPriorityData), arlArgs, oMREvent, puiTimeout);
            if (invokeState == InvokeState.Timeout)
                return (Error_Timeout);
            else if (invokeState == InvokeState.InvokeFailed)
                return (internalSendPriorityData(pbyteData, pbWaitForAbort, puiTimeout));

            return ((uint)arlArgs[arlArgs.Count - 1]);
        }

        private void InvokeSendPriorityData()
        {
            ArrayList arlArgs = m_lstParameters[System.Threading.Thread.CurrentThread.GetHashCode()] as ArrayList;

            ManualResetEvent oMREvent = (ManualResetEvent)arlArgs[0];
            byte[] pbyteData = (byte[])arlArgs[1];
            bool pbWaitForAbort = (bool)arlArgs[2];
            uint puiTimeout = (uint)arlArgs[3];

            uint uiStatus = internalSendPriorityData(pbyteData, pbWaitForAbort, puiTimeout);

            arlArgs.Add(uiStatus);
            oMREvent.Set();
        }

        private uint internalSendPriorityData(byte[] pbyteData, bool pbWaitForAbort, uint puiTimeout)
        {
            // Wraps the bytes in ActionData and writes them on the priority channel. A link error
            // stops the keep-alive monitor, and Error_NotConnected triggers one reconnect to port
            // + 1 and a resend. Unless an exception is caught, the returned code is the
            // priority-channel result; the repeat on the data channel below never changes it.
            try

            {
                if ((pbyteData == null) || (pbyteData.Length == 0))
                    return (Success);


                // Create a remote action to place the data into the buffer
                ActionData poData = new ActionData();
                poData.ActionContent = pbyteData;

                /* In the first try, store the exit code to sort out un-wanted exit codes.
                 * Concern here is something wrong that causes an infinite loop */

                uint code = sendData(tcpPriorityChannel, tcpPriorityStream, (uint)AtDataOpCodes.ActionData, poData.ToBytes(), puiTimeout);
                if (code == Error_CommunicationLink)
                {
                    // The server may no longer being running.
                    if (m_oAliveThread != null)
                    {
                        m_oAliveThread.StopThread();
                        m_oAliveThread = null;
                    }
                }
                if (code == Error_NotConnected)
                {
                    if (TryConnect(ref tcpPriorityChannel, ref tcpPriorityStream, LocalIPAddress, RemoteIPAddress, RemoteIPPort + 1))
                    {
                        code = sendData(tcpPriorityChannel, tcpPriorityStream, (uint)AtDataOpCodes.ActionData, poData.ToBytes(), puiTimeout);
                    }
                }

                if (code == Success)
                {
                    // Wait for ack back if abort priority msg to server.
                    if (pbWaitForAbort)
                    {
                        // Compares the first four bytes of the wrapped packet, read little-endian,
                        // with the Abort ID; only on a match is the 4-byte ack read from the
                        // priority channel.
                        if ((int)PriorityIDs.Abort == BitConverter.ToInt32(poData.ToBytes(), 0))
                            code = receiveAck(tcpPriorityChannel, tcpPriorityStream, puiTimeout);
                    }

                }
                if (code == Success)
                {
                    if (pbWaitForAbort)
                    {
                        // The repeat on the data channel is logged with IndexFlush. A link error
                        // or a missing channel triggers a reconnect to the data port, but only
                        // Error_NotConnected is followed by a resend.
                        Logging.Instance.Log(1, "\nLECSession.sendPriorityData() - Attempt send (data channel)= " +
                           IndexFlush.ToString() + "\n");
                        // Normal code executed when client attempts to abort a job immediately after run.
                        uint status = sendData(tcpDataChannel, tcpDataStream, (uint)AtDataOpCodes.ActionData, poData.ToBytes(), puiTimeout);
                        if (status == Error_CommunicationLink	// Remote host bounce
                            || status == Error_NotConnected	// remote host bounce with reconnect
                            )
                        {
                            if (TryConnect(ref tcpDataChannel, ref tcpDataStream, LocalIPAddress, RemoteIPAddress, RemoteIPPort))
                            {
                                if (status == Error_NotConnected)
                                {
                                    status = sendData(tcpDataChannel, tcpDataStream, (uint)AtDataOpCodes.ActionData, poData.ToBytes(), puiTimeout);
                                }
                            }
                        }
                    }
                }
                return (code);
            }
            catch (Exception poException)
            {
                Logging.Instance.Log(0, "LecSession.internalSendPriorityData() - Error_Exception= \n" + poException.Message + "\n");
                return Error_Exception;
            }
        }

        #endregion // Priority data management
        #region Internal Communications Helper

        #region Send/Receive Data
        // Send and receive packets of data

        private uint sendData(TcpClient poTcp, NetworkStream poNet, uint puiOpcode, byte[] pbytePacketData, uint puiTimeout)
        {
            // Frames the payload in a TransmitPacket with its opcode and size and writes the whole
            // packet in one call. An empty payload gives Success without writing. A missing client
            // or stream gives Error_NotConnected, an unwritable stream gives Error_AccessDenied,
            // and any exception while framing or writing gives Error_CommunicationLink.
            if ((pbytePacketData == null) || (pbytePacketData.Length == 0))
                return (Success);

            // Default values for the event thread
            if (poTcp != null && poNet != null)
            {
                try
                {
                    // Prepare the data to be sent using the standard packet structure.
                    if (poNet.CanWrite)
                    {
                        TransmitPacket poPacket = new TransmitPacket();
                        // Both address fields of the packet header are filled with 127.0.0.1.
                        poPacket.Address = IPAddress.Parse("127.0.0.1");
                        poPacket.RequestAddress = IPAddress.Parse("127.0.0.1");
                        poPacket.Opcode = puiOpcode;
                        poPacket.DataSize = (uint)pbytePacketData.Length;
                        poPacket.Data = pbytePacketData;

                        byte[] abyteOutBuffer = poPacket.ToBytes();

                        // Clear the stream write timeout, a previous forced end of a send may have shortened it.
                        poNet.WriteTimeout = Timeout.Infinite;

                        // Ready to send.
                        poNet.Write(abyteOutBuffer, 0, abyteOutBuffer.Length);
                        // With binary logging on, every written packet is also appended to a .job
                        // file in the executable's folder; the file is created once per log with
                        // FileMode.Create. With logging off, an open log is closed here.
                        if (bLogBinaryJobs == true)
                        {
                            string date = DateTime.Now.Date.ToShortDateString();
                            string time = Convert.ToInt32(DateTime.Now.TimeOfDay.TotalMilliseconds).ToString();
                            string extension = "_" + date + "_" + time;
                            extension = extension.Replace("/", "_");
                            extension = extension.Replace(":", "_");
                            if (m_oBinaryLog == null)
                            {
                                string strFilePath = @strAppPath + "\\BinaryjobsSent" + extension + ".job";
                                m_oBinaryLog = new BinaryWriter(File.Open(strFilePath, FileMode.Create));

                            }
                            if (m_oBinaryLog != null)
                            {
                                m_oBinaryLog.Write(abyteOutBuffer, 0, abyteOutBuffer.Length);
                                m_oBinaryLog.Flush();
                            }
                        }// end if true
                        else
                        {
                          if (m_oBinaryLog != null)
                          {
                              m_oBinaryLog.Flush();
                              m_oBinaryLog.Close();
                              m_oBinaryLog = null;
                          }
                        }//end else
                    }
                    else
                    {
                        return Error_AccessDenied;
                    }
                }
                catch (Exception)
                {
                    return Error_CommunicationLink;
                }
            }
            else
            {
                // Not available.
                return Error_NotConnected;
            }

            return Success;
        }

        private uint receiveAck(TcpClient poTcp, NetworkStream poNet, uint puiTimeout)
        {
            // Reads up to four bytes and does not inspect them; returning from Read counts as the
            // acknowledgement. Read blocks until data arrives or the connection closes.
            if (poTcp != null && poNet != null)
            {
                try
                {
                    if (poNet.CanRead)
                    {
                        byte[] abyteBuffer = new byte[4];

                        // Read from data stream.
                        poNet.Read(abyteBuffer, 0, abyteBuffer.Length);
                    }
                    else
                    {
                        return Error_AccessDenied;
                    }
                }
                catch (Exception)
                {
                    return Error_CommunicationLink;
                }
            }
            else
            {
                // Not available.
                return Error_NotConnected;
            }
            return Success;
        }
        #endregion // Send/Receive Data

        #region TCP Channel Management
        /// <summary>
        /// Replaces a channel pair in place. The ref parameters are the caller's fields, so closing
        /// and nulling them here also clears those fields, and on success both hold the new
        /// connection. The local endpoint comes from the localIPAddress field. Unlike the
        /// connections made at login, it sets NoDelay, which turns off Nagle batching so small
        /// packets go out at once.
        /// </summary>
        private bool TryConnect(ref TcpClient poTcp, ref NetworkStream poNet, string localAddress, string remoteAddress, int remotePort)
        {
            // Cleanup existing tcp channel data.
            if (poNet != null)
            {
                poNet.Close();
                poNet = null;
            }

            if (poTcp != null)
            {
                poTcp.Close();
                poTcp = null;
            }

            // Create the new TCP channel
            try
            {
                IPEndPoint addrLocalEndpoint;
                // Create local endpoint to bind to in case the PC has multiple NICs
                if (localIPAddress == "0.0.0.0" || localIPAddress == "")
                {
                    addrLocalEndpoint = new IPEndPoint(IPAddress.Any, 0);
                }
                else
                {
                    addrLocalEndpoint = new IPEndPoint(IPAddress.Parse(localIPAddress), 0);
                }

                // Create the TCP Client and connect
                poTcp = new TcpClient(addrLocalEndpoint);
                poTcp.Connect(remoteAddress, remotePort);

                // Setup some TCP client options.
                LingerOption loLinger = new LingerOption(false, 1);
                poTcp.LingerState = loLinger;
                poTcp.NoDelay = true;
            }
            catch (Exception)
            {
                return (false);
            }

            try
            {
                // Open the client data stream
                poNet = poTcp.GetStream();
            }
            catch (Exception)
            {
                // A failed GetStream closes and clears the new client, so the caller sees both
                // fields null and a false result.
                poTcp.Close();
                poTcp = null;
                return (false);
            }

            return (true);
        }
        #endregion // TCP Channel Management

        #region Server Connection/File Retrieval

        private bool PromptConnectRetry(ref string pstrHost, ref int piPort, ref string pstrUser, ref string pstrPass,
            ArrayList plstHostNames)
        {
            // Empties the user name and password before passing the retry message on.
            String strMessage = "Connection failed.  Validate information and click Connect.";
            pstrUser = "";
            pstrPass = "";

            return (PromptConnectComplete(ref pstrHost, ref piPort, ref pstrUser, ref pstrPass,
                plstHostNames, strMessage));
        }

        private bool PromptConnectComplete(ref string pstrHost, ref int piPort, ref string pstrUser, ref string pstrPass,
            ArrayList plstHostNames)
        {
            return (PromptConnectComplete(ref pstrHost, ref piPort, ref pstrUser, ref pstrPass, plstHostNames, ""));
        }

        private bool PromptConnectComplete(ref string pstrHost, ref int piPort, ref string pstrUser, ref string pstrPass,
            ArrayList plstHostNames, string pstrMessage)
        {
            // Returns true and leaves every argument unchanged, so callers always continue as if
            // the user had confirmed.
            return true;
        }

        /// <summary>
        /// Aborts only the most recent transfer connection, because MoveFile keeps a single
        /// reference and clears it when a transfer ends; with no transfer active, nothing happens.
        /// </summary>
        public void AbortMoveFile()
        {
            // Calling the Abort method will throw an exception, but we don't
            //  care since we're using this as a sort-of forced thread kill.
            if (moveFileConnection != null)
            {
                moveFileConnection.Abort();
            }
        }

        /// <summary>
        /// Transfers one file between a local path and a remote name in the target folder over a
        /// new FTP connection: select the folder, move into it (creating it for uploads), check the
        /// listing, then download or upload. A Drive or unknown target, or a missing folder, gives
        /// Error_PathNotFound, and a failed connection gives Error_Network. An existing file
        /// without overwrite gives Error_DataExists, a missing download gives Error_DataNotFound,
        /// and a transfer that reports failure gives Error_Access. Exceptions from the FTP client
        /// are left to the caller's catch.
        /// </summary>
        private uint MoveFile(string pstrLocal, string pstrRemote, int targetLocation, bool pbDownload, bool pbOverwrite)
        {

            // Select the remote directory for the target location.
            string strRemoteFolder;
            switch (targetLocation)
            {
                case (int)FileDestination.Config:
                    strRemoteFolder = ConfigRemotePath;
                    break;
                case (int)FileDestination.Fonts:
                    strRemoteFolder = FontPath;
                    break;
                case (int)FileDestination.JobFlash:
                    strRemoteFolder = JobRemoteInternalPath;
                    break;
                case (int)FileDestination.JobUSB:
                    strRemoteFolder = JobRemoteExternalPath;
                    break;
                default:
                    return Error_PathNotFound;
            }

            Logging.Instance.Log(Logging.LogLevel.Debug, "LECSession.internalRequestFixedData() attempting FTP connect.\n");
            FtpConnection client = new FtpConnection();
            // Set the local IP address each time a new connection is created,
            //  rather than leaving it unassigned (using default gateway interface),
            //  via the LocalIPAddress property.  Changing this value between 
            //  connections affects all new connections, not existing, active 
            //  connections.
            client.LocalIPAddress = this.LocalIPAddress;


            // Set the hostname and credentials.
            client.Hostname = RemoteIPAddress;
            client.Username = strUsername;
            client.Password = strPassword;


            // Connect to the FTP server and start a session.
            client.Connect();

            if (!client.IsConnected)
            {
                Logging.Instance.Log(0, "LECSession.internalRequestFixedData() FTP connect FAILED.\n");
                return Error_Network;
            }

            // During a self-abort, several lingering connections are created.
            //   Use this property in the finally clause to disconnect any lingering connections.
            moveFileConnection = client;

            string strFolder = strRemoteFolder.Replace("\\", "/");

            // Set the destination path.  FTP servers will assume this
            //  directory exists, so manually verify with workdir property.
            if (strFolder.CompareTo(client.WorkDir) != 0)
            {
                client.ChangeWorkDir(strFolder);

                if (strFolder.CompareTo(client.WorkDir) != 0)
                {
                    if (pbDownload)
                    {
                        client.Disconnect();
                        moveFileConnection = null;
                        return Error_PathNotFound;
                    }
                    else	// Path not valid, this is a special case where we can validate upload dir.
                    {
                        // Uploads rebuild the path from the root one component at a time.
                        // /Disk/LEC/Config splits into an empty part, Disk, LEC and Config. Each
                        // non-empty part is created if absent, entered and checked, so WorkDir
                        // must read /Disk, then /Disk/LEC, then /Disk/LEC/Config.
                        string strParent = "";
                        client.ChangeWorkDir("/");
                        string[] astrParts = strFolder.Split(new char[] { '/' });
                        foreach (string strPart in astrParts)
                        {
                            // USBFlash is never created. The current folder, which is the root
                            // when USBFlash is the first part, must list a USBFlash directory, or
                            // the upload fails with Error_PathNotFound.
                            if (strPart.CompareTo("USBFlash") == 0)	// For instance, we don't want to create this automatically!
                            {
                                if (client.GetList())
                                {
                                    FileItem[] rootList = client.GetDirectoryListing();
                                    if (rootList != null && rootList.Length > 0)
                                    {
                                        // Was the directory found?
                                        bool bFound = false;
                                        foreach (FileItem rootItem in rootList)
                                        {
                                            if (rootItem.IsDirectory)
                                            {
                                                if (rootItem.FileTitle.CompareTo("USBFlash") == 0)
                                                {
                                                    bFound = true;
                                                    break;
                                                }
                                            }
                                        }

                                        // If we didn't find the use USBFlash dir.
                                        if (!bFound)
                                        {
                                            client.Disconnect();
                                            moveFileConnection = null;
                                            return Error_PathNotFound;
                                        }
                                    }
                                    else
                                    {
                                        client.Disconnect();
                                        moveFileConnection = null;
                                        return Error_PathNotFound;
                                    }
                                }
                            }

                            if (strPart.CompareTo("") != 0)
                            {
                                // If the command fails, just let the next ChangeWorkDir call
                                //   handle the error processing, avoids exception handling
                                //   for normal directory traversal.
                                client.MakeDir(strPart);
                                client.ChangeWorkDir(strPart);
                                strParent = strParent + "/" + strPart;
                                if (strParent.CompareTo(client.WorkDir) != 0)
                                {
                                    client.Disconnect();
                                    moveFileConnection = null;
                                    return Error_PathNotFound;
                                }
                            }

                        }
                        if (strFolder.CompareTo(client.WorkDir) != 0)
                        {
                            client.Disconnect();
                            moveFileConnection = null;
                            return Error_PathNotFound;
                        }
                    }
                }
            }

            // After we have successfully changed to the temporary directory,
            // verify that the file exists if we are downloading it, or
            // verify that the file does not exist if we are uploading it
            // and the file overwrite flag is set to off.
            // If we're going to overwrite, we should delete the corresponding
            // .cor (correction map) file
            if (client.GetList())
            {
                // Names are compared after upper-casing both, so JOB1.WLB matches job1.wlb. An
                // empty or failed listing only matters for downloads, which then get
                // Error_DataNotFound.
                FileItem[] fullList = client.GetDirectoryListing();
                if (fullList != null && fullList.Length > 0)
                {
                    bool bFound = false;
                    foreach (FileItem item in fullList)
                    {
                        if (!item.IsDirectory)
                        {
                            // case insensitive search
                            if (item.FileTitle.ToUpper().CompareTo(pstrRemote.ToUpper()) == 0)
                            {
                                bFound = true;
                                break;
                            }
                        }
                    }

                    if (bFound)
                    {
                        if (!pbDownload && !pbOverwrite)
                        {
                            client.Disconnect();
                            moveFileConnection = null;
                            return Error_DataExists;
                        }
                    }
                    else
                    {
                        if (pbDownload)
                        {
                            client.Disconnect();
                            moveFileConnection = null;
                            return Error_DataNotFound;
                        }
                    }
                }
                else
                {
                    if (pbDownload)
                    {
                        client.Disconnect();
                        moveFileConnection = null;
                        return Error_DataNotFound;
                    }
                }
            }
            else
            {
                if (pbDownload)
                {
                    client.Disconnect();
                    moveFileConnection = null;
                    return Error_DataNotFound;
                }
            }

            // Download or Upload files using the FTP connection commands
            bool bStatus = false;
            if (pbDownload)
            {
                bStatus = client.DownloadFile(pstrRemote, pstrLocal);
            }
            else
            {
                // Remove the correction map file
                string strCorrectionFile = System.IO.Path.GetFileNameWithoutExtension(pstrRemote) + ".cor";
                // Before an upload of job1.wlb, job1.cor is removed if it exists, and then the old
                // copy of job1.wlb itself.
                if (client.FileExists(strCorrectionFile))
                    client.Delete(strCorrectionFile);

                // Remove the same file as the one being updated.  This may happen on a non-
                //  sorted remote file system.
                client.Delete(pstrRemote);
                bStatus = client.UploadFile(pstrLocal, pstrRemote);
            }

            // The connection is closed before the result is checked; a false transfer result
            // becomes Error_Access (13).
            client.Disconnect();
            moveFileConnection = null;

            // Verify the file was transfered
            if (!bStatus)
            {
                return Error_Access;
            }

            return Success;
        }

        #endregion // Server Connection/File Retrieval

        #region Event Thread Handling

        /// <summary>
        /// Callback called when the event thread receives an event packet.  Forwards it to
        /// the message event subscribers unless an abort is pending.
        /// </summary>
        /// <param name="puiPayloadHigh"></param>
        /// <param name="puiPayloadLow"></param>
        private void EventHandler_OnEventNotify(uint puiPayloadHigh, uint puiPayloadLow)
        {
            try
            {
                // Only the lower 16 bits hold the opcode.
                LECOpcodes opCode = AtCommand.ToServerOpcode((int)puiPayloadHigh & 0x0000FFFF);
                if (opCode == LECOpcodes.Interlocks)
                {
                    // Check for abort messages.
                    int iCode = (int)((puiPayloadHigh >> 16) & 0x0000FFFF);

                    // The code comes from the upper 16 bits, so a payload of 0x00050012 yields
                    // code 5 with opcode bits 0x0012. Only codes in the user-event range are
                    // checked, and only AbortComplete clears the flag.
                    if ((iCode >= (int)DeviceEvents.FirstUserEvent) &&
                        (iCode <= (int)DeviceEvents.LastUserEvent))
                    {
                        if (iCode == (int)DeviceEvents.AbortComplete)
                            WaitForAbort = false;
                    }
                }
                // The flag is cleared before this test, so the AbortComplete event itself reaches
                // subscribers, while the events that arrived before it were withheld.
                if (!WaitForAbort && onMessageEvent != null)
                {
                    onMessageEvent(puiPayloadHigh, puiPayloadLow);
                }
            }
            catch (Exception)
            {
                // Eat the exception, since this is a user provided method,
                //  we don't have a good way to catch.
            }
        }

        /// <summary>
        /// Forwards data notifications unconditionally; unlike message events, they are not held
        /// back while an abort is pending.
        /// </summary>
        private void EventHandler_OnDataNotify(uint puiPayloadHigh, uint puiPayloadLow, string pstrData)
        {
            try
            {
                if (onDataEvent != null)
                    onDataEvent(puiPayloadHigh, puiPayloadLow, pstrData);
            }
            catch (Exception)
            {
                // Eat the exception, since this is a user provided method,
                //  we don't have a good way to catch.
            }
        }

        /// <summary>
        /// On a lost connection, the keep-alive reference is nulled before logging out, so the
        /// Dispose inside logout does not call StopThread on that thread. logoutSession(0) lets
        /// Invoke wait without limit. Subscribers are told about every notification, connected or
        /// not, after any logout.
        /// </summary>
        private void AliveHandler_OnConnectionNotify(string pstrName, bool pbConnected)
        {
            // If connection lost, shut the session down.
            if (pbConnected == false && SessionActive)
            {
                m_oAliveThread = null;
                logoutSession(0);
            }

            if (onConnectionEvent != null)
                onConnectionEvent(pstrName, pbConnected);
        }
        #endregion // Event thread handling

        #region Helper(s)

        /// <summary>
        /// Runs poStartObject on a background thread whose argument list is stored under the
        /// thread's hash code, and waits up to one second first so quick operations return without
        /// the longer wait. If the worker is still Unstarted after that, Invoke reports
        /// InvokeFailed and the caller does the work itself; otherwise it waits for the rest of the
        /// timeout. When that expires, it shortens the data stream's WriteTimeout to 10 ms, gives
        /// the worker 60 more seconds, aborts the worker if it is still running, and reports
        /// Timeout.
        /// </summary>
        private InvokeState Invoke(ThreadStart poStartObject, ArrayList poArguments, ManualResetEvent poSignal, uint puiTimeout)
        {
            InvokeState status = InvokeState.Completed;

            Thread poWorker = new Thread(poStartObject);
            poWorker.IsBackground = true;

            // The Thread object's hash code serves as its identity; the worker finds its entry
            // with Thread.CurrentThread, which is the same object.
            int threadId = poWorker.GetHashCode();
            m_lstParameters.Add(threadId, poArguments);
            poWorker.Start();

            // Do not consider a timeout until a second has elapsed.  Allows fires and forgets
            // to complete synchronously.
            bool bComplete = poSignal.WaitOne(1000, false);
            if (!bComplete)
            {
                if ((poWorker.ThreadState & System.Threading.ThreadState.Unstarted) != 0)
                {
                    // Assume the worker actually did not start.  Use standard exit.
                    return (InvokeState.InvokeFailed);
                }

                // Wait for event to occur or timeout.
                if (puiTimeout == 0)
                    // Wait forever until reply is handled
                    bComplete = poSignal.WaitOne();
                else
                    bComplete = poSignal.WaitOne(((int)puiTimeout - 1) * 1000, false);

                if (!bComplete)
                {
                    Logging.Instance.Log("Invoke(LECSession.sendStreamData()) force SendData() to end.\n");
                    // The worker thread could be hung inside of TcpClient Write.  Simply cancel the timeout
                    //  on that request to allow the worker thread to exit gracefully.  SetSocketOption( ) also doesn't work.
                    if (tcpDataStream != null)
                        tcpDataStream.WriteTimeout = 10;

                    // Wait up to 1 minute for the worker to complete.
                    if (!poSignal.WaitOne(1000 * 60, false))
                    {
                        poWorker.Abort();
                    }

                    status = InvokeState.Timeout;
                }
            }

            // The argument list leaves the table once the wait is over. A worker that finishes
            // after a timeout still writes into its own list, which the caller no longer reads.
            m_lstParameters.Remove(threadId);
            return (status);
        }

        // Support function for obtaining the error description from the
        //  error code.  Note that this was originally part of the Station
        //  class, so it maintains its scope here for b/w compatibility.

        public string GetErrorCodeDescription(uint iCode)
        {
            return (GlobalCodes.GetErrorCodeDescription(iCode));
        }

        // Support function for obtaining the job status description from
        //   the status code.
        public string GetJobStatusDescription(uint iCode)
        {
            return (GlobalCodes.GetJobStatusDescription(iCode));
        }

        // Support function for saving debug information to a log file.
        public void DbgWrite(int iLevel, string strMsg)
        {
            Logging.Instance.Log(iLevel, strMsg);
        }
        #endregion // Helper(s)

        #endregion // Internal Communications Helper
    }
}
