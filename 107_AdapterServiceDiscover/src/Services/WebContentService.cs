/*
 * Scrapes discover content from web pages whose layout comes from a downloaded catalog.
 * LoadFeedConfiguration must run before GetArticles, and LoadRoutinesConfiguration before
 * GetRoutines, because each pair shares the field that holds its catalog. Without a loaded catalog
 * the getter logs an error and returns an empty list. Each catalog is fetched through IoService
 * from DiscoverServer, under a path built from the host application's name and version, and then
 * deserialized by JsonService. The getters load the first feed's page with HtmlAgilityPack, select
 * item nodes by the catalog's Body XPath, and read each field with further XPaths relative to the
 * item.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Adapter.Service.Discover.Models.WebModels;
using Adapter.Service.Discover.Services.WebServices;
using Honeycomb.Sdk.v1_2.HostApplication;
using HtmlAgilityPack;
using System.Web;
using Cannoli.Services.Services;
using System.Xml.XPath;
using Adapter.Service.Discover.Interfaces.WebInterfaces;
using Adapter.Service.Discover.Models;
using NLog;

namespace Adapter.Service.Discover.Services
{
	public class WebContentService
	{
		private static readonly Logger Logger = LogManager.GetCurrentClassLogger();

		private readonly IHostApplication _hostApplication;
		/// <summary>
		/// Article catalog: null until LoadFeedConfiguration runs, and an empty FeedRoot after a
		/// failed download or parse.
		/// </summary>
		private FeedRoot _feeds;
		/// <summary>
		/// Routine catalog: null until LoadRoutinesConfiguration runs, and an empty FeedRootRoutine
		/// after a failed download.
		/// </summary>
		private FeedRootRoutine _feedsRoutine;

		public WebContentService(IHostApplication i_HostApplication)
		{
			_hostApplication = i_HostApplication;

		}

		/// <summary>
		/// The discover feeds' server: the setting DiscoverServer, by default the update server.
		/// </summary>
		public static string DiscoverServer => Cannoli.UniversalSettings.Settings.Get("Settings", "DiscoverServer", "http://webupdater.example/v2/discover");

		/// <summary>
		/// Returns true only when a network interface is up and a HEAD request for
		/// _OnlineCheck.json answers 200 within 15 seconds. Timeouts and error statuses surface as
		/// WebException and give false.
		/// </summary>
		public static bool IsOnline()
		{
			if (System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable())
			{
				var request = (System.Net.HttpWebRequest)System.Net.WebRequest.Create(DiscoverServer + "/_OnlineCheck.json");
				request.Timeout = 15000;
				request.Method = "HEAD";

				try
				{
					using (var response = (System.Net.HttpWebResponse)request.GetResponse())
					{
						return response.StatusCode == System.Net.HttpStatusCode.OK;
					}
				}
				catch (System.Net.WebException)
				{
					return false;
				}
			}

			return false;
		}

		/// <summary>
		/// Downloads DiscoverFeeds.json into a new temp file and deserializes it into _feeds.
		/// Neither failure is thrown to the caller; both are logged.
		/// </summary>
		public async Task LoadFeedConfiguration(IHttpService i_HttpService)
		{
			//Load feed catalog

			var userAgent = "";
			var appInfo = _hostApplication as IHostApplicationInfo;
			if (appInfo != null)
			{
				// A host named App at version 2.1 gives the path /App/2.1/DiscoverFeeds.json.
				// Without IHostApplicationInfo the agent part stays empty, giving
				// //DiscoverFeeds.json.
				userAgent = appInfo.Name + "/" + appInfo.VersionName;
			}

			const string RemoteCatalogFile = "DiscoverFeeds.json";
			var remoteServer = new DefaultRemoteServer
			{
				Server = DiscoverServer
			};
			var remoteFilename = "/" + userAgent + "/" + RemoteCatalogFile;
			var ioService = new IoService(i_HttpService);

			var feedCatalog = new DefaultRemoteFile
			{
				Server = remoteServer,
				File = remoteFilename,
				LocalLocation = System.IO.Path.GetTempFileName()
			};

			// Reset before the download so that a failed load replaces any earlier catalog instead
			// of keeping it; GetArticles then finds no feed.
			_feeds = new FeedRoot();

			if (!await ioService.Copy(feedCatalog))
			{
				Logger.Error("  Error downloadig " + feedCatalog.File);
				return;
			}
			try
			{
				_feeds = JsonService.Deserialize<FeedRoot>(feedCatalog);
			}
			catch (Exception exception)
			{
				Logger.Error("  Error Deserializing Cataglog file " + feedCatalog.File);
				Logger.Error(exception);
			}
		}

		public async Task<List<Article>> GetArticles()
		{
			var list = new List<Article>();
			// Read on the calling thread before Task.Run, then substituted into the feed URL
			// through DeTokenize.
			var culName = LanguageService.CurrentLanguage.CultureInfo.Name;

			// Runs on the thread pool and is awaited, so the list is complete when returned. Every
			// exception is caught inside, so callers get a possibly empty or partial list, never
			// an exception. Only the first catalog feed is scraped.
			await Task.Run(
				() =>
				{
					try
					{
						Logger.Trace("Parsing articles");

						var feed = _feeds?.Feeds?.FirstOrDefault();
						if (feed == null)
						{
							Logger.Error("No feeds found or defined");
							return;
						}

						HtmlWeb hw = new HtmlWeb();

						Logger.Trace(" Loading " + feed.Url.DeTokenize(culName));
						var document = hw.Load(feed.Url.DeTokenize(culName));
						// With this option set, SelectNodes returns an empty collection instead of
						// null when the Body XPath matches nothing. Zero matches then give Count 0
						// and an empty loop.
						document.OptionEmptyCollection = true;

						Logger.Trace(" Selecting nodes with XPath(" + feed.Definition.Body + ")");
						var nodes = document.DocumentNode.SelectNodes(feed.Definition.Body);
						Logger.Trace($" Found ({nodes.Count}) nodes");

						// The first item's HTML and field values are traced once as a sample for
						// checking the catalog XPaths. Failures there are logged only at Debug,
						// and the finally block clears the flag either way.
						var first = true;
						foreach (var node in nodes)
						{
							var navigator = (HtmlNodeNavigator) node.CreateNavigator();

							if (first)
							{
								try
								{
									Logger.Trace(" Parsing node with format =\\n " + nodes.First().InnerHtml);
									Logger.Trace($"Title({feed.Definition.Title}) = {HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Title)?.Value).Trim()}");
									Logger.Trace($"Description({feed.Definition.Description}) = {HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Description)?.Value).Trim()}");
									Logger.Trace($"Image({feed.Definition.Image}) = {RootRelativeUrl(navigator.SelectSingleNode(feed.Definition.Image)?.Value, feed.Url)}");
									Logger.Trace($"Link({feed.Definition.Link}) = {RootRelativeUrl(navigator.SelectSingleNode(feed.Definition.Link)?.Value, feed.Url)}");
									Logger.Trace($"Tag({feed.Definition.Tag}) = {HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Tag)?.Value).Trim()}");
								}
								catch (Exception exception)
								{
									Logger.Debug(exception, "Could not parse node");
								}
								finally
								{
									first = false;
								}
							}

							// A node that fails is logged with its HTML and skipped; the other
							// nodes are still added.
							try
							{
								if (navigator != null)
								{
									// Missing fields stay null because each ?. chain stops at a
									// null node value. The description also loses line breaks and
									// the literal two-character text \t (a verbatim string). Image
									// and link are made absolute by RootRelativeUrl.
									list.Add(new Article
									{
										Title = HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Title)?.Value)?.Trim(),
										Description =
											HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Description)?.Value)
												?.Trim()
												.Replace(Environment.NewLine, "")
												.Replace(@"\t", ""),
										Image = RootRelativeUrl(navigator.SelectSingleNode(feed.Definition.Image)?.Value,
											feed.Url),
										Link = RootRelativeUrl(navigator.SelectSingleNode(feed.Definition.Link)?.Value, feed.Url),
										Tag = HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Tag)?.Value)
											?.Trim()
									});
								}
							}
							catch (Exception exception)
							{
								Logger.Error(exception, $"Could not create article for node ({node.OuterHtml})");
							}
						}
					}
					catch (Exception exception)
					{
						Logger.Error(exception, "Error building article list");
					}
				});

			return list;
		}

		private string RootRelativeUrl(string i_Url, string i_HostUrl)
		{
			Uri uri;
			if (!Uri.TryCreate(i_Url, UriKind.Absolute, out uri))
			{
				var host = new Uri(i_HostUrl);
				return host.Scheme + "://" + host.Host + "/" + i_Url;
			}
			else
			{
				return i_Url;
			}
		}

		/// <summary>
		/// Same flow as LoadFeedConfiguration, but for DiscoverRoutines.json into _feedsRoutine. A
		/// deserialization error is not caught here: it reaches the caller and leaves _feedsRoutine
		/// at its previous value.
		/// </summary>
		public async Task LoadRoutinesConfiguration(HttpService i_HttpService)
		{
			//Load feed catalog

			var userAgent = "";
			var appInfo = _hostApplication as IHostApplicationInfo;
			if (appInfo != null)
			{
				userAgent = appInfo.Name + "/" + appInfo.VersionName;
			}

			const string RemoteCatalogFile = "DiscoverRoutines.json";
			var remoteServer = new DefaultRemoteServer
			{
				Server = DiscoverServer
			};
			var remoteFilename = "/" + userAgent + "/" + RemoteCatalogFile;
			var ioService = new IoService(i_HttpService);

			var routineCatalog = new DefaultRemoteFile
			{
				Server = remoteServer,
				File = remoteFilename,
				LocalLocation = System.IO.Path.GetTempFileName()
			};

			if (!await ioService.Copy(routineCatalog))
			{
				Logger.Error("  Error downloadig " + routineCatalog.File);
				// Set on a failed download so that GetRoutines finds no feed and returns an empty
				// list.
				_feedsRoutine = new FeedRootRoutine();
				return;
			}
			_feedsRoutine = JsonService.Deserialize<FeedRootRoutine>(routineCatalog);
		}

		/// <summary>
		/// Mirrors GetArticles for the routine catalog, with the same threading, first-feed-only
		/// rule and error handling. Each item has no link but adds RoutineName and Scripting from
		/// the Routine and Scripting XPaths.
		/// </summary>
		public async Task<List<Routine>> GetRoutines()
		{
			var list = new List<Routine>();
			var culName = LanguageService.CurrentLanguage.CultureInfo.Name;

			await Task.Run(
				() =>
				{
					try
					{
						Logger.Trace("Parsing Routines");

						var feed = _feedsRoutine?.FeedsRoutine?.FirstOrDefault();
						if (feed == null)
						{
							Logger.Error("No feeds found or defined");
							return;
						}

						HtmlWeb hw = new HtmlWeb();

						Logger.Trace(" Loading " + feed.Url.DeTokenize(culName));
						var document = hw.Load(feed.Url.DeTokenize(culName));
						document.OptionEmptyCollection = true;

						Logger.Trace(" Selecting nodes with XPath(" + feed.Definition.Body + ")");
						var nodes = document.DocumentNode.SelectNodes(feed.Definition.Body);
						Logger.Trace($" Found ({nodes.Count}) nodes");

						var first = true;
						foreach (var node in nodes)
						{
							var navigator = (HtmlNodeNavigator)node.CreateNavigator();

							if (first)
							{
								try
								{
									Logger.Trace(" Parsing node with format =\\n " + nodes.First().InnerHtml);
									Logger.Trace($"Title({feed.Definition.Title}) = {HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Title)?.Value).Trim()}");
									Logger.Trace($"Description({feed.Definition.Description}) = {HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Description)?.Value)?.Trim()}");
									Logger.Trace($"Image({feed.Definition.Image}) = {RootRelativeUrl(navigator.SelectSingleNode(feed.Definition.Image)?.Value, feed.Url)}");
									Logger.Trace($"Tag({feed.Definition.Tag}) = {HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Tag)?.Value)?.Trim()}");
									Logger.Trace($"Routine({feed.Definition.Routine}) = {HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Routine)?.Value)?.Trim()}");
									Logger.Trace($"Cad({feed.Definition.Scripting}) = {HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Scripting)?.Value)?.Trim()}");
								}
								catch (Exception exception)
								{
									Logger.Debug(exception, "Could not parse node");
								}
								finally
								{
									first = false;
								}
							}

							try
							{
								if (navigator != null)
								{
									list.Add(new Routine
									{
										Title = HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Title)?.Value)?.Trim(),
										Description =
											HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Description)?.Value)
												?.Trim()
												.Replace(Environment.NewLine, "")
												.Replace(@"\t", ""),
										Image = RootRelativeUrl(navigator.SelectSingleNode(feed.Definition.Image)?.Value,
											feed.Url),
										Tag = HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Tag)?.Value)
											?.Trim(),
										RoutineName = HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Routine)?.Value)?.Trim(),
										Scripting = HttpUtility.HtmlDecode(navigator.SelectSingleNode(feed.Definition.Scripting)?.Value)?.Trim()
									});
								}
							}
							catch (Exception exception)
							{
								Logger.Error(exception, $"Could not create routine for node ({node.OuterHtml})");
							}
						}
					}
					catch (Exception exception)
					{
						Logger.Error(exception, "Error building rourines list");
					}
				});

			return list;
		}
	}
}
