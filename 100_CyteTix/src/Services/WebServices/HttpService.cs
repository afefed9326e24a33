/*
 * Fetches files from remote servers over HTTP using each server's username and password, through a
 * proxy when one is configured. DownloadFileAsync wraps WebClient's event-based download in a
 * Task: progress events can cancel it and the completion event finishes the task. With
 * i_OnlyIfNewer, a separate request reads the Last-Modified header, so an unchanged local file is
 * skipped and a newly downloaded file gets the remote time stamped on it. RemoteFileExist and the
 * timestamp lookup share CreateHttpWebRequest. That method and the download both use
 * CreateConfiguredProxy, which reads settings from the WebConfiguration built in the constructor.
 */
using System;
using System.IO;
using System.Net;
using System.Net.NetworkInformation;
using System.Threading;
using System.Threading.Tasks;
using CyteTix.Interfaces.WebInterfaces;
using CyteTix.Models.WebModels;
using NLog;

namespace CyteTix.Services.WebServices
{
    public class HttpService : IHttpService
    {
        private readonly IWebConfiguration _webConfiguration;
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();

        public HttpService()
        {
            _webConfiguration = new WebConfiguration();
        }

        /// <summary>
        /// Builds a GET request for Server + "/" + file name, and the port always comes from
        /// i_Server.Port, replacing any port in the server string. A Timeout of -1 waits for a
        /// response without limit.
        /// </summary>
        private HttpWebRequest CreateHttpWebRequest(IRemoteServer i_Server, string i_RemoteFilename)
        {
            var uri = new Uri(i_Server.Server + "/" + i_RemoteFilename);

            var builder = new UriBuilder(uri);
            builder.Port = i_Server.Port;
            var request = (HttpWebRequest) WebRequest.Create(builder.Uri);

            request.Method = "GET";

            request.KeepAlive = true;
            request.Timeout = -1;
            request.UserAgent = "Garrolor Update";
            request.Credentials = new NetworkCredential(i_Server.Username, i_Server.Password);

            request.PreAuthenticate = true;

            var proxy = CreateConfiguredProxy();
            if (proxy != null)
                request.Proxy = proxy;
            return request;
        }

        /// <summary>
        /// Returns null when no proxy server is set, so callers keep their default proxy. The port
        /// always comes from ProxyPort, replacing any port in the server string. Without configured
        /// proxy credentials the process's default credentials are used; when they are set, the
        /// configured username and password replace them.
        /// </summary>
        private WebProxy CreateConfiguredProxy()
        {
            if (string.IsNullOrEmpty(_webConfiguration.ProxyServer))
                return null;

            var proxyBuilder = new UriBuilder(_webConfiguration.ProxyServer);
            proxyBuilder.Port = _webConfiguration.ProxyPort;
            var proxy = new WebProxy
            {
                Address = proxyBuilder.Uri,
                BypassProxyOnLocal = _webConfiguration.BypassProxyOnLocal,
                UseDefaultCredentials = true
            };
            if (_webConfiguration.ProxyCredentials != null)
            {
                proxy.Credentials = new NetworkCredential(_webConfiguration.ProxyCredentials.Username,
                    _webConfiguration.ProxyCredentials.Password);
                proxy.UseDefaultCredentials = false;
            }
            return proxy;
        }

        public Task<object> DownloadFileAsync(IRemoteFile i_RemoteFile, object i_UserData,
            DownloadProgressChangedEventHandler i_Progress = null, bool i_OnlyIfNewer = false,
            CancellationToken? i_Token = null)
        {
            return DownloadFileAsync(i_RemoteFile.Server, i_RemoteFile.File, i_RemoteFile.LocalLocation, i_UserData, i_Progress, i_OnlyIfNewer, i_Token);
        }

