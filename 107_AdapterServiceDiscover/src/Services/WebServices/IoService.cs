/*
 * Copies a remote file to its LocalLocation. When the server is a rooted path such as a share, it
 * does a plain file copy; otherwise it downloads through the injected IHttpService.
 */
using System;
using System.IO;
using System.Threading.Tasks;
using Adapter.Service.Discover.Interfaces.WebInterfaces;
using NLog;

namespace Adapter.Service.Discover.Services.WebServices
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
			// Any failure on either path is logged and reported as false, never thrown.
			try
			{
				if (Path.IsPathRooted(i_RemoteFile.Server.Server))
				{
					if (!Directory.Exists(Path.GetDirectoryName(i_RemoteFile.LocalLocation ?? "")))
					{
						Directory.CreateDirectory(Path.GetDirectoryName(i_RemoteFile.LocalLocation ?? ""));
					}

					// Overwrite is enabled, so an existing target file, such as an empty temp
					// file, is replaced.
					File.Copy(i_RemoteFile.Server.Server + "\\" + i_RemoteFile.File, i_RemoteFile.LocalLocation ?? "", true);
					return true;
				}

				await _httpService.DownloadFileAsync(i_RemoteFile, null);
				return true;
			}
			catch (Exception exception)
			{
				Logger.Error(exception, "Could not copy (" + i_RemoteFile.Server.Server + "\\" + i_RemoteFile.File + ")");
				return false;
			}
		}
	}
}
