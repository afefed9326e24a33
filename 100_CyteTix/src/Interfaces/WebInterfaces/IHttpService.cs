/*
 * Contract for HTTP file access, marked for container registration: download a remote file with
 * optional progress, a newer-only check and cancellation, test whether a remote file exists, and
 * check network availability.
 */
using System.Net;
using System.Threading;
using System.Threading.Tasks;
using Cannoli.UnityBootstrap;

namespace CyteTix.Interfaces.WebInterfaces
{
    [Unity(Type = UnityType.Interface)]
    public interface IHttpService
    {
        Task<object> DownloadFileAsync(IRemoteFile i_RemoteFile, object i_UserData, DownloadProgressChangedEventHandler i_Progress = null,bool i_OnlyIfNewer =false, CancellationToken? i_Token = null);

        Task<bool> RemoteFileExist(IRemoteServer i_Server, string i_RemoteFilename);

        bool IsNetworkLikelyAvailable();
    }
}
