/*
 * Receives image frames that the server streams over a TCP connection it opens to this process.
 * StreamDataInterface uses the same singleton and thread pattern as StatusDataInterface:
 * CreateDataThread starts DataThread and spins until it listens, DataThread accepts one
 * connection, and CloseDataThread clears the request, sets the abort flag, stops the listener and
 * disconnects. While RequestedData is not null, DataThread reads frames and raises OnImgDataRecv
 * with each complete one. A frame is a 4-byte line size, a 4-byte line count, then line size times
 * line count bytes. ReceiveFrameBytes wraps Receive so that a timeout counts as idle only before a
 * frame has begun.
 */
namespace SmartRemoteProxy
{
    using System;
    using System.Net;
    using System.Net.Sockets;
    using System.Threading;
    using Google.Protobuf;

    /// <summary>
    /// size equals the length of data. data is a new array for every frame, so a handler may keep
    /// it.
    /// </summary>
    public class ImgDataEventArgs : EventArgs
    {
        public int size;
        public byte[] data;
        public ImgDataEventArgs()
        {
            size = 0;
        }
    } // end ImgDataEventArgs

    /// <summary>
    /// Receives the image frame data streamed by the server.
    /// </summary>
    internal sealed class StreamDataInterface
    {
        public delegate void ImageDataReceived(object sender, ImgDataEventArgs args);

        #region Data Field
        private ushort m_DataPort = 0;
        private Byte[] m_ReceivedData = null;
        private Boolean m_dataThreadAbort = false;
        private Boolean m_dataThreadReady = false;
        private Thread m_ReceiveDataThread = null;
        private Socket m_DataSocket = null;
        private TcpListener m_Listener = null;
        /// <summary>
        /// 8 × 1024 × 1024 = 8,388,608 bytes, used both as the socket receive buffer size and as
        /// the largest frame accepted.
        /// </summary>
        const uint s_MaxDataSize = 8 * 1024 * 1024;    // maximun data Size, If you request large amount of data,Increase s_MaxDataSize
        /// <summary>
        /// The socket receive timeout; an idle wait for a frame wakes after this long so the loop
        /// can recheck its flags.
        /// </summary>
        const int s_SocketTimeout = 1000;   // in Millisecond
        public const byte s_DataHeaderSizeInByte = 16;
        /// <summary>
        /// This class only compares it to null: a non-null value means frames are wanted.
        /// </summary>
        private WLIRemote.DataRequest m_requestedData;
        private readonly object m_requestedDataLock = new object();
        #endregion

        #region FrameData CallBack Request
        public event ImageDataReceived OnImgDataRecv;
        // private constructor for Singleton Pattern , Thread safe
        public static readonly Lazy<StreamDataInterface> lazy = new Lazy<StreamDataInterface>(() => new StreamDataInterface());

        public static StreamDataInterface Instance
        { get { return lazy.Value; } }
        /// <summary>
        /// The getter reads the field under m_requestedDataLock.
        /// </summary>
        public WLIRemote.DataRequest RequestedData
        {
            get
            {
                lock (m_requestedDataLock)
                {
                    return m_requestedData;
                }
            }
            set { m_requestedData = value; }
        }
        #endregion
        #region Constructors

        // implicit private constructor for Siingleton Pattern, Thread safe
        private StreamDataInterface()
        {
            // All Settings Required for thread 1. Thread is created and started inside InitializeConnectionToServer 
            m_dataThreadAbort = false;
            m_dataThreadReady = false;
        }
        #endregion

        #region Connect to Server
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
            do
            {
            } while (m_dataThreadReady == false);
        }

        /// <summary>
        /// Clearing the request first stops the loop from starting new frames; the later wait
        /// allows up to 2000 ms.
        /// </summary>
        public void CloseDataThread()
        {
            m_requestedData = null;
            m_dataThreadAbort = true;
            if (m_Listener != null)
            {
                m_Listener.Stop();
            }
            if (m_DataSocket != null)
            {
                m_DataSocket.Disconnect(false);
            }
            if (m_ReceiveDataThread != null)
            {
                if (SpinWait.SpinUntil(() => m_ReceiveDataThread.IsAlive == false, 2000) == false)
                {
                    throw new Exception("Error data thread is not returning.");
                }
            }
        }

