/*
 * Holds the host, port and login credentials used to reach a remote server.
 */
namespace Adapter.Service.Discover.Interfaces.WebInterfaces
{
    public interface IRemoteServer
    {
        string Server { get; set; }
        string Username { get; set; }
        string Password { get; set; }
        int Port { get; set; }
    }
}
