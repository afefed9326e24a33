/*
 * Holds the user name and password for a proxy.
 */
using System.Xml.Serialization;

namespace CyteTix.Models.WebModels
{
  public class ProxyCredentials
  {
    public string Username { get; set; }
    public string Password { get; set; }
  }

}