        //DataThread is responsible for reading Binary data i.e FrameData from Server
        public void DataThread()
        {
            try
            {
                TcpListener listener = new TcpListener(IPAddress.Any, m_DataPort);
                m_Listener = listener;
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
                if (m_dataThreadAbort)
                {
                    return;
                }
                throw new Exception("DataThread : failed to listen on socket" + exp.ToString());
            }

            // Both settings apply to the accepted socket, after the connection exists.
            m_DataSocket.ReceiveBufferSize = (int)s_MaxDataSize;
            m_DataSocket.ReceiveTimeout = s_SocketTimeout;

            while (m_dataThreadAbort == false)
            {
                // While this is null, the loop checks again at once without blocking.
                if (m_requestedData != null)
                {
                    // Set when the socket drops or a timeout ends the attempt; later steps are
                    // then skipped and the partial frame is discarded.
                    bool connexionIsClosed = false;
                    ImgDataEventArgs ImgData = new ImgDataEventArgs();

                    try
                    {
                        // Receive in BLockData semantics i.e till blockRequestLength data is received
                        // observed that receive got data less than size. Hence iterative approach is taken.

                        int blockRequestLength = 4;
                        int noOfBytesReceived = 0;
                        
                        m_ReceivedData = new byte[blockRequestLength];
                        while (blockRequestLength > noOfBytesReceived)
                        {
                            // midFrame is false only for the first read of a frame, so a timeout
                            // there reaches the catch below and counts as idle. Once one byte has
                            // arrived, timeouts are retried.
                            int lastReceivedSize = ReceiveFrameBytes(m_ReceivedData, noOfBytesReceived, blockRequestLength - noOfBytesReceived, noOfBytesReceived > 0);
                            noOfBytesReceived += lastReceivedSize;
                            // Zero bytes means the server closed the connection, and the thread
                            // ends immediately.
                            if (lastReceivedSize == 0)
                            {
                                return;
                            }
                            if (m_DataSocket.Connected == false)
                            {
                                connexionIsClosed = true;
                                break;
                            }
                        }
                        if (connexionIsClosed == false)
                        {
                            // BitConverter reads the value in the host's byte order.
                            int lineSize = BitConverter.ToInt32(m_ReceivedData, 0);
                            blockRequestLength = 4;
                            noOfBytesReceived = 0;
                            //Receive number of line
                            while (blockRequestLength > noOfBytesReceived)
                            {
                                // midFrame is always true here because the frame has already
                                // begun.
                                int lastReceivedSize = ReceiveFrameBytes(m_ReceivedData, noOfBytesReceived, blockRequestLength - noOfBytesReceived, true);
                                noOfBytesReceived += lastReceivedSize;
                                if (lastReceivedSize == 0)
                                {
                                    return;
                                }
                                if (m_DataSocket.Connected == false)
                                {
                                    connexionIsClosed = true;
                                    break;
                                }
                            }
                            if (connexionIsClosed == false)
                            {
                                int lineNumber = BitConverter.ToInt32(m_ReceivedData, 0);

                                //Receive image
                                long frameSize = (long)lineSize * lineNumber;
                                // A zero line size or zero line count passes and gives an empty
                                // array; the read loop is skipped and the event fires with size 0.
                                if (lineSize < 0 || lineNumber < 0 || frameSize > s_MaxDataSize)
                                {
                                    // The general catch below wraps this exception, so it ends the
                                    // thread.
                                    throw new Exception("Invalid image size received : " + lineSize + " x " + lineNumber);
                                }
                                blockRequestLength = (int)frameSize;
                                noOfBytesReceived = 0;
                                m_ReceivedData = new byte[blockRequestLength];
                                while (noOfBytesReceived != blockRequestLength)
                                {
                                    int lastReceivedSize = ReceiveFrameBytes(m_ReceivedData, noOfBytesReceived, blockRequestLength - noOfBytesReceived, true);
                                    noOfBytesReceived += lastReceivedSize;
                                    if (lastReceivedSize == 0)
                                    {
                                        return;
                                    }
                                    if (m_DataSocket.Connected == false)
                                    {
                                        connexionIsClosed = true;
                                        break;
                                    }
                                }
                            }

                            if (connexionIsClosed == false)
                            {
                                //Message received
                                ImgData.size = blockRequestLength;
                                ImgData.data = m_ReceivedData;
                                if (OnImgDataRecv != null)
                                {
                                    // Raised synchronously on the data thread, so the next frame
                                    // is not read until the handlers return.
                                    OnImgDataRecv(this,ImgData);
                                }
                            }
                        }
                    }
                    catch(SocketException exp)
                    {
                        // A timeout at the start of a frame, or any socket error during shutdown,
                        // only ends this attempt; the loop then rechecks the abort flag and
                        // RequestedData.
                        if (exp.ErrorCode == (int)SocketError.TimedOut || m_dataThreadAbort)
                        {
                            connexionIsClosed = true;
                        }
                        else
                        {
                            // Any other socket error ends the loop.
                            m_dataThreadAbort = true;
                        }
                    }
                    catch (Exception exp)
                    {
                        // Keeps only the inner exception's message, and the new exception ends the
                        // thread.
                        throw new Exception("Error while receiving Data : " + exp.Message);
                    }
                }
            }
        }
        #endregion

        // Keeps waiting on timeout once a frame has started, unless the thread is closing.
        private int ReceiveFrameBytes(byte[] buffer, int offset, int size, bool midFrame)
        {
            // Retries only on a timeout in the middle of a frame while the thread is not closing;
            // every other case rethrows to DataThread.
            while (true)
            {
                try
                {
                    return m_DataSocket.Receive(buffer, offset, size, SocketFlags.None);
                }
                catch (SocketException exp)
                {
                    if (!midFrame || m_dataThreadAbort || exp.ErrorCode != (int)SocketError.TimedOut)
                    {
                        throw;
                    }
                }
            }
        }
    }
}
