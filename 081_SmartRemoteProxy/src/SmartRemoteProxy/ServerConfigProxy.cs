/*
 * Connects to the remote server, starts the three data-interface threads and sends the Init
 * configuration; later it tears the session down again or asks the server for the text of an error
 * code. InitializeSmartRemoteProxy opens the session: it registers the user-response and
 * program-message callbacks, opens the control connection, starts data threads on consecutive
 * ports and returns the server's IsInit answer, which IsInit then reports. DeInit and CloseServer
 * send Close or Exit, tolerate the transfer error that follows, stop the data threads and
 * disconnect. Each method builds a fresh ServerConfigRequest and sends it through the inherited
 * request and response objects.
 */
namespace SmartRemoteProxy
{
    using System;
    using WLIRemote;
    /// <summary>
    /// This is the main GenIE Interface and a precondition of all other interfaces.
    /// </summary>
    public class ServerConfigProxy : ProxyBase
    {
        #region Public Enumerations

        /// @cond ExcludeFromDoc
        public enum UserNotificationType
        {
            InfoNotificationType = 0,
            WarningNotificationType,
            ErrorNotificationType
        }

        /// <summary>
        /// Each non-zero member is a distinct single bit, from 0x1 to 0x20, and NoneResponseType is
        /// zero.
        /// </summary>
        public enum UserResponseType
        {
            NoneResponseType = 0x0,
            OKResponseType = 0x1,
            CancelResponseType = 0x2,
            IgnoreResponseType = 0x4,
            RetryResponseType = 0x8,
            YesResponseType = 0x10,
            NoResponseType = 0x20,
        }
        /// @endcond
        #endregion Public Enumerations

        #region Private Member

        private bool ServerConfigProxy_IsInit;

        // Private Data Interface Instances
        private StreamDataInterface m_ImgDataInterface;
        /// <summary>
        /// Set in the constructor from the static Instance properties of the three data-interface
        /// classes.
        /// </summary>
        private SingleDataInterface m_MeasDataInterface;
        private StatusDataInterface m_StatusDataInterface;

        #endregion Private Member

        #region Constructors & Destructors

        public ServerConfigProxy() : base(global::WLIRemote.WLIResponse.ResponseOneofCase.ServerConfResp)
        {
            m_ImgDataInterface = StreamDataInterface.Instance;
            m_MeasDataInterface = SingleDataInterface.Instance;
            m_StatusDataInterface = StatusDataInterface.Instance;
        }

        #endregion Constructors & Destructors

        #region Public Methods

        /// <summary>
        /// The callbacks are stored on StatusDataInterface first, so they stay set even if the
        /// connection fails. Control uses port 11000, and the data threads use DataPort 11001 and
        /// the next two ports: image data 11001, measurement data 11002 and status data 11003. All
        /// three threads start before the Init request that carries DataPort and the settings name.
        /// </summary>
        public bool InitializeSmartRemoteProxy(string pIPAddress_p, string pSettingsFileName_p, UserResponseRequested pGetUserResponseFunction_p,
                                               ProgramMessageReceived pProcessProgramMessageFunction_p)
        {
            ServerConfigProxy_IsInit = false;
            ServerConfigRequest serverconfig = new ServerConfigRequest();

            // Set Function Callbacks
            StatusDataInterface.Instance.UserResponseRequesteCB = pGetUserResponseFunction_p;
            StatusDataInterface.Instance.ProgramMessageReceivedCB = pProcessProgramMessageFunction_p;

            // Connect to Remote Server
            try
            {
                NetworkControlInterface.Instance.Connect(pIPAddress_p, 11000);
            }
            catch (Exception)
            {
                ServerConfigProxy_IsInit = false;
                throw;
            }

            // Prepare Server Configuration
            serverconfig.TypeOfReq = ServerConfigRequest.Types.ValueType.Init;
            serverconfig.DataPort = 11001;
            serverconfig.ConfigName = pSettingsFileName_p;

            // Create DataInterface
            try
            {
                m_ImgDataInterface.CreateDataThread((UInt16)serverconfig.DataPort);
                m_MeasDataInterface.CreateDataThread((UInt16)(serverconfig.DataPort + 1));
                m_StatusDataInterface.CreateDataThread((UInt16)(serverconfig.DataPort + 2));
            }
            catch (Exception ex)
            {
                ServerConfigProxy_IsInit = false;
                // Any failure while starting a thread is rewrapped as a ProxyDataTransferException
                // that carries the original exception text.
                throw new ProxyDataTransferException("Failed to create data thread : " + ex.ToString());
            }

            // Send Configuration to remote_server
            try
            {
                m_WLIRequest.ServerConfReq = serverconfig;
                SendRequestAndGetResponse();
            }
            catch (ProxyDataTransferException)
            {
                throw;
            }
            catch (ServerResponseErrorException)
            {
                throw;
            }
            finally
            {
                // The finally clears the flag on every path, so it stays false after an exception;
                // only a completed exchange reaches the next line and takes the server's IsInit
                // value.
                ServerConfigProxy_IsInit = false;
            }

            ServerConfigProxy_IsInit = m_WLIResponse.ServerConfResp.IsInit;

            return ServerConfigProxy_IsInit;
        }

