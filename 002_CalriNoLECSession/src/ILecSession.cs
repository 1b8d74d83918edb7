using CalriNo.FTP;
using CalriNo.CommonLib.Protocol;
namespace CalriNo.LECSession
{
    /// <summary>
    /// Interface for LecSession.
    /// </summary>
    internal interface ILecSession
    {
        #region Properties

        /// <summary>
        /// Affects how long in seconds that the EC-1000 waits without rcving a Priority channel packet before shutting down. Default value is 240 seconds.
        /// </summary>
        uint KeepAliveRetryTime { get; set; }

        /// <summary>
        /// How often in seconds, the client sends heartbeat packets. Default value is 60 seconds.
        /// </summary>
        int HeartbeatPeriod { get; set; }

        /// <summary>
        /// Maximum amount of time in seconds that the client will wait for an ack when sending a Stream Channel packet.
        /// </summary>
        uint TransmitTimeout { get; set; }

        // Properties affected by LoginSession and ReloginSession
        string LocalIPAddress { get; set; }
        /// <summary>
        /// Port of the stream (data) channel; the session also uses this port plus one for the
        /// priority channel, plus two for the event listener and plus three for the keep-alive
        /// monitor, so four consecutive ports must be reachable.
        /// </summary>
        string RemoteIPAddress { get; set; }
        int RemoteIPPort { get; set; }
        /// <summary>
        /// True from the moment the priority channel stream is open during login until logout
        /// clears it; it does not by itself prove the data channel or background threads are
        /// running.
        /// </summary>
        bool SessionActive { get; }
        /// <summary>
        /// Default name used when a job is stored without an explicit storage name.
        /// </summary>
        string JobFile { get; }

        #endregion  // Properties

        #region Methods

        /// <summary>
        /// Logs a message to a logfile.
        /// </summary>
        /// <param name="iLevel">
        /// Flag indicating the level of the message.
        /// 0 = Message
        /// 1 = Warning
        /// 2 = Error
        /// </param>
        /// <param name="strMsg">
        /// Message to be logged.
        /// </param>
        void DbgWrite(int iLevel, string strMsg);

        /// <summary>
        /// Releases all resources associated with the LECSession object.
        /// </summary>
        void Dispose();

        /// <summary>
        /// Logs the client into the remote server (LEC Server).  The local and remote IP addresses and ports are optional.  If the remote values are not provided, the control will attempt a broadcast.  If nothing is returned, the connection will fail.  If only the user name and password are left blank then a prompt will appear asking for them.  Both channels and the background threads are started in this routine.
        /// </summary>
        /// <param name="localAddress">
        /// IP Address of the local Machine.
        /// </param>
        /// <param name="remoteAddress">
        /// IP Address of the remote machine.
        /// </param>
        /// <param name="remotePortNumber">
        /// The port number of the remote data port.
        /// </param>
        /// <param name="puiTimeout">
        /// Timeout, in seconds.
        /// </param>
        /// <returns>
        /// Success if the function executes successfully.
        /// Error_Access if the client doesn't have privileges.
        /// Error_CommunicationLink if the client isn't connected.
        /// Error_Exception 
        /// Error_InvalidParameter if the parameters are bad.
        /// Error_Network if there is a network problem.
        /// </returns>
        uint loginSession(string localAddress, string remoteAddress, int remotePortNumber, uint puiTimeout);

        /// <summary>
        /// Logs the client into the remote server (LEC Server) with a specified username and password.  The local and remote IP addresses and ports are optional. If the remote values are not provided or are incorrect, then the control will attempt a broadcast.  If nothing is returned, the connection will fail but a prompt will appear allowing the values to be corrected.  If only the user name and password are left blank then a prompt will appear asking for them.  Both channels and the background threads are started in this routine.
        /// </summary>
        /// <param name="localAddress">
        /// IP Address of the local Machine.
        /// </param>
        /// <param name="remoteAddress">
        /// IP Address of the remote machine.
        /// </param>
        /// <param name="remotePortNumber">
        /// The port number of the remote data port.
        /// </param>
        /// <param name="pstrUsername">
        /// The username for the remote server.
        /// </param>
        /// <param name="pstrPassword">
        /// The password of the remote server.
        /// </param>
        /// <param name="puiTimeout">
        /// Timeout, in seconds.
        /// </param>
        /// <returns>
        /// Success if the function executes successfully.
        /// Error_Access if the client doesn't have privileges.
        /// Error_CommunicationLink if the client isn't connected.
        /// Error_Exception 
        /// Error_InvalidParameter if the parameters are bad.
        /// Error_Network if there is a network problem.
        /// </returns>
        uint loginSession(string localAddress, string remoteAddress, int remotePortNumber,
                      string pstrUsername, string pstrPassword, uint puiTimeout);

