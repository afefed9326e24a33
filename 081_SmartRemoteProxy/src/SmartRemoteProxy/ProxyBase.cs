namespace SmartRemoteProxy
{
    /// <summary>
    /// base class for other ivp classes
    /// </summary>
    public class ProxyBase
    {
        /// <summary>
        /// Each proxy expects one response case; any other case is treated as a transfer error.
        /// </summary>
        private WLIRemote.WLIResponse.ResponseOneofCase m_ResponseOneofCaseType;  //for consistency checking of response
        protected WLIRemote.WLIResponse m_WLIResponse;    //protobuf response objects
        protected WLIRemote.WLIRequest m_WLIRequest;      //protobuf request objects
        private NetworkControlInterface m_ControlInterface;

        /// <summary>
        /// class constructor
        /// </summary>
        /// <param name="oneofCase"></param>
        protected internal ProxyBase(WLIRemote.WLIResponse.ResponseOneofCase oneofCase)
        {
            // All proxies share the one NetworkControlInterface instance, which is why the lock
            // below is static.
            m_ControlInterface = NetworkControlInterface.Instance;

            m_ResponseOneofCaseType = oneofCase;
            m_WLIRequest = new WLIRemote.WLIRequest();
            m_WLIResponse = new WLIRemote.WLIResponse();
        }

        /// <summary>
        /// Static, so one lock serialises requests across every proxy instance and type, not just
        /// this object.
        /// </summary>
        protected static readonly object m_Lock = new object();  //synchronization lock

        /// <summary>
        /// transfers data
        /// </summary>
        protected internal void SendRequestAndGetResponse()
        {
            lock (m_Lock)
            {
                // Cleared first so a field from the previous response cannot be mistaken for this
                // one's result.
                m_WLIResponse.ClearResponse();
                try
                {
                    m_ControlInterface.SendRequest(ref m_WLIRequest, ref m_WLIResponse);  //send generic request, get generic response back
                }
                finally
                {
                    // Runs even when sending throws, so the request's oneof is reset before the
                    // next call builds its own.
                    m_WLIRequest.ClearRequest();   //release repeated fields
                }
                //check if there has been an error on the server
                if (m_WLIResponse.ResponseCase == WLIRemote.WLIResponse.ResponseOneofCase.ErrResp)
                {
                    WLIRemote.ErrorResponse err = m_WLIResponse.ErrResp;
                    // Server errors are checked before the type check so the server's code and
                    // message reach the caller instead of a generic mismatch.
                    throw new ServerResponseErrorException(err.ErrorCode, "Received Error response from server : " + err.ErrorMessage);  //throw exception
                }
                //check if response is of expected type
                if (m_WLIResponse.ResponseCase != m_ResponseOneofCaseType)
                {
                    // Also catches an empty response, whose case is not the expected one.
                    throw new ProxyDataTransferException("Error : received response is not recognized.");  //throw exception
                }
            }
        }
    };
}
