/*
 * Proxy settings: server, port, local bypass flag and optional credentials.
 */
namespace CyteTix.Models.WebModels
{
  public class WebConfiguration : Interfaces.WebInterfaces.IWebConfiguration
  {
    public string ProxyServer { get; set; }
    public int ProxyPort { get; set; }
    public bool BypassProxyOnLocal { get; set; }
    public ProxyCredentials ProxyCredentials { get; set; }
  }
}
