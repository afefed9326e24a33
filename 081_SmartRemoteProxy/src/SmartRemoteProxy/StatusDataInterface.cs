/*
 * Runs a background listener that accepts one TCP connection from the server and answers the state
 * requests it sends. CreateDataThread starts DataThread and spins until the listener is open.
 * DataThread then blocks on accept and parses each Receive as one WLIStateRequest. It turns that
 * request into one of the EventArgs types defined here, calls the matching delegate field on the
 * same thread and, for most request types, writes a WLIStateResponse back. Proxies such as
 * CalibrationConfigProxy fill the delegate fields through the shared Instance. CloseDataThread
 * sets the abort flag, stops the listener and disconnects the socket to unblock the thread, then
 * waits for it to end.
 */
namespace SmartRemoteProxy
{
    using System;
    using System.Net;
    using System.Net.Sockets;
    using System.Threading;
    using Google.Protobuf;

    // Event Arg Definition to pass relevant data when firing the event
    public class InterfaceCalibrationEventArgs : EventArgs
    {
        /// <summary>
        /// Calibration step id to be displayed in status.
        /// </summary>
        public int StepID;

        /// <summary>
        /// The instruction to be executed in the current step.
        /// </summary>
        public string StepDescription;

        /// <summary>
        /// Error code of the calibration step.
        /// </summary>
        public int ErrorCode;

        /// <summary>
        /// Calibration step options
        /// </summary>
        public CalibrationConfigProxy.CalibrationStepOptionID[] CalibrationStepOptions;


        /// <summary>
        /// Calibration step number to be displayed.
        /// </summary>
        public int StepNumber;

        /// <summary>
        /// Recommended positioning Direction.
        /// </summary>
        public CalibrationConfigProxy.PositioningDirection PositioningDirection;

        /// <summary>
        /// Recommended positioning distance.
        /// </summary>
        public double PositioningDistance;
    }

    /// <summary>
    /// Built from the Value field of a MultMeasurNumUpdate request.
    /// </summary>
    public class MultMeasExecutedMeasurmentNumChangeEventArgs : EventArgs
    {
        public MultMeasExecutedMeasurmentNumChangeEventArgs(int num)
        {
            MeasuremntNumber = num;
        }
        public int MeasuremntNumber;
    }

    /// <summary>
    /// Built from ScanRageStart and ScanRageEnd of a ScanRangeDetected request; the order of the
    /// two values is not checked.
    /// </summary>
    public class DetectedScanRangeEventArgs : EventArgs
    {
        public DetectedScanRangeEventArgs(double start, double end)
        {
            StartPosition = start;
            EndPosition = end;
        }
        public double StartPosition;
        public double EndPosition;
    }

    /// <summary>
    /// Built from PositionReached and ErrorCode of a PositioningStatusNotification, a request type
    /// that gets no reply.
    /// </summary>
    public class PositioningStatusEventArgs : EventArgs
    {
        public PositioningStatusEventArgs(bool PositionReached_p, int ErrorCode_p)
        {
            m_PositionReached = PositionReached_p;
            m_ErrorCode = ErrorCode_p;
        }
        public bool m_PositionReached;
        public int m_ErrorCode;
    };

    /// <summary>
    /// A single instance for the whole process: proxy calls write the delegate fields on the
    /// caller's thread, and DataThread reads them.
    /// </summary>
    internal class StatusDataInterface
    {
        #region Data Field
        /// <summary>
        /// CreateDataThread sets this before starting the thread, and DataThread reads it when it
        /// creates the listener.
        /// </summary>
        private ushort m_DataPort = 0;
        /// <summary>
        /// Set by CloseDataThread, and by DataThread itself on disconnect or read failure. It is
        /// checked once per loop pass and in the accept catch.
        /// </summary>
        private Boolean m_dataThreadAbort = false;
        /// <summary>
        /// DataThread raises this once the listener has started, and CreateDataThread spins until
        /// it does.
        /// </summary>
        private Boolean m_dataThreadReady = false;
        private Thread m_ReceiveDataThread = null;
        private Socket m_DataSocket = null;
        private TcpListener m_Listener = null;
        /// <summary>
        /// Each Receive is parsed as one complete request. A request larger than this arrives
        /// split, fails to parse, and the loop ends.
        /// </summary>
        const uint s_MaxDataSize = 1024;    // maximun data Size, If you request large amount of data,Increase s_MaxDataSize
        const int s_SocketTimeout = 2000;   // in Millisecond
        #endregion
        #region Constructors
        // private constructor for Singleton Pattern , Thread safe
        public static readonly Lazy<StatusDataInterface> lazy = new Lazy<StatusDataInterface>(() => new StatusDataInterface());

