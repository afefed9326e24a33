/*
 * Downloads remote files with WebClient and answers existence and timestamp queries with
 * HttpWebRequest. Address, port and credentials come from an IRemoteServer; the proxy comes from
 * the WebConfiguration created in the constructor. Downloads complete through a
 * TaskCompletionSource driven by WebClient's completion event. A download can be skipped when the
 * local file's write time already equals the server's Last-Modified time.
 */
using System;
using System.IO;
using System.Net;
using System.Net.NetworkInformation;
using System.Threading;
using System.Threading.Tasks;
using Adapter.Service.Discover.Interfaces.WebInterfaces;
using Adapter.Service.Discover.Models.WebModels;
using NLog;

namespace Adapter.Service.Discover.Services.WebServices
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
		/// Joins Server and the file name with "/", or treats the file name as a full URI when
		/// Server is null, then forces the port from i_Server. It builds a keep-alive GET with no
		/// timeout (-1) that sends credentials up front.
		/// </summary>
		private HttpWebRequest CreateHttpWebRequest(IRemoteServer i_Server, string i_RemoteFilename)
		{
			Uri downloadUri;

			if (i_Server.Server != null)
			{
				downloadUri = new Uri(i_Server.Server + "/" + i_RemoteFilename);
			}
			else
			{
				downloadUri = new Uri(i_RemoteFilename ?? "");
			}

			var builder = new UriBuilder(downloadUri)
			{
				// drop any existing port (because we override it in the next line)
				Port = i_Server.Port
			};

			var httpWebRequest = (HttpWebRequest) WebRequest.Create(builder.Uri);
			httpWebRequest.Method = "GET";
			httpWebRequest.KeepAlive = true;
			httpWebRequest.Timeout = (-1);
			httpWebRequest.UserAgent = "Content Update";
			httpWebRequest.Credentials = new NetworkCredential(i_Server.Username, i_Server.Password);
			httpWebRequest.PreAuthenticate = true;
			WebProxy proxy = CreateConfiguredProxy();
			if (proxy != null)
			{
				httpWebRequest.Proxy = proxy;
			}
			return httpWebRequest;
		}

		/// <summary>
		/// Returns null when no proxy server is set, so requests keep their default proxy. Default
		/// credentials are used unless explicit proxy credentials exist.
		/// </summary>
		private WebProxy CreateConfiguredProxy()
		{
			if (string.IsNullOrEmpty(_webConfiguration.ProxyServer))
			{
				return null;
			}

			// configure proxy with server and port
			var builder = new UriBuilder(_webConfiguration.ProxyServer)
			{
				// drop any existing port (because we override it in the next line)
				Port = _webConfiguration.ProxyPort
			};
			WebProxy proxy = new WebProxy()
			{
				Address = builder.Uri,
				BypassProxyOnLocal = _webConfiguration.BypassProxyOnLocal,
				UseDefaultCredentials = true
			};

			if(_webConfiguration.ProxyCredentials != null)
			{
				// use explicit credentials
				proxy.Credentials = new NetworkCredential(_webConfiguration.ProxyCredentials.Username, _webConfiguration.ProxyCredentials.Password);
				proxy.UseDefaultCredentials = false;
			}
			return proxy;
		}

		public Task<object> DownloadFileAsync(IRemoteFile i_RemoteFile, object i_UserData,
			DownloadProgressChangedEventHandler i_Progress = null,
			bool i_OnlyIfNewer = false,
			CancellationToken? i_Token = null)
		{
			return DownloadFileAsync(i_RemoteFile.Server, i_RemoteFile.File, i_RemoteFile.LocalLocation, i_UserData, i_Progress, i_OnlyIfNewer, i_Token);
		}

		public Task<object> DownloadFileAsync(IRemoteServer i_Server, string i_RemoteFullFilename, string i_LocalFullFilename, object i_UserData, DownloadProgressChangedEventHandler i_Progress = null, bool i_OnlyIfNewer = false, CancellationToken? i_Token = null)
		{
			DateTime? remoteLastWriteTime = null;

			// When the timestamps are equal, the method returns an already completed null task and
			// downloads nothing. A failed lookup yields null, which never equals a DateTime, so
			// the file is downloaded.
			if (i_OnlyIfNewer)
			{
				remoteLastWriteTime = GetRemoteFilenameTimestamp(i_Server, i_RemoteFullFilename);

				if (remoteLastWriteTime == File.GetLastWriteTime(i_LocalFullFilename))
				{
					return Task.FromResult<object>(null);
				}
			}

			var web = new WebClient {Credentials = new NetworkCredential(i_Server.Username, i_Server.Password)};

			WebProxy proxy = CreateConfiguredProxy();
			if (proxy != null)
			{
				Logger.Trace($"   Using configured proxy ({proxy.Address} - {_webConfiguration.ProxyCredentials?.Username})");
				web.Proxy = proxy;
			}

			var tcs = new TaskCompletionSource<object>();

			// Cancellation is checked only when progress is reported; CancelAsync then makes the
			// completion handler cancel the task.
			web.DownloadProgressChanged += (i_Sender, i_Args) =>
			{
				if (i_Token != null && i_Token.Value.IsCancellationRequested)
				{
					web.CancelAsync();
				}
			};

			if (i_Progress != null)
			{
				web.DownloadProgressChanged += i_Progress;
			}
			// Faults the task with the innermost error wrapped in WebClientDownloadException, or
			// completes it with the i_UserData passed in.
			web.DownloadFileCompleted += (i_Sender, i_E) =>
			{
				if (i_E.Cancelled)
				{
					tcs.SetCanceled();
				}
				else if (i_E.Error != null)
				{
					tcs.SetException(new WebClientDownloadException(i_E.Error.GetBaseException()));
				}
				else
				{
					if(remoteLastWriteTime != null)
					{
						// Stamps the server time on the local file so the next i_OnlyIfNewer check
						// matches and skips the download.
						File.SetLastWriteTime(i_LocalFullFilename, (DateTime) remoteLastWriteTime);
					}

					tcs.SetResult(i_E.UserState);
				}
			};


			Uri downloadUri;

			if (i_Server.Server != null)
			{
				downloadUri = new Uri(i_Server.Server + "/" + i_RemoteFullFilename);
			}
			else
			{
				downloadUri = new Uri(i_RemoteFullFilename ?? "");
			}

			if (!Directory.Exists(Path.GetDirectoryName(i_LocalFullFilename)))
			{
				Directory.CreateDirectory(Path.GetDirectoryName(i_LocalFullFilename));
			}

			web.DownloadFileAsync(downloadUri, i_LocalFullFilename, i_UserData);

			return tcs.Task;
		}

		/// <summary>
		/// Issues a GET and returns true only for status 200; errors from the request are swallowed
		/// and give false.
		/// </summary>
		public async Task<bool> RemoteFileExist(IRemoteServer i_Server, string i_RemoteFilename)
		{
			var exist = false;
			await Task.Run(() =>
			{
				var request = CreateHttpWebRequest(i_Server, i_RemoteFilename);

				try
				{
					using (var response = (HttpWebResponse) request.GetResponse())
					{
						exist = response.StatusCode == HttpStatusCode.OK;
					}
				}
				catch
				{
				}
			});
			return exist;
		}

		/// <summary>
		/// Returns null when the request fails or the Last-Modified header is missing or
		/// unparsable.
		/// </summary>
		private DateTime? GetRemoteFilenameTimestamp(IRemoteServer i_Server, string i_RemoteFilename)
		{
			var request = CreateHttpWebRequest(i_Server, i_RemoteFilename);

			try
			{
				using (var response = (HttpWebResponse) request.GetResponse())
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
		/// Only checks that some network interface is up; no request is sent.
		/// </summary>
		public bool IsNetworkLikelyAvailable()
		{
			return NetworkInterface.GetIsNetworkAvailable();
		}
	}
}