        /// <summary>
        /// Logs the client out of the server. Both channels and the background threads are stopped in this routine.
        /// </summary>
        /// <param name="puiTimeout">
        /// Not being used at this time.
        /// </param>
        /// <returns>
        /// Success if the function executes successfully.
        /// Error_Access if the client doesn't have privileges.
        /// Error_CommunicationLink if the client isn't connected.
        /// Error_Exception
        /// Error_InvalidParameter if the parameters are bad.
        /// Error_Network if there is a network problem.
        /// </returns>
        uint logoutSession(uint puiTimeout);

        /// <summary>
        /// Copy a file from a sending data stream ex. \USBFlash\LEC\Jobs\Data.wjb, to the LEC Configuration or Job directory.
        /// </summary>
        /// <param name="iTargetLocation">
        /// Change to the drive of the local file Ex. DataStore.SourceXY = jobCommon.SourceXY;
        /// </param>
        /// <param name="pstrStorageName">
        /// Remote Name and path to be stored. An empty string prevents storage.
        /// </param>
        /// <param name="puiTimeout">
        /// Timeout, in seconds.
        /// </param>
        /// <returns>
        /// Success if the function executes successfully.
        /// Error_Aborting if an Abort message has been received and processing must be aborted.
        /// Error_Access if the client doesn't have privileges.
        /// Error_CommunicationLink if the client isn't connected.
        /// Error_DataNotFound if the data isn't found at the address provided.
        /// Error_Exception 
        /// Error_Network if there is a network problem.
        /// </returns>
        uint copyJobData(int iTargetLocation, string pstrStorageName, uint puiTimeout);

        /// <summary>
        /// Sends a large (> 1420 bytes) data to the server over the changeable data port using the 0x0084 Opcode.
        /// </summary>
        /// <param name="pstrStorageName">
        /// Remote Name and path to be stored. An empty string prevents storage.
        /// </param>
        /// <param name="puiTimeout">
        /// Timeout, in seconds.
        /// </param>
        /// <returns>
        /// Success if the function executes successfully.  When using the JobFlash, the extension of the file must be .wlb, unless the file is located in the LEC\Config directory.
        /// Error_Aborting if an Abort message has been received and processing must be aborted.
        /// Error_CommunicationLink if the client isn't connected.
        /// Error_DataNotFound if the data isn't found at the address provided.
        /// Error_Exception 
        /// Error_Network if there is a network problem.
        /// </returns>
        uint sendJobData(string pstrStorageName, uint puiTimeout);

        /// <summary>
        /// Sends a data packet containing fixed data over the fixed data port.  Processing of the data occurs according to the Tools settings.
        /// </summary>
        /// <param name="poData">
        /// Fixed data in one of many formats that inherit from IBaseConfig.
        /// </param>
        /// <param name="pstrStorageName">
        /// Remote Name and path to be stored. An empty string prevents storage.
        /// </param>
        /// <param name="puiTimeout">
        /// Timeout, in seconds.
        /// </param>
        /// <return>
        /// Success if the function executes successfully.
        /// Error_Aborting if an Abort message has been received and processing must be aborted.
        /// Error_CommunicationLink if the client isn't connected.
        /// Error_DataUnknown if poData is null.
        /// Error_Exception
        /// Error_Network if there is a network problem.
        /// </return>
        uint sendFixedData(BaseConfig poData, string pstrStorageName, uint puiTimeout);

