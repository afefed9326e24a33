using System;
using System.Net;
using System.Net.Sockets;
using System.IO;
using Google.Protobuf;
using WLIRemote;

namespace SmartRemoteProxy
{
    /// <summary>
    /// One instance holds the single control socket that every request shares.
    /// </summary>
    sealed class NetworkControlInterface
    {
        /// <summary>
        /// Singleton pattern for instanciate.
        /// </summary>
        public static readonly Lazy<NetworkControlInterface> lazy = new Lazy<NetworkControlInterface>(()=>new NetworkControlInterface());
        /// <summary>
        /// Singleton for instance.
        /// </summary>
        public static NetworkControlInterface Instance { get { return lazy.Value; } }

        private NetworkControlInterface() { }

        private IPAddress m_DestinationIP;
        /// <summary>
        /// Gets / sets the destination ip address.
        /// </summary>
        public IPAddress DestinationAddress
        {
            get
            {
                return m_DestinationIP;
            }
            set
            {
                m_DestinationIP = value;
            }
        }

        private ushort m_CntrlPort;
        /// <summary>
        /// Gets / sets the control socket port.
        /// </summary>
        public ushort Port
        {
            get
            {
                return m_CntrlPort;
            }
            set
            {
                m_CntrlPort = value;
            }
        }

        private Socket m_ControlSocket = null;

        private string m_LocalHostName;

        /// <summary>
        /// Used both as the socket receive buffer size and as the largest chunk read per Receive
        /// call.
        /// </summary>
        private static readonly ushort s_ProtobufBufferSize = 65535;

        // Mutex for m_ControlSocket.
        // It is assumed that if a call comes in that will replace m_ControlSocket
        // - while m_ControlSocket is in use - this indicates a programming error.
        protected static readonly object m_Lock = new Object();
       


        /// <summary>
        /// Creates a control socket and connects to server.
        /// </summary>
        /// <param name="destIP">The IP of the destination host.</param>
        /// <param name="destPort">The port the of the destination socket.</param>
        public void Connect(string destIP, ushort destPort)
        {
            // The port is stored before the address is parsed, so it changes even when parsing
            // fails.
            m_CntrlPort = destPort;

            try
            {
                m_DestinationIP = IPAddress.Parse(destIP);
            }
            catch (ArgumentNullException exc)
            {
                throw new ProxyDataTransferException("No IP-Address. ", exc);
            }
            catch (FormatException exc)
            {
                throw new ProxyDataTransferException("Wrong IP-Address Format.", exc);
            }

            try
            {
                // The address family comes from the parsed address, so IPv4 and IPv6 destinations
                // both work.
                m_ControlSocket = new Socket(m_DestinationIP.AddressFamily, SocketType.Stream, ProtocolType.Tcp);
            }
            catch (SocketException exc)
            {
                throw new ProxyDataTransferException("Could not create socket.", exc);
            }

            try
            {
                EndPoint endPoint = new IPEndPoint(m_DestinationIP, m_CntrlPort);
                m_ControlSocket.Connect(endPoint);
                m_ControlSocket.ReceiveBufferSize = s_ProtobufBufferSize;
            }
            catch (ArgumentNullException exc)
            {
                throw new ProxyDataTransferException("No IP-Address. ", exc);
            }
            catch (ArgumentOutOfRangeException exc)
            {
                throw new ProxyDataTransferException("Port number is out of range. ", exc);
            }
            catch (Exception exc)
            {
                // This wraps other failures in a plain Exception rather than
                // ProxyDataTransferException. Callers need to catch both.
                throw new Exception("Could not connect control socket : ", exc);
            }
        }

        /// <summary>
        /// Closes and disposes control socket.
        /// </summary>
        public void Disconnect()
        {
            try
            {
                // Connect must have run first. Close sits in finally, so it runs even when
                // Shutdown throws.
                m_ControlSocket.Shutdown(SocketShutdown.Both);
            }
            finally
            {
                m_ControlSocket.Close();
            }
        }

        /// <summary>
        /// Sends a request to the server.
        /// </summary>
        /// <param name="request">A WLIRequest.</param>
        /// <param name="response">A WLIResponse.</param>
        public void SendRequest(ref WLIRequest request, ref WLIResponse response)
        {
            // Holding the lock across write and read keeps each reply paired with its own request.
            lock (m_Lock)
            {
                try
                {
                    // A NetworkStream built on a socket does not own it by default. Disposing the
                    // stream leaves the control socket open.
                    using (var stream = new NetworkStream(m_ControlSocket))
                    {
                        // The request goes out without a length prefix. Only the reply carries
                        // one.
                        request.WriteTo(stream);
                    }

                    // determine the incoming message size
                    int sizePacket = 4;
                    byte[] data = new byte[sizePacket];
                    int headerRead = 0;
                    while (headerRead < sizePacket)
                    {
                        int headerFragment = m_ControlSocket.Receive(data, headerRead, sizePacket - headerRead, SocketFlags.None);
                        if (headerFragment == 0)
                        {
                            throw new ProxyDataTransferException("Connection closed before message size was complete.");
                        }
                        headerRead += headerFragment;
                    }
                    // convert the little endian byte array to int size
                    bool platformIsLittleEndian = BitConverter.IsLittleEndian;
                    // BitConverter reads in host byte order. On a little-endian host, bytes A0 86
                    // 01 00 give 100000.
                    int datasize = BitConverter.ToInt32(data, 0);
                    // A size of 0 skips the loop and parses an empty buffer, which yields a
                    // response with all defaults.
                    if (datasize < 0)
                    {
                        throw new ProxyDataTransferException("Invalid message size : " + datasize);
                    }

                    // STEP 2 receive the answer
                    using (var received = new MemoryStream())
                    {
                        // The chunk never exceeds 65535 bytes. It is sized down for small replies.
                        byte[] chunk = new byte[Math.Min(datasize, (int)s_ProtobufBufferSize)];
                        int recFragment;
                        while (datasize > 0)
                        {
                            // Each read asks for at most the remaining bytes, so data beyond this
                            // reply stays in the socket. For 100000 bytes, the reads are 65535,
                            // then 34465.
                            recFragment = m_ControlSocket.Receive(chunk, 0, Math.Min(datasize, chunk.Length), SocketFlags.None);
                            // A Receive returning 0 means the peer closed the connection.
                            if (recFragment == 0)
                            {
                                throw new ProxyDataTransferException("Connection closed before message was complete.");
                            }
                            // The stream's buffer can be larger than what was written, so parsing
                            // uses Length and not the buffer size.
                            received.Write(chunk, 0, recFragment);
                            datasize -= recFragment;
                        }

                        // Update response
                        response = WLIResponse.Parser.ParseFrom(received.GetBuffer(), 0, (int)received.Length);
                    }
                }
                catch (Exception exc)
                {
                    // Every failure above, including ProxyDataTransferException, is rewrapped with
                    // its text in the message and no inner exception.
                    throw new ProxyDataTransferException("Error sending Message : " + exc.ToString());
                }
            }
        }

        /// <summary>
        /// Gets the local host name and ip address.
        /// </summary>
        public void GetHostInfos()
        {
            // Determine the local hostname.
            try
            {
                m_LocalHostName = Dns.GetHostName();
                // Try to get the local ip address
                IPHostEntry ipHostInfo = Dns.GetHostEntry(m_LocalHostName);
            }
            catch (Exception exc)
            {
                throw new Exception("Error getting host infos : " + exc.ToString());
            }
        }
    }
}
