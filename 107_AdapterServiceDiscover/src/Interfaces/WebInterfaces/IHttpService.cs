using Adapter.Service.Discover.Interfaces.WebInterfaces;
using System.Net;
using System.Threading;
using System.Threading.Tasks;

namespace Adapter.Service.Discover.Interfaces.WebInterfaces
{
    /// <summary>
    /// Download operations return the caller's user data when they complete.
    /// </summary>
    public interface IHttpService
    {
        /// <summary>
        /// An overload that allows you to not pass in remote server instance which
        /// must be allocated by the user. They can even create an implementation of
        /// the remote file interface.
        /// </summary>
        /// <param name="i_RemoteFile">
        /// A remote file interface type.
        /// </param>
        /// <param name="i_UserData">
        /// Custom user data returned to you asynchronously.
        /// </param>
        /// <param name="i_Progress">
        /// An event handler to handle download progress.
        /// </param>
        /// <param name="i_OnlyIfNewer">
        /// If true, only download if the server has a more recent file
        /// compared to the local copy.
        /// </param>
        /// <param name="i_Token">
        /// Cancellation token.
        /// </param>
        Task<object> DownloadFileAsync(IRemoteFile i_RemoteFile,
            object i_UserData,
            DownloadProgressChangedEventHandler i_Progress = null,
            bool i_OnlyIfNewer = false,
            CancellationToken? i_Token = null);

        /// <summary>
        /// Same download, but the server, remote path and local path are passed separately instead
        /// of through an IRemoteFile.
        /// </summary>
        Task<object> DownloadFileAsync(IRemoteServer i_Server,
            string i_RemoteFullFilename,
            string i_LocalFullFilename,
            object i_UserData,
            DownloadProgressChangedEventHandler i_Progress = null,
            bool i_OnlyIfNewer = false,
            CancellationToken? i_Token = null);

        /// <summary>
        /// Asks the server whether the remote file is present without downloading it.
        /// </summary>
        Task<bool> RemoteFileExist(IRemoteServer i_Server, string i_RemoteFilename);

        /// <summary>
        /// A quick check only; a true result does not guarantee that a later download will succeed.
        /// </summary>
        bool IsNetworkLikelyAvailable();
    }
}
