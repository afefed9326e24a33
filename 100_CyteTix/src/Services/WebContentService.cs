/*
 * Downloads a JSON feed catalog from the feeds server, then scrapes the web page of the first feed
 * in it into Article objects using HtmlAgilityPack and the feed's XPath definitions.
 * LoadFeedConfiguration fills _feeds, which GetArticles reads. Without a loaded feed, GetArticles
 * returns an empty list. The news language setting chooses the culture used to fill the page URL's
 * tokens. IsOnline probes the catalog file with a HEAD request.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.NetworkInformation;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Web;
using Cannoli.Services.Services;
using Cannoli.UniversalSettings;
using Cannoli.v5_0;
using CyteTix.Enums;
using CyteTix.Extensions;
using CyteTix.Interfaces.WebInterfaces;
using CyteTix.Models.WebModels;
using CyteTix.Services.WebServices;
using Adapter.Service.Discover.Models;
using HtmlAgilityPack;
using NLog;

namespace CyteTix.Services
{
	public class WebContentService
	{
		/// <summary>
		/// The news feeds' server: the setting FeedsServer, by default the update server.
		/// </summary>
		private static string CyvavoDbLiveUrl => Settings.Get("FeedsServer", "http://webupdater.cyvavo.com/v2/db.live");
		/// <summary>
		/// IsOnline builds its probe URL with this same file name written literally.
		/// </summary>
		private const string FeedsDoc = "Feeds_v3.json";
		/// <summary>
		/// Reset to an empty FeedRoot at the start of each load, so a failed load leaves no feeds
		/// from an earlier load.
		/// </summary>
		private FeedRoot _feeds;

		/// <summary>
		/// Read once in the constructor, so this instance does not see later changes to the
		/// setting.
		/// </summary>
		private NewsLanguageTypes NewsLanguageType
		{
			get;
			set;
		}

		public WebContentService()
		{
			NewsLanguageType = Settings.Get<NewsLanguageTypes>( "NewsLanguageType" , NewsLanguageTypes.Locale );
		}

		#region Methods ---------------------------------------------------------
		/// <summary>
		/// Copies the catalog to a new temp file and then deserializes it. A failed download or
		/// failed parse is logged and leaves _feeds as the empty FeedRoot instead of throwing.
		/// </summary>
		public async Task LoadFeedConfiguration( IHttpService i_HttpService )
		{
			//setup feed
			var downloader = new IoService( i_HttpService );
			var feedCatalog = new DefaultRemoteFile
			{
				Server = new DefaultRemoteServer { Server = CyvavoDbLiveUrl },
				File = FeedsDoc,
				LocalLocation = Path.GetTempFileName()
			};
			_feeds = new FeedRoot();
			if ( !await downloader.Copy( feedCatalog ) )
			{
				Logger.Error( "  Error downloadig " + feedCatalog.File );
				return;
			}

			try
			{
				_feeds = JsonService.Deserialize<FeedRoot>( feedCatalog );
			}
			catch ( Exception e )
			{
				Logger.Error( "  Error Deserializing Cataglog file " + feedCatalog.File );
				Logger.Error( e );
			}
		}

		/// <summary>
		/// Scrapes on the thread pool. Every exception inside is logged and swallowed, so the
		/// caller gets the articles built so far, possibly none.
		/// </summary>
		public async Task<List<Article>> GetArticles(string i_CommaSeparatedExcludedTopics)
		{
			var list = new List<Article>();

			await Task.Run(() =>
			{
				try
				{
					Logger.Trace( "Parsing articles" );
					// Only the first feed in the catalog is used.
					var feed = _feeds?.Feeds?.FirstOrDefault();
					if(feed == null)
						return;
					var web = new HtmlWeb();

					// Locale uses the operating system's current culture; any other value uses the
					// language service's current language.
					var cultureInfo = NewsLanguageType == NewsLanguageTypes.Locale
					? CultureInfo.CurrentCulture
					: LanguageService.CurrentLanguage.CultureInfo;

					cultureInfo = WorldMapLanguageService.GetValidCultureInfo( feed.Url, cultureInfo );
					Logger.Trace( " Loading " + feed.Url.DeTokenize( cultureInfo ) );

					var cultureName = cultureInfo.TextInfo.CultureName;
					HtmlDocument doc;
					// For zh-HK and zh-CN, the {Culture.Name} and {Culture.LongName} tokens are
					// replaced with "en-US", so the English page loads. All other cultures are
					// filled in by DeTokenize.
					if ( cultureName.Equals( "zh-HK" ) || cultureName.Equals( "zh-CN" ) )
					{
						var url = Regex.Replace( feed.Url, "{Culture.Name}", "en-US", RegexOptions.IgnoreCase );
						url = Regex.Replace( url, "{Culture.LongName}", "en-US", RegexOptions.IgnoreCase );
						doc = web.Load( url );
					}
					else
					{
						doc = web.Load( feed.Url.DeTokenize( cultureInfo ) );
					}

					Logger.Trace( " Selecting nodes with XPath("+feed.Definition.Body+")");
					// SelectNodes returns null when nothing matches. The Count access then throws
					// into the outer catch, and the list stays empty.
					var nodes = doc.DocumentNode.SelectNodes(feed.Definition.Body);
					Logger.Trace(String.Format(" Found ({0}) nodes", nodes.Count));
					//create articles
					var printFirst = false;
					foreach ( var node in nodes)
					{
						var nod = node.CreateNavigator();
						if ( printFirst == false )
						{
							try
							{
								Logger.Trace( " Parsing node with format =\\n "+nodes.First().InnerHtml );
								Logger.Trace( "Title(" + feed.Definition.Title + ") = " + HttpUtility.HtmlDecode( nod.SelectSingleNode( feed.Definition.Title )?.Value ).Trim() );
								Logger.Trace( "Description(" + feed.Definition.Description + ") = " + HttpUtility.HtmlDecode( nod.SelectSingleNode( feed.Definition.Description )?.Value ).Trim() );
								Logger.Trace( "Image(" + feed.Definition.Image + ") = " + RootRelativeUrl( nod.SelectSingleNode( feed.Definition.Image )?.Value, feed.Url ) );
								Logger.Trace( "Link(" + feed.Definition.Link + ") = " + RootRelativeUrl( nod.SelectSingleNode( feed.Definition.Link )?.Value, feed.Url )  );
								Logger.Trace( "Tag(" + feed.Definition.Tag + ") = " + HttpUtility.HtmlDecode( nod.SelectSingleNode( feed.Definition.Tag )?.Value ).Trim() );
							}
							catch( Exception e)
							{
								Logger.Debug( e , "Could not parse node");
							}
							finally
							{
								//Document structure can vary slightly between translations.  For debug logging purposes we print 
								// out the the first node's HTML & xpaths to make it easier to correct xpath definition errors.
								printFirst = true;
							}
						}
						try
						{
							if ( nod != null )
							{
								var titlePreview = HttpUtility.HtmlDecode( nod.SelectSingleNode( feed.Definition.Title )?.Value )?.Trim();
								if ( false == string.IsNullOrEmpty( i_CommaSeparatedExcludedTopics ) )
								{
									// Topics are split on commas without trimming, so "A, B" looks
									// for " B" with a leading space. Matching is a
									// case-insensitive substring test: "events" excludes "Upcoming
									// Events". A null title throws here, and the inner catch skips
									// that node.
									var excludedTopics = i_CommaSeparatedExcludedTopics.Split( ',' ).ToList();
									if ( excludedTopics.Any( i_ExcludedTopic => titlePreview.Contains( i_ExcludedTopic , StringComparison.InvariantCultureIgnoreCase ) ) )
										continue;
								}

								// The Description Replace removes the two-character text
								// backslash-t, not tab characters.
								list.Add( new Article
								{
									Title = HttpUtility.HtmlDecode( nod.SelectSingleNode( feed.Definition.Title )?.Value )?.Trim() ,
									Description = HttpUtility.HtmlDecode( nod.SelectSingleNode( feed.Definition.Description )?.Value )?.Trim().Replace( Environment.NewLine , "" ).Replace( "\\t" , "" ) ,
									Image = RootRelativeUrl( nod.SelectSingleNode( feed.Definition.Image )?.Value , feed.Url ) ,
									Link = RootRelativeUrl( nod.SelectSingleNode( feed.Definition.Link )?.Value , feed.Url ) ,
									Tag = HttpUtility.HtmlDecode( nod.SelectSingleNode( feed.Definition.Tag )?.Value )?.Trim()
								} );
								// An article is kept only when it has a title, image, tag and
								// link; the description may be null.
								if ( list.Last().Title == null || list.Last().Image == null || list.Last().Tag == null || list.Last().Link == null )
								{
									list.RemoveAt( list.Count - 1 );
									Logger.Trace(" Removing article because of missing title, image, tag or link");
								}
							}
						}
						catch ( Exception e )
						{
							Logger.Error( e , "Could not create article for node (" + node.OuterHtml + ")" );
						}
					}
				}
				catch ( Exception e )
				{
					Logger.Error( e , "Error building article list" );
				}
			});
			return list;
		}
		/// <summary>
		/// A relative URL such as "img/a.png" becomes scheme + "://" + host + "/img/a.png" from the
		/// feed URL. The feed URL's path and port are not kept.
		/// </summary>
		private string RootRelativeUrl( string i_Url, string i_HostUrl)
		{
			// A missing url stays missing, so the article without it is dropped.
			if ( i_Url == null ) return null;
			if (false == Uri.TryCreate( i_Url , UriKind.Absolute , out _)) //url is rel not absolute
			{
				var feedUrl = new Uri( i_HostUrl );
				return feedUrl.Scheme + "://" + feedUrl.Host + "/" + i_Url;//qualify it to make it absolute
			}
			return i_Url;
		}
		/// <summary>
		/// ping the feeds url
		/// </summary>
		/// <returns></returns>
		public bool IsOnline()
		{
			// With no network interface up, it returns false without making a request.
			if ( false == NetworkInterface.GetIsNetworkAvailable() ) return false;

			//make the request to the online feed to make sure it is accessible
			HttpWebRequest request = ( HttpWebRequest ) WebRequest.Create( CyvavoDbLiveUrl + "/Feeds_v3.json" );
			request.Timeout = 15000;
			// HEAD fetches only headers, and the 15-second timeout bounds how long the check
			// blocks.
			request.Method = "HEAD";

			try
			{
				using(HttpWebResponse response = (HttpWebResponse)request.GetResponse())
				{
					// Only 200 counts as online. Error statuses make GetResponse throw a
					// WebException, which returns false.
					return response.StatusCode == HttpStatusCode.OK;
				}
			}
			catch( WebException )
			{
				return false;
			}
		}
		#endregion Methods

		#region Fields ----------------------------------------------------------
		private static readonly NLog.Logger Logger = LogManager.GetCurrentClassLogger();
		#endregion Fields
	}
}
