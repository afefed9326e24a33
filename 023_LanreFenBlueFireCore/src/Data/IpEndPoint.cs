/*
 * Holds a network endpoint as an unparsed address string and a port number with no validation, and
 * formats it as address, colon, port.
 */
using System;

namespace LanreFen.BlueFire.Core.Data
{
    [Serializable]
    public class IPEndPoint
    {
        public IPEndPoint()
        {
        }

        public IPEndPoint(string address, int port)
        {
            Address = address;
            Port = port;
        }

        public string Address { get; set; }

        public int Port { get; set; }

        public override string ToString()
        {
            return $"{Address}:{Port}";
        }
    }
}
