using System;

namespace SmartRemoteProxy
{
    /// <summary>
    /// handles errors sent from server, overcomes remoting limitation for transferring inner exceptions cross-domain
    /// </summary>
    public class ServerResponseErrorException : Exception
    {
        /// <summary>
        /// forwards exception error code received from server
        /// </summary>
        private UInt32 _ServerExceptionCode;
        /// <summary>
        /// exception error code
        /// </summary>
        public UInt32 ServerExceptionCode
        {
            get { return _ServerExceptionCode; }
        }

        /// <summary>
        /// Initializes a new instance of the class
        /// </summary>
        /// <param name="eCode">server exception error code</param>
        public ServerResponseErrorException(UInt32 eCode)
        {
            // Without a message the base Exception text is used; the code alone identifies the
            // server error.
            _ServerExceptionCode = eCode;
        }

        /// <summary>
        /// Initializes a new instance of the class with a specified error message.
        /// </summary>
        /// <param name="eCode">server exception error code</param>
        /// <param name="message">The message that describes the error.</param>
        public ServerResponseErrorException(UInt32 eCode, String message) : base(message)
        {
            // ProxyBase uses this constructor, prefixing the server's message and keeping its
            // numeric code.
            _ServerExceptionCode = eCode;
        }

        /// <summary>
        /// Initializes a new instance of the class with a specified error message and a reference to the internal exception that is the cause of this exception.
        /// </summary>
        /// <param name="eCode">server exception error code</param>
        /// <param name="message">The error message that explains the reason for the exception.</param>
        /// <param name="inner">The exception that is the cause of the current exception, or a Nothing reference (Visual Basic) if no inner exception is specified.</param>
        public ServerResponseErrorException(UInt32 eCode, String message, Exception inner) : base(message, inner)
        {
            // Keeps the server code alongside a wrapped cause.
            _ServerExceptionCode = eCode;
        }
    };

    /// <summary>
    /// Represents errors that occur during receiving data responses at the proxy
    /// </summary>
    public class ProxyDataTransferException : Exception
    {
        /// <summary>
        /// default constructor
        /// </summary>
        public ProxyDataTransferException()
        {
        }

        /// <summary>
        /// Initializes a new instance of the class with a specified error message.
        /// </summary>
        /// <param name="message">The message that describes the error.</param>
        public ProxyDataTransferException(String message) : base(message)
        {
        }

        /// <summary>
        /// Initializes a new instance of the class with a specified error message and a reference to the internal exception that is the cause of this exception.
        /// </summary>
        /// <param name="message">The error message that explains the reason for the exception.</param>
        /// <param name="inner">The exception that is the cause of the current exception, or a Nothing reference (Visual Basic) if no inner exception is specified.</param>
        public ProxyDataTransferException(String message, Exception inner) : base(message, inner)
        {
        }
    };
}