        /// <summary>
        /// The returned task's result is i_UserData, passed through WebClient as its user state.
        /// When i_OnlyIfNewer finds the local file's write time equal to the remote Last-Modified
        /// time, the task completes at once with null and nothing is downloaded.
        /// </summary>
        public Task<object> DownloadFileAsync(IRemoteServer i_Server, string i_RemoteFullFilename, string i_LocalFullFilename, object i_UserData, DownloadProgressChangedEventHandler i_Progress = null, bool i_OnlyIfNewer = false, CancellationToken? i_Token = null)
        {
            DateTime? remoteLastWriteTime = null;

            if (i_OnlyIfNewer)
            {
                remoteLastWriteTime = GetRemoteFilenameTimestamp(i_Server, i_RemoteFullFilename);
                // If the timestamp lookup fails it yields null, which never equals a DateTime, so
                // the file is downloaded anyway.
                if (remoteLastWriteTime == File.GetLastWriteTime(i_LocalFullFilename))
                    return Task.FromResult<object>(null);
            }

            WebClient web = new WebClient()
            {
                Credentials = new NetworkCredential(i_Server.Username, i_Server.Password)
            };

            var destinationUri = new Uri(i_Server.Server + "/" + i_RemoteFullFilename);

            var proxy = CreateConfiguredProxy();
            if (proxy != null)
            {
                Logger.Trace($"   Using configured proxy ({proxy.Address} - {_webConfiguration.ProxyCredentials?.Username})");
                web.Proxy = proxy;
            }

            var tcs = new TaskCompletionSource<object>();

            // Cancellation is checked only when a progress event fires, so a cancelled token stops
            // the download at the next progress event rather than immediately.
            web.DownloadProgressChanged += (i_Sender, i_Args) =>
            {
                if (i_Token != null && i_Token.Value.IsCancellationRequested)
                {
                    web.CancelAsync();
                }
            };

            if (i_Progress != null)
                web.DownloadProgressChanged += i_Progress;

            // Maps the outcome onto the task: a cancelled download gives a cancelled task, and an
            // error gives a WebClientDownloadException wrapping the innermost exception. Success
            // stamps the remote time, present only when i_OnlyIfNewer fetched one, and then
            // returns the user state.
            web.DownloadFileCompleted += (i_Sender, i_E) =>
            {
                if (i_E.Cancelled) {
                    tcs.SetCanceled();
                } else if (i_E.Error != null) {
                    tcs.SetException(new WebClientDownloadException(i_E.Error.GetBaseException()));
                } else {
                    if (remoteLastWriteTime != null)
                        File.SetLastWriteTime(i_LocalFullFilename, remoteLastWriteTime.Value);

                    tcs.SetResult(i_E.UserState);
                }
            };

            // Ensures the target folder exists before WebClient writes the file.
            if (!Directory.Exists(Path.GetDirectoryName(i_LocalFullFilename)))
            {
                Directory.CreateDirectory(Path.GetDirectoryName(i_LocalFullFilename));
            }

            // Returns straight away; the task completes only from DownloadFileCompleted.
            web.DownloadFileAsync(destinationUri, i_LocalFullFilename, i_UserData);
            return tcs.Task;
        }

        /// <summary>
        /// Runs the blocking request on a worker thread. Only a 200 status counts as existing. Any
        /// exception, including the one GetResponse throws for an error status, leaves the result
        /// false.
        /// </summary>
        public async Task<bool> RemoteFileExist(IRemoteServer i_Server, string i_RemoteFilename)
        {
            bool exist = false;
            await Task.Run(() =>
            {
                var request = CreateHttpWebRequest(i_Server, i_RemoteFilename);

                try
                {
                    using (HttpWebResponse response = (HttpWebResponse) request.GetResponse())
                    {
                        exist = response.StatusCode == HttpStatusCode.OK;
                    }
                }
                catch
                {
                    // ignore
                }  
            });

            return exist;
        }

        /// <summary>
        /// Returns null when the request fails or the Last-Modified header is missing or
        /// unparseable, since DateTime.Parse then throws into the empty catch.
        /// </summary>
        private DateTime? GetRemoteFilenameTimestamp(IRemoteServer i_Server, string i_RemoteFilename)
        {
            var request = CreateHttpWebRequest(i_Server, i_RemoteFilename);

            try
            {
                using (HttpWebResponse response = (HttpWebResponse) request.GetResponse())
                {
                    return DateTime.Parse(response.Headers["Last-Modified"]);
                }
            }
            catch
            {
            }
            return null;
        }

        /// <summary>
        /// Reports only whether the machine has a network connection, not whether any server can be
        /// reached.
        /// </summary>
        public bool IsNetworkLikelyAvailable()
        {
            return NetworkInterface.GetIsNetworkAvailable();
        }
    }
}
