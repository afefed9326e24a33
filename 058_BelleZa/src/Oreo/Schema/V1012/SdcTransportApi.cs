/*
 * Plain message classes for a transport layer, each naming its transport. They cover outgoing and
 * incoming byte payloads, activation and connection state changes, errors that carry message and
 * call stack text, and a description of a transport's parameters.
 */
using System.Collections.Generic;

namespace Oreo.Schema.V1012
{
    public class SendRequest
    {
        public string TransportName;
        public byte[] Data;
    }

    public class ReceivedPacket
    {
        public string TransportName;
        public byte[] Data;
    }

    public class TransportActivated
    {
        public string TransportName;
    }

    public class TransportDeactivated
    {
        public string TransportName;
    }

    public class TransportConnected
    {
        public string TransportName;
    }

    public class TransportDisconnected
    {
        public string TransportName;
    }

    public class TransportError
    {
        public string TransportName;
        public string ErrorMessage;
        public string Callstack;
    }

    public class TransportDescription
    {
        public TransportDescriptionType Type;
        public string Name;
        /// <summary>
        /// The readonly modifier fixes only the reference: entries can still be added or removed,
        /// but the dictionary itself cannot be replaced or set to null.
        /// </summary>
        public readonly Dictionary<string, string> Parameters = new Dictionary<string, string>();
    }
}