        /// <summary>
        /// Lazy creates the instance on first access and, in its default mode, only once even with
        /// concurrent callers.
        /// </summary>
        public static StatusDataInterface Instance
        { get { return lazy.Value; } }

        // implicit private constructor for Singleton Pattern, Thread safe
        private StatusDataInterface()
        {
            // All Settings Required for thread 1. Thread is created and started inside InitializeConnectionToServer 
            m_dataThreadAbort = false;
            m_dataThreadReady = false;
        }
        #endregion

        #region Connect to Server
        /// <summary>
        /// Returns only after DataThread is listening, so the server can connect as soon as the
        /// caller passes it the port.
        /// </summary>
        public void CreateDataThread(ushort dataPort)
        {
            m_DataPort = dataPort;

            m_dataThreadAbort = false;
            m_dataThreadReady = false;
            // Create Thread which receives Binary Data from Server
            try
            {
                m_ReceiveDataThread = new Thread(DataThread);
                m_ReceiveDataThread.Start();
            }
            catch (Exception ex)
            {
                throw new Exception("Error creating data thread", ex);
            }
            // Busy-waits, without sleeping, until DataThread sets m_dataThreadReady.
            do
            {
            } while (m_dataThreadReady == false);
        }

        /// <summary>
        /// The abort flag is set first, so DataThread reads the exceptions caused by stopping the
        /// listener or disconnecting as a shutdown rather than a failure.
        /// </summary>
        public void CloseDataThread()
        {
            m_dataThreadAbort = true;
            if (m_Listener != null)
            {
                // Stopping the listener makes a pending AcceptSocket throw, which releases a
                // thread still waiting for the server to connect.
                m_Listener.Stop();
            }
            if (m_DataSocket != null)
            {
                // Disconnecting releases a blocked Receive, and the loop then sees the abort flag.
                m_DataSocket.Disconnect(false);
            }
            if (m_ReceiveDataThread != null)
            {
                // Waits up to 4000 ms for the thread to end and throws if it is still alive.
                if (SpinWait.SpinUntil(() => m_ReceiveDataThread.IsAlive == false, 4000) == false)
                {
                    throw new Exception("Error data thread is not returning.");
                }
            }
        }