        /// <summary>
        /// Sends a data packet containing fixed data over the fixed data port.  Processing of the data occurs according to the Tools settings.
        /// </summary>
        /// <param name="poData">
        /// Fixed data in one of many formats that inherit from IBaseConfig.
        /// </param>
        /// <param name="puiTimeout">
        /// Timeout, in seconds.
        /// </param>
        /// <returns>
        /// Success if the function executes successfully.
        /// Error_Aborting if an Abort message has been received and processing must be aborted.
        /// Error_CommunicationLink if the client isn't connected.
        /// Error_DataUnknown if poData is null.
        /// Error_Exception
        /// Error_Network if there is a network problem.
        /// </returns>
        uint sendFixedData(BaseConfig poData, uint puiTimeout);

        /// <summary>
        /// Sends a data packet containing fixed data over the fixed data port.  Processing of the data occurs according to the Tools settings.
        /// </summary>
        /// <param name="pstrData">
        /// The XML data wrapped in a Data tag with attributes of type and rev.
        /// </param>
        /// <param name="pstrStorageName">
        /// Remote Name and path to be stored. An empty string prevents storage.
        /// </param>
        /// <param name="puiTimeout">
        /// Timeout, in seconds.
        /// </param>
        /// <return>
        /// Success if the function executes successfully.
        /// Error_Aborting if an Abort message has been received and processing must be aborted.
        /// Error_CommunicationLink if the client isn't connected.
        /// Error_DataUnknown if pstrData is empty or null.
        /// Error_Exception
        /// Error_Network if there is a network problem.
        /// </return>
        uint sendFixedData(string pstrData, string pstrStorageName, uint puiTimeout);

        /// <summary>
        /// Sends a data packet containing fixed data over the fixed data port.  Processing of the data occurs according to the Tools settings.
        /// </summary>
        /// <param name="pstrData">
        /// The XML data wrapped in a Data tag with attributes of type and rev.
        /// </param>
        /// <param name="puiTimeout">
        /// Timeout, in seconds.
        /// </param>
        /// <return>
        /// Success if the function executes successfully.
        /// Error_Aborting if an Abort message has been received and processing must be aborted.
        /// Error_CommunicationLink if the client isn't connected.
        /// Error_DataUnknown if pstrData is empty or null.
        /// Error_Exception
        /// Error_Network if there is a network problem.
        /// </return>
        uint sendFixedData(string pstrData, uint puiTimeout);

        /// <summary>
        /// Sends a packet containing either Job or Action data. Used by JobPlayer primarily.
        /// </summary>
        /// <param name="poData">
        /// Writeable binary data.
        /// </param>
        /// <param name="puiTimeout">
        /// Timeout, in seconds.
        /// </param>
        /// <returns>
        /// Success if the function executes successfully.
        /// Error_Aborting if an Abort message has been received and processing must be aborted.
        /// Error_DataNotFound if poData is empty or null.
        /// Error_CommunicationLink if the client isn't connected.
        /// Exception
        /// </returns>
        uint sendStreamData(AtJob poData, uint puiTimeout);

        /// <summary>
        /// Sends Raw byte data to the server.
        /// </summary>
        /// <param name="pbyteData">
        /// Raw binary Job data.
        /// </param>
        /// <param name="puiTimeout">
        /// Timeout, in seconds.
        /// </param>
        /// <returns>
        /// Success if the function executes successfully.
        /// Error_Aborting if an Abort message has been received and processing must be aborted.
        /// Error_CommunicationLink if the client isn't connected.
        /// Error_DataNotFound if pbyteData empty or null.
        /// Error_Exception 
        /// Error_Network if there is a network problem.
        /// </returns>
        uint sendStreamData(byte[] pbyteData, uint puiTimeout);

        /// <summary>
        /// Sends a stream value to the server with an op code.
        /// </summary>
        /// <param name="puiOpcode">
        /// Op code of 0x4, 0x10, or 0x11 to send data on the JobData path.
        /// </param>
        /// <param name="pbyteData">
        /// Raw binary Job data.
        /// </param>
        /// <param name="puiTimeout">
        /// Timeout, in seconds.
        /// </param>
        /// <returns>
        /// Success if the function executes successfully.
        /// Error_Aborting if an Abort message has been received and processing must be aborted.
        /// Error_Buffer_Full if the data buffer has reached the maximum capability.
        /// Error_CommunicationLink if the client isn't connected.
        /// Error_DataNotFound if pbyteData empty or null.
        /// Error_Exception 
        /// Error_Network if there is a network problem.
        /// </returns>
        uint sendStreamData(uint puiOpcode, byte[] pbyteData, uint puiTimeout);

