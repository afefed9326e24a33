/*
 * Describes one remote file: its server, its file name and a local location.
 */
namespace CyteTix.Interfaces.WebInterfaces
{
    public interface IRemoteFile
    {
        string LocalLocation { get; set; }

        IRemoteServer Server { get; set; }

        string File { get; set; }
    }
}
