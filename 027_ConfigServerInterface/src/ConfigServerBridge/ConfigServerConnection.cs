/*
 * Returns the service address string from a fixed LocalMachine registry key, or null when neither
 * registry view has it.
 */
using ConfigServerInterface;

namespace ConfigServerBridge
{
    class ConfigServerConnection
    {
        public string GetConnectionString()
        {
            var reg = new RegistryStringFetcher();
            return reg.GetString(Microsoft.Win32.RegistryHive.LocalMachine, @"SOFTWARE\SOLLETIX\RENVATEC Configuration Server", "ServiceAddress");
        }
    }
}