        /// <summary>
        /// Sends the XML encoded Generic Priority data to the LEC Server.
        /// </summary>
        /// <param name="pstrData">
        /// Priority opcode pair to be sent. Data needs to be formatted according to LEC API docs.
        /// </param>
        /// <param name="puiTimeout">
        /// Timeout, in seconds.
        /// </param>
        /// <returns>
        /// Success if the function executes successfully.
        /// Error_Aborting if an Abort message has been received and processing must be aborted.
        /// Error_CommunicationLink if the client isn't connected.
        /// Error_DataNotFound if pstrData empty or null.
        /// Error_Exception 
        /// Error_Network if there is a network problem.
        /// </returns>
        uint sendPriorityData(string pstrData, uint puiTimeout);

        /// <summary>
        /// Sends the Abort priority message to the LEC Server.
        /// </summary>
        /// <param name="poData">
        /// Fixed data in one of many formats that inherit from IBaseConfig.
        /// </param>
        /// <param name="puiTimeout">
        /// Timeout, in seconds.
        /// </param>
        /// <returns>
        ///  Success if the function executes successfully.
        /// Error_Aborting if an Abort message has been received and processing must be aborted.
        /// Error_CommunicationLink if the client isn't connected.
        /// Error_DataNotFound if pstrData empty or null.
        /// Error_Exception
        /// Error_Network if there is a network problem.
        /// </returns>
        uint sendPriorityData(AtAbort poData, uint puiTimeout);

        /// <summary>
        /// Sends Raw binary data over the Priority channel.
        /// </summary>
        /// <param name="pbyteData">
        /// Raw binary data.
        /// </param>
        /// <param name="puiTimeout">
        /// Timeout, in seconds.
        /// </param>
        /// <returns>
        /// Success if the function executes successfully.
        /// Error_Aborting if an Abort message has been received and processing must be aborted.
        /// Error_CommunicationLink if the client isn't connected.
        /// Error_DataNotFound if pstrData empty or null.
        /// Error_DataUnknown if data in other calss parameters unrecognized or max values exceeded.
        /// Error_Exception 
        /// Error_Network if there is a network problem.
        /// </returns>
        uint sendPriorityData(byte[] pbyteData, uint puiTimeout);

        /// <summary>
        /// Sends the Get Registers Request message and waits for the response.
        /// </summary>
        /// <param name="pstrData">
        /// The XML Priority data containing the Get Registers request.
        /// </param>
        /// <param name="pstrRegData">
        /// Registers Data requested returned in XML.
        /// </param>
        /// <param name="puiTimeout">
        /// Timeout, in seconds.
        /// </param>
        /// <returns>
        /// Success if the function executes successfully.
        /// </returns>
        uint getPriorityData(string pstrData, out string pstrRegData, uint puiTimeout);

        /// <summary>
        /// Request a list of valid LEC Job filenames currently loaded in the LEC Embedded System Flash storage or USB storage.
        /// </summary>
        /// <param name="targetLocation">Target system to request the job name assignments.</param>
        /// <param name="piJobCount">number of job names retrieved</param>
        /// <param name="pstrJobNames">list job names in XML format</param>
        /// <param name="puiTimeout">Timeout, in seconds.</param>
        /// <returns>Success if the function executes successfully.</returns>
        uint requestJobNameList(int targetLocation, out int piJobCount, out string pstrJobNames, uint puiTimeout);

        /// <summary>
        /// Request the number of files in the LEC Job directory for both Flash and USB.
        /// </summary>
        /// <param name="targetLocation">Target directory to query.</param>
        /// <param name="iJobCount">Number of jobs available in the directory.</param>
        /// <returns>Returns 0 for success, or its error code for failure.</returns>
        uint requestJobCount(int targetLocation, out int iJobCount);

        /// <summary>
        /// Request information regarding a specific job file.
        /// </summary>
        /// <param name="targetLocation">Target directory to query.</param>
        /// <param name="iJobIndex">Job index reference number, not to exceed the count returned from the
        ///  requestJobCount, not less than 0, using zero-based index.</param>
        /// <returns>Returns a referenced FileItem object.</returns>
        FileItem requestJobFileItemByIndex(int targetLocation, int iJobIndex);