        //DataThread is responsible for reading status requests from Server and answering them
        public void DataThread()
        {
            try
            {
                // Listens on every local interface at the configured port.
                TcpListener listener = new TcpListener(IPAddress.Any, m_DataPort);
                m_Listener = listener;
                // The backlog is one, and once the first connection is accepted the listener is
                // stopped, so later connection attempts are refused.
                listener.Start(1);
                // Signal that data thread has started
                m_dataThreadReady = true;

                //socket based connection of new client
                m_DataSocket = listener.AcceptSocket();

                //socket based connection for single client that connects only.
                listener.Stop();
            }
            catch (Exception exp)
            {
                // The abort flag means CloseDataThread caused this failure, so the thread ends
                // without an error.
                if (m_dataThreadAbort)
                {
                    return;
                }
                // Any other listen or accept failure is thrown out of the thread.
                throw new Exception("DataThread : failed to listen on socket" + exp.ToString());
            }

            // A single 1024-byte buffer is reused for every request.
            byte[] m_ReceivedData = new byte[s_MaxDataSize];
            WLIState.WLIStateRequest dataReq = null;
            WLIState.WLIStateResponse responseToServer = null;

            while (m_dataThreadAbort == false)
            {
                try
                {
                    // Cleared on each pass so that a failed or empty receive never dispatches the
                    // previous request again.
                    dataReq = null;
                    // Block thread till data is received
                    int lastReceivedSize = m_DataSocket.Receive(m_ReceivedData, 0, (int)s_MaxDataSize, SocketFlags.None);
                    // Receive returns 0 when the server closes the connection, and that ends the
                    // loop.
                    if (lastReceivedSize != 0)
                    {
                        dataReq = WLIState.WLIStateRequest.Parser.ParseFrom(m_ReceivedData, 0, lastReceivedSize);
                    }
                    else
                    {
                        m_dataThreadAbort = true;
                    }
                }
                catch (SocketException exp)
                {
                    // Only a timeout keeps the loop running; any other socket error stops it.
                    if (exp.ErrorCode != (int)SocketError.TimedOut)
                    {
                        m_dataThreadAbort = true;
                    }
                }
                catch (Exception)
                {
                    // This covers parse failures caused by malformed data.
                    m_dataThreadAbort = true;
                }

                // Each handler runs synchronously on this thread, so the reply goes out only after
                // the delegate returns, and a handler that blocks delays the server.
                if (dataReq != null)
                {
                    switch (dataReq.StateReqType)
                    {
                        // A life sign gets a reply that carries only the request type.
                        case WLIState.WLIStateRequest.Types.ReqType.LifeSign:
                            {
                                responseToServer = new WLIState.WLIStateResponse();
                                responseToServer.ResponseType = WLIState.WLIStateRequest.Types.ReqType.LifeSign;
                            }
                            break;

                        case WLIState.WLIStateRequest.Types.ReqType.ProgramMessage:
                            {
                                // The notification type number is cast directly to
                                // ServerConfigProxy.UserNotificationType.
                                ProgramMessageEventArgs evtArgs = new ProgramMessageEventArgs(dataReq.Value, dataReq.AdditionalMsg, (ServerConfigProxy.UserNotificationType)(dataReq.UserNotificationType));
                                //Send ACK for Program Message

                                if (ProgramMessageReceivedCB != null)
                                {
                                    ProgramMessageReceivedCB(this, evtArgs);
                                }

                                responseToServer = new WLIState.WLIStateResponse();
                                responseToServer.ResponseType = WLIState.WLIStateRequest.Types.ReqType.ProgramMessage;
                            }
                            break;

                        // Whatever the handler writes into evtArgs.UserResponse before it returns
                        // is sent back to the server as the user's answer.
                        case WLIState.WLIStateRequest.Types.ReqType.UserResponseRequest:
                            {
                                UserResponseEventArgs evtArgs = new UserResponseEventArgs();

                                evtArgs.ProgramMessage = new ProgramMessageEventArgs(dataReq.Value, dataReq.AdditionalMsg, (ServerConfigProxy.UserNotificationType)(dataReq.UserNotificationType));
                                // One entry per possible response, each number cast to
                                // ServerConfigProxy.UserResponseType.
                                evtArgs.PossibleUserResponses = new ServerConfigProxy.UserResponseType[dataReq.PossibleResponses.Count];
                                for (int i = 0; i < dataReq.PossibleResponses.Count; i++)
                                {
                                    evtArgs.PossibleUserResponses[i] = (ServerConfigProxy.UserResponseType)(dataReq.PossibleResponses[i]);
                                }

                                if (UserResponseRequesteCB != null)
                                {
                                    UserResponseRequesteCB(this, evtArgs);
                                }

                                // Response -> UserMessage
                                responseToServer = new WLIState.WLIStateResponse();
                                responseToServer.ResponseType = WLIState.WLIStateRequest.Types.ReqType.UserResponseRequest;
                                // Read right after the delegate returns, so a value set later from
                                // another thread is not sent.
                                responseToServer.UserResponse = (WLIState.WLIStateRequest.Types.UserResponseType)(evtArgs.UserResponse);

                            } break;

                        case WLIState.WLIStateRequest.Types.ReqType.InterfaceCalibStep:
                            {
                                InterfaceCalibrationEventArgs evtArgs = new InterfaceCalibrationEventArgs();
                                // The request's Value field carries the step's error code.
                                evtArgs.ErrorCode = dataReq.Value;
                                evtArgs.PositioningDistance = dataReq.ItfcCalibReq.StepPositioningDistance;
                                evtArgs.StepDescription = dataReq.ItfcCalibReq.StepDescription;
                                evtArgs.StepID = dataReq.ItfcCalibReq.StepID;
                                evtArgs.StepNumber = dataReq.ItfcCalibReq.StepNumber;
                                evtArgs.PositioningDirection = (CalibrationConfigProxy.PositioningDirection)(dataReq.ItfcCalibReq.StepPosDirection);
                                // The array length comes from StepOptionIDsNumber, while the loop
                                // copies StepOption.Count entries. With a length of 3 and two
                                // listed options, the third element keeps 0, which is InitialStep.
                                evtArgs.CalibrationStepOptions = new CalibrationConfigProxy.CalibrationStepOptionID[dataReq.ItfcCalibReq.StepOptionIDsNumber];

                                for (int i = 0; i < dataReq.ItfcCalibReq.StepOption.Count; i++)
                                {
                                    evtArgs.CalibrationStepOptions[i] = (CalibrationConfigProxy.CalibrationStepOptionID)(dataReq.ItfcCalibReq.StepOption[i]);
                                }

                                if (InterfaceCalibrationStepRequestedCB != null)
                                {
                                    InterfaceCalibrationStepRequestedCB(this, evtArgs);
                                }

                                responseToServer = new WLIState.WLIStateResponse();
                                responseToServer.ResponseType = WLIState.WLIStateRequest.Types.ReqType.InterfaceCalibStep;
                            }
                            break;

                        case WLIState.WLIStateRequest.Types.ReqType.LateralCalibMarkers:
                            {
                                // The delegate receives only the sender and no marker coordinates.
                                if (LateralCalibrationMarkerPositionsAvailableCB != null)
                                {
                                    LateralCalibrationMarkerPositionsAvailableCB(this);
                                }

                                responseToServer = new WLIState.WLIStateResponse();
                                responseToServer.ResponseType = WLIState.WLIStateRequest.Types.ReqType.LateralCalibMarkers;
                            }
                            break;

                        /* multiple measurement notification to Client */
                        case WLIState.WLIStateRequest.Types.ReqType.MultMeasurNumUpdate:
                            {
                                MultMeasExecutedMeasurmentNumChangeEventArgs evtArgs = new MultMeasExecutedMeasurmentNumChangeEventArgs(dataReq.Value);
                                if (MultMeasureNumberUpdatedCB != null)
                                {
                                    MultMeasureNumberUpdatedCB(this, evtArgs);
                                }
                                responseToServer = new WLIState.WLIStateResponse();
                                responseToServer.ResponseType = WLIState.WLIStateRequest.Types.ReqType.MultMeasurNumUpdate;
                            }
                            break;

                        /* detected scan range notification to Client */
                        case WLIState.WLIStateRequest.Types.ReqType.ScanRangeDetected:
                            {
                                DetectedScanRangeEventArgs evtArgs = new DetectedScanRangeEventArgs(dataReq.ScanRageStart,dataReq.ScanRageEnd);
                                if (DetectedScanRangeAvailableCB != null)
                                {
                                    DetectedScanRangeAvailableCB(this, evtArgs);
                                }
                                responseToServer = new WLIState.WLIStateResponse();
                                responseToServer.ResponseType = WLIState.WLIStateRequest.Types.ReqType.ScanRangeDetected;
                            }
                            break;

                        case WLIState.WLIStateRequest.Types.ReqType.PositioningStatusNotification:
                            {
                                // No response is set here, so the send block below is skipped for
                                // this request type.
                                PositioningStatusEventArgs evtArgs = new PositioningStatusEventArgs(dataReq.PositionReached, dataReq.ErrorCode);
                                if (PositioningStatusNotificationAvailableCallBack != null)
                                {
                                    PositioningStatusNotificationAvailableCallBack(this, evtArgs);
                                }
                                // here no response to serve is needed to be sent to server
                            }
                            break;

                        // Unknown request types are ignored and get no reply.
                        default:
                            break;
                    }
                }
                if (responseToServer != null)
                {
                    try
                    {
                        responseToServer.CalculateSize();
                        // Send Response
                        using (var output = new NetworkStream(m_DataSocket))
                        {
                            // A NetworkStream built from a Socket does not own it by default, so
                            // disposing the stream leaves m_DataSocket open.
                            responseToServer.WriteTo(output);
                        }
                    }
                    catch (Exception)
                    {
                        // A failed send is dropped, and the finally block still clears both
                        // messages before the next pass.
                        continue;
                    }
                    finally
                    {
                        // The reset means a request that produces no reply cannot resend the
                        // previous response.
                        responseToServer = null;
                        dataReq = null;
                    }
                }
            }
        }
        #endregion
        #region User Response
        /// <summary>
        /// Each field holds one delegate, so assigning a new one replaces the previous handler.
        /// DataThread skips null fields but still answers the request.
        /// </summary>
        public UserResponseRequested UserResponseRequesteCB;
        public ProgramMessageReceived ProgramMessageReceivedCB;
        #endregion

        #region CalibrationConfig
        /// <summary>
        /// CalibrationConfigProxy writes these during calibration setup and step handling.
        /// </summary>
        public LateralCalibrationMarkerPositionsAvailable LateralCalibrationMarkerPositionsAvailableCB;
        public InterfaceCalibrationStepRequested InterfaceCalibrationStepRequestedCB;
        #endregion

        /// <summary>
        /// Of these three, only the positioning notification is left without a reply to the server.
        /// </summary>
        public MultMeasureNumberUpdated MultMeasureNumberUpdatedCB;
        public DetectedScanRangeAvailable DetectedScanRangeAvailableCB;
        public PositioningStatusNotificationAvailable PositioningStatusNotificationAvailableCallBack;
    }
}
