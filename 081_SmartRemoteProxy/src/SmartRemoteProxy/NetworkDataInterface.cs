using System;
using System.Threading;
using System.Net;
using System.Net.Sockets;

using WLIRemote;

namespace SmartRemoteProxy
{
    class NetworkDataInterface
    {
        /// <summary>
        /// Constructor.
        /// </summary>
        public NetworkDataInterface() { }
    }

    /// <summary>
    /// Event handler for measurement data.
    /// </summary>
    public class MeasDataEventArgs : EventArgs
    {
       
        public int size;
        /// <summary>
        /// Rows of measurement (in px).
        /// </summary>
        public uint rows;

        /// <summary>
        /// Columns of measurement (in px).
        /// </summary>
        public uint columns;

        /// <summary>
        /// Offset of measurement
        /// </summary>
        public float offset;

        /// <summary>
        /// Measurement data as byte array.
        /// </summary>
        public byte[] data;
        /// <summary>
        /// These stay null unless a handler fills them in.
        /// </summary>
        public float[] height;
        public float[] quality;

        public MeasDataEventArgs()
        {
            this.size = 0;
            this.rows = 0;
            this.columns = 0;
            this.offset = 0;
            this.data = null;
            this.height = null;
            this.quality = null;
        }
    }

    /// <summary>
    /// Interface class implementing blocking tcp receive used by api to get single measurement data.
    /// </summary>
    class SingleDataInterface
    {
        /// <summary>
        /// Singleton for instance.
        /// </summary>
        public static readonly Lazy<SingleDataInterface> lazy = new Lazy<SingleDataInterface>(() => new SingleDataInterface());
        public static SingleDataInterface Instance { get { return lazy.Value; } }

        /// <summary>
        /// The handler receives only the sender. Measurement data must be fetched separately, for
        /// example over the control link.
        /// </summary>
        public delegate void MeasDataReceived(object sender);
        /// <summary>
        /// Event which is throw when measurement data is received. Set this event to getting measurement data.
        /// </summary>
        public event MeasDataReceived OnMeasDataReceived;

        private ushort m_DataPort;
        private byte[] m_ReceivedData;
        private const uint s_MaxDataSize = 37748736;
        /// <summary>
        /// 16 Byte, because 4 * 4 Byte.
        /// 1st Byte = valueType, 2nd Byte = dataMapWidth, 3rd Byte = dataMapHeight, 4th Byte = evaluatedHeight
        /// </summary>
        public const byte s_DataHeaderSizeInByte = 16;
        /// <summary>
        /// Both flags are read and written from different threads. volatile makes the waiting loops
        /// see each update.
        /// </summary>
        private volatile bool m_dataThreadAbort;
        private volatile bool m_dataThreadReady;
        /// <summary>
        /// The 3000 ms receive timeout makes the receive loop recheck the abort flag at least every
        /// 3 s.
        /// </summary>
        private const int s_SocketTimeout = 3000;
        private Thread m_ReceiveDataThread;
        private Socket m_DataSocket;
        private TcpListener m_Listener;


        /// <summary>
        /// Constructor.
        /// </summary>
        private SingleDataInterface()
        {
            m_dataThreadAbort = false;
            m_dataThreadReady = false;
        }

        /// <summary>
        /// Creates data thread for receiving measurement data on new specified port.
        /// </summary>
        /// <param name="dataPort">The port number to listen for measurement data.</param>
        public void CreateDataThread(ushort dataPort)
        {           
            m_DataPort = dataPort;
            // The flags are reset before the thread starts, so a ready flag left by an earlier run
            // cannot end the wait early.
            m_dataThreadAbort = false;
            m_dataThreadReady = false;
            
            try
            {
                m_ReceiveDataThread = new Thread(new ThreadStart(DataThread));
                m_ReceiveDataThread.Start();
            }
            catch (Exception exc)
            {
                throw new Exception("Error creating data thread", exc );
            }

            // The flag is set once the listener has started. When this returns, the port accepts
            // the instrument's connection.
            while (!m_dataThreadReady)
            {
                // wait til data thread loop started
            }
        }

        /// <summary>
        /// Closes data thread.
        /// </summary>
        public void CloseDataThread()
        {
            m_dataThreadAbort = true;
            if (m_Listener != null)
            {
                // Aborts a pending accept
                m_Listener.Stop();
            }
            if (m_DataSocket != null)
            {
                // Aborts receive
                m_DataSocket.Disconnect(false);
            }

            // The thread is null if CreateDataThread never ran.
            if (m_ReceiveDataThread == null)
            {
                return;
            }
            // The 6000 ms limit is twice the 3000 ms receive timeout, so a thread blocked in
            // Receive gets a full timeout period to see the abort flag.
            if (!SpinWait.SpinUntil(() => !m_ReceiveDataThread.IsAlive, 6000))
            {
                throw new Exception("Error data thread is not returning.");
            }
        }

        /// <summary>
        /// Thread which listen for incoming single data. (E.g measurement data)
        /// Each time new measurement is ready receive measurement data.
        /// </summary>
        public void DataThread()
        {
            try
            {
                TcpListener listener = new TcpListener(IPAddress.Any, m_DataPort);
                m_Listener = listener;
                listener.Start(1);  // Listen with a backlog of one.
                m_dataThreadReady = true;
                // AcceptSocket blocks the thread until a client connects, which is the desired behavior.
                m_DataSocket = listener.AcceptSocket();
                // The listener stops after the first connection. A second data connection needs a
                // new CreateDataThread.
                listener.Stop();
            }
            catch (Exception exc)
            {
                if (m_dataThreadAbort)
                {
                    return;
                }
                throw new Exception("DataThread : failed to listen on socket" + exc.ToString());
            }

            m_DataSocket.ReceiveBufferSize = 1;
            m_DataSocket.ReceiveTimeout = s_SocketTimeout;
            
            while (!m_dataThreadAbort)
            {
                MeasDataEventArgs measDataResponse = new MeasDataEventArgs();

                // byte array with packet size to zero
                m_ReceivedData = new byte[1];

                try
                {
                    if (m_DataSocket.Receive(m_ReceivedData, 0, 1, SocketFlags.None) == 0)
                    {
                        break;
                    }
                    // A handler must be attached before the first signal. With none attached, this
                    // call throws, and the generic catch ends the thread.
                    OnMeasDataReceived(this);
                }


                catch (ThreadAbortException)
                {
                    // Ignore thread abort.
                }
                catch (SocketException sockExc)
                {
                    // A receive timeout is a valid situation, and so is the error of a receive that
                    // CloseDataThread ends; other errors end the thread.
                    if (sockExc.ErrorCode != (int) System.Net.Sockets.SocketError.TimedOut && !m_dataThreadAbort)
                    {
                        // Timeouts keep the loop running. Any other socket error ends the data
                        // thread.
                        break;
                    }
                }
                catch (Exception exc)
                {
                    throw new Exception("Error while receiving Data : " + exc.Message);
                }                
            }
        }
    }
}