        /// <summary>
        /// Requests specific fixed configuration data from the LEC Server using the Station (LEC) control port.
        /// </summary>
        /// arg:int piDataType - Flag indicating the type of fixed data being requested: 
        /// Config Descriptions: 
        /// <!--
        /// SysInfoConfigID = 1,        //!< System information 
        /// LensConfigID = 2,           //!< Lens information 
        /// UserAdjustHDID = 3,         //!< User adjustable main hardware configuration 
        /// UserAdjustRTID = 4,         //!< User adjustable real-time parameters 
        /// ControlConfigID = 5,        //!< Control Configuration 
        /// LaserConfigID = 6,          //!< Laser Configuration 
        /// LaserTestBlkCfgID = 7,      //!< Internally used configuration blocks 
        /// QFactorParamID = 8,         //!< Internally used configuration blocks 
        /// UserFactorsID = 9,          //!< Internally used configuration blocks 
        /// AdminConfigID = 10,         //!< Admin configuration blocks 
        /// FlashTableMapID = 11,       //!< Internally used configuration blocks 
        /// PageSequenceTableID = 12,   //!< Internally used configuration blocks 
        /// CorrectTableID = 13,        //!< Hi/Lo Correction correction tables 
        /// SerialStringTableID = 14,   //!< Internally used configuration blocks 
        /// OperatorVarID = 15,         //!< Configuration blocks 
        /// PerformanceMatrixID = 16    //!< Performance parameters 
        /// -->
        /// <param name="pstrStorageName">Name of the file to request from the server that contains the configuration information.</param>
        /// <param name="poData">The configuration data object returned from the server.  The configuration data object is returned from this method rather than as an argument in order to promote wider language support.</param>
        /// <param name="puiTimeout">Timeout, in seconds.  Specify zero for infinite timeout.</param>
        /// <returns> Success if the function executes successfully.</returns>
        uint requestFixedData(int piDataType, string pstrStorageName, out BaseConfig poData, uint puiTimeout);

        /// <summary>
        /// Requests fixed configuration data from the server in XML format (according to the DTD) using the Station (LEC) control port.
        /// </summary>
        /// <param name="piDataType">Flag indicating the type of fixed data being requested: 
        /// Config Descriptions: 
        /// <!--
        /// SysInfoConfigID = 1,        //!< System information 
        /// LensConfigID = 2,           //!< Lens information 
        /// UserAdjustHDID = 3,         //!< User adjustable main hardware configuration 
        /// UserAdjustRTID = 4,         //!< User adjustable real-time parameters 
        /// ControlConfigID = 5,        //!< Control Configuration 
        /// LaserConfigID = 6,          //!< Laser Configuration 
        /// LaserTestBlkCfgID = 7,      //!< Internally used configuration blocks 
        /// QFactorParamID = 8,         //!< Internally used configuration blocks 
        /// UserFactorsID = 9,          //!< Internally used configuration blocks 
        /// AdminConfigID = 10,         //!< Admin configuration blocks 
        /// FlashTableMapID = 11,       //!< Internally used configuration blocks 
        /// PageSequenceTableID = 12,   //!< Internally used configuration blocks 
        /// CorrectTableID = 13,        //!< Hi/Lo Correction correction tables 
        /// SerialStringTableID = 14,   //!< Internally used configuration blocks 
        /// OperatorVarID = 15,         //!< Configuration blocks 
        /// PerformanceMatrixID = 16    //!< Performance parameters 
        /// -->
        /// </param>
        /// <param name="pstrStorageName">
        /// Name of the file to request from the server that contains the configuration information.
        /// </param>
        /// <param name="pstrData">
        /// XML formatted string containing the configuration data wrapped in the Data tag.
        /// </param>
        /// <param name="puiTimeout">Timeout, in seconds.</param>
        /// <returns>
        /// Success if the function executes successfully.
        /// </returns>
        uint requestFixedData(int piDataType, string pstrStorageName, out string pstrData, uint puiTimeout);
        #endregion  // Methods
    }
}
