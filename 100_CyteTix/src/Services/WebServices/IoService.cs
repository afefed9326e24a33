/*
 * Copies one remote file to its local location. When the server string is a rooted path it does a
 * plain file copy; otherwise it downloads through the injected IHttpService. Either way it returns
 * true on success, and false after logging any exception.
 */
using System;
using System.IO;
using System.Threading.Tasks;
using CyteTix.Interfaces.WebInterfaces;
using CyteTix.Models.WebModels;
using NLog;

namespace CyteTix.Services.WebServices
{
    public class IoService
    {
        private readonly IHttpService _httpService;
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();

        public IoService(IHttpService i_HttpService)
        {
            _httpService = i_HttpService;
        }

        public async Task<bool> Copy(IRemoteFile i_RemoteFile)
        {
            try
            {
                // A rooted server path is joined to the file name with a backslash. The copy
                // overwrites an existing local file, and its folder is created first.
                if (Path.IsPathRooted(i_RemoteFile.Server.Server))
                {
                    if (!Directory.Exists(Path.GetDirectoryName(i_RemoteFile.LocalLocation)))
                    {
                        Directory.CreateDirectory(Path.GetDirectoryName(i_RemoteFile.LocalLocation));
                    }

                    File.Copy(i_RemoteFile.Server.Server + "\\" + i_RemoteFile.File,
                        i_RemoteFile.LocalLocation, true);
                    return true;
                }

                // Awaiting the download lets its failures, including cancellation, reach the catch
                // below, so they become a logged false.
                await _httpService.DownloadFileAsync(i_RemoteFile, null);
                return true;
            }
            catch (Exception e)
            {
                Logger.Error(e, "Could not copy (" + i_RemoteFile.Server.Server + "\\" + i_RemoteFile.File +')');
                return false;
            }
        }
    }
}
