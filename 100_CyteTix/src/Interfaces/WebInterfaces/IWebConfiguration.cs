using CyteTix.Models.WebModels;

namespace CyteTix.Interfaces.WebInterfaces
{
    /// <summary>
    /// Proxy settings: server and port, whether local addresses bypass the proxy, and credentials.
    /// </summary>
    public interface IWebConfiguration
    {
        string ProxyServer { get; set; }

        int ProxyPort { get; set; }

        bool BypassProxyOnLocal { get; set; }

        ProxyCredentials ProxyCredentials { get; set; }
    }
}
