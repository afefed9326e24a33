using System;
using System.Xml.Serialization;

namespace CyteTix.Models.WebModels
{
  [XmlRoot("Root")]
  [Serializable]
  public class DefaultRemoteServer : Interfaces.WebInterfaces.IRemoteServer
  {
    /// <summary>
    /// Gets or sets the server.
    /// </summary>
    /// <value>The server.</value>
    public string Server { get; set; }

    /// <summary>
    /// Defaults to 80 when not set or when absent from the XML.
    /// </summary>
    public int Port { get; set; } = 80;

    public string Username { get; set; }
    public string Password { get; set; }
  }
}
