/*
 * Username and password for a proxy; WebConfiguration holds one in its ProxyCredentials property.
 */
namespace Adapter.Service.Discover.Models.WebModels
{
    /// <summary>
    ///     Proxy credentials.
    /// </summary>
    public class ProxyCredentials
    {
        public string Username { get; set; }
        public string Password { get; set; }
    }
}
