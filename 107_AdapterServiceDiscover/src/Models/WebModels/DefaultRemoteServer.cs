/*
 * Server address, credentials and port for a remote connection, XML-serializable under a "Root"
 * element; Port is 80 unless set.
 */
using System;
using System.Xml.Serialization;
using Adapter.Service.Discover.Interfaces.WebInterfaces;

namespace Adapter.Service.Discover.Models.WebModels
{
    [Serializable]
    [XmlRoot("Root")]
    public class DefaultRemoteServer : IRemoteServer
    {
        public string Server { get; set; }
        public string Username { get; set; }
        public string Password { get; set; }
        public int Port { get; set; } = 80;
    }
}
