/*
 * Describes a file to fetch: the server it lives on, its remote name and its local destination.
 */
namespace Adapter.Service.Discover.Interfaces.WebInterfaces
{
    public interface IRemoteFile
    {
        string LocalLocation { get; set; }
        IRemoteServer Server { get; set; }
        string File { get; set; }
    }
}
