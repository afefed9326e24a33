using Adapter.Service.Discover.Interfaces.WebInterfaces;

namespace Adapter.Service.Discover.Models.WebModels
{
    /// <summary>
    ///     Represents web interface for the HttpService class.
    /// </summary>
    public class WebConfiguration : IWebConfiguration
    {
        /// <summary>
        /// Proxy settings passed to the HttpService.
        /// </summary>
        public string ProxyServer { get; set; }
        public int ProxyPort { get; set; }
        public bool BypassProxyOnLocal { get; set; }
        public ProxyCredentials ProxyCredentials { get; set; }
    }
}
