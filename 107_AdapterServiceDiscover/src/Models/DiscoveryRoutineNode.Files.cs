using System;
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using Adapter.Service.Discover.Models.WebModels;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

namespace Adapter.Service.Discover.Models
{
    /// <summary>
    /// A sample routine is downloaded from its FileName (an absolute URI) into LocalPath under the
    /// URI's last segment, where IsDownloaded and OnOpen look for it.
    /// </summary>
    public partial class DiscoveryRoutineNode
    {
        public void AddFile(string i_FilePath, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            FileNames.Add(i_FilePath);
        }

        public async Task<bool> Download(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            if (string.IsNullOrEmpty(FileName) || string.IsNullOrEmpty(LocalPath))
            {
                return false;
            }

            var uri = new Uri(FileName);
            var localFullFilename = Path.Combine(LocalPath, new FileInfo(uri.LocalPath).Name);
            // The existence check asks the server's port, so it is the file's own.
            var server = new DefaultRemoteServer { Port = uri.Port };
            var service = new Services.WebServices.HttpService();
            if (!await service.RemoteFileExist(server, FileName))
            {
                Logger.Error("Cannot find (" + FileName + ") on the server");
                return false;
            }

            Directory.CreateDirectory(LocalPath);
            await service.DownloadFileAsync(server, FileName, localFullFilename, null, null, false, i_CancellationToken);
            return IsDownloaded;
        }
    }
}