        /// <summary>
        /// Reports the flag last set by InitializeSmartRemoteProxy; DeInit and CloseServer set it
        /// back to false.
        /// </summary>
        public bool IsInit()
        {
            return ServerConfigProxy_IsInit;
        }

        /// <summary>
        /// Sends a Close request, then stops the data threads and disconnects. A
        /// ServerResponseErrorException leaves the method before that teardown, while a
        /// ProxyDataTransferException is swallowed so the teardown still runs.
        /// </summary>
        public void DeInit()
        {
            ServerConfigRequest serverconfig = new ServerConfigRequest();
            serverconfig.TypeOfReq = ServerConfigRequest.Types.ValueType.Close;
            m_WLIRequest.ServerConfReq = serverconfig;

            try
            {
                SendRequestAndGetResponse();
            }
            catch (ServerResponseErrorException)
            {
                throw;
            }
            catch (ProxyDataTransferException)
            {
                // This Error can be ignored because it is excepted behavior: the Remote Server closes all connections => cannot anymore send a answer
            }

            m_ImgDataInterface.CloseDataThread();
            m_MeasDataInterface.CloseDataThread();
            m_StatusDataInterface.CloseDataThread();
            try
            {
                NetworkControlInterface.Instance.Disconnect();
            }
            finally
            {
                // Clears the flag even when Disconnect throws.
                ServerConfigProxy_IsInit = false;
            }
            ServerConfigProxy_IsInit = false;
        }

        /// <summary>
        /// Same sequence as DeInit, except that the request type is Exit instead of Close.
        /// </summary>
        public void CloseServer()
        {
            ServerConfigRequest serverconfig = new ServerConfigRequest();
            serverconfig.TypeOfReq = ServerConfigRequest.Types.ValueType.Exit;
            m_WLIRequest.ServerConfReq = serverconfig;

            try
            {
                SendRequestAndGetResponse();
            }
            catch (ServerResponseErrorException)
            {
                throw;
            }
            catch (ProxyDataTransferException)
            {
                // This Error can be ignored because it is excepted behavior: the Remote Server closes all connections => cannot anymore send a answer
            }

            m_ImgDataInterface.CloseDataThread();
            m_MeasDataInterface.CloseDataThread();
            m_StatusDataInterface.CloseDataThread();

            try
            {
                NetworkControlInterface.Instance.Disconnect();
            }
            finally
            {
                ServerConfigProxy_IsInit = false;
            }

            ServerConfigProxy_IsInit = false;
        }

        /// <summary>
        /// Sends GetError with the error code carried in the DataPort field, and takes the
        /// description from the server's error reply. If the ServerResponseErrorException carries
        /// the same code, its Message becomes the result; an exception with any other code is
        /// rethrown. For example, asking about code 7 and receiving an exception with code 7
        /// returns that exception's message, while a normal reply leaves the description empty.
        /// </summary>
        public void GetErrorCodeDescription(UInt32 ErrorCode_p, out string pErrorCodeDescription_p)
        {
            pErrorCodeDescription_p = "";
            ServerConfigRequest serverconfig = new ServerConfigRequest();
            serverconfig.TypeOfReq = ServerConfigRequest.Types.ValueType.GetError;
            serverconfig.DataPort = ErrorCode_p;
            m_WLIRequest.ServerConfReq = serverconfig;
            try
            {
                SendRequestAndGetResponse();
            }
            catch (ServerResponseErrorException x)
            {
                if (x.ServerExceptionCode == ErrorCode_p)
                    pErrorCodeDescription_p = x.Message;
                else
                    throw;
            }
            catch (ProxyDataTransferException)
            {
                throw;
            }
        }

        #endregion Public Methods
    }
}
