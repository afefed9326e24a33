/*
 * Holds the proxy settings for web access: the proxy host and port, whether local addresses bypass
 * the proxy, and the proxy credentials.
 */
using Adapter.Service.Discover.Models.WebModels;

namespace Adapter.Service.Discover.Interfaces.WebInterfaces
{
    public interface IWebConfiguration
    {
        string ProxyServer { get; set; }
        int ProxyPort { get; set; }
        bool BypassProxyOnLocal { get; set; }
        ProxyCredentials ProxyCredentials { get; set; }
    }
}
