using Adapter.Service.Discover.Models;
using JetBrains.Annotations;
using CyteTix.Core;
using CyteTix.Enums;
using CyteTix.Extensions;
using CyteTix.Interfaces.WebInterfaces;
using CyteTix.Services;
using Honeycomb.Sdk.v1_2.Analytics;
using Honeycomb.Sdk.v1_2.HostApplication;
using Honeycomb.Sdk.v1_2.HostApplication.Licensing;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Timers;
using Cannoli.v5_0.Commands;
using timer = System.Timers.Timer;

namespace CyteTix.Views.LinksView
{
    [UsedImplicitly]
    public class LinksViewModel : ViewModelBase
    {
        /// <summary>
        /// Seconds between slides; the constructor doubles it for the first slide, and Load also
        /// uses it as the maximum number of headline articles kept.
        /// </summary>
        private const int DefaultSlideshowWait = 5;
        private readonly WebContentService _webContentService;
        private readonly IHttpService _httpService;
        private readonly ITelemetryClient _telemetryClient;
        /// <summary>
        /// Set by StopTimer and cleared by StartTimer; while true, index changes do not restart the
        /// disposed timer.
        /// </summary>
        private bool _timerDead;
        private readonly string _hostAppInstallationFolder;
        private readonly string _currentLanguage;

        #region Timer

        /// <summary>
        /// Gets or sets the slideshow timer.
        /// </summary>
        /// <value>
        /// The timer.
        /// </value>
        private timer SlideshowTimer { get; set; }

        #endregion

        #region Properties

        /// <summary>
        /// Gets or sets the web state.
        /// </summary>
        /// <value>
        /// The state of the web.
        /// </value>
        public WebStatus WebState
        {
            get { return Get<WebStatus>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Gets or sets a value indicating whether [automatic play slide show].
        /// </summary>
        /// <value>
        /// <c>true</c> if [automatic play slide show]; otherwise, <c>false</c>.
        /// </value>
        [UsedImplicitly]
        public bool AutoPlaySlideShow
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Gets or sets the index of the current article.
        /// </summary>
        /// <value>
        /// The index of the current article.
        /// </value>
        public int CurrentArticleIndex
        {
            get { return Get<int>(); }
            set
            {
                Set(value);
                // After StopTimer the timer is disposed, so restarting it here is skipped.
                if (_timerDead)
                    return;

                // reset the timer.
                SlideshowTimer?.Stop();
                // Stopping and starting restarts the full interval, so a manual jump gets a whole
                // wait before the next automatic advance.
                SlideshowTimer?.Start();
            }
        }

        /// <summary>
        /// Gets or sets the headline articles.
        /// </summary>
        /// <value>
        /// The headline articles.
        /// </value>
        public List<Article> HeadlineArticles
        {
            get { return Get<List<Article>>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Gets or sets a value indicating whether this instance is online.
        /// </summary>
        /// <value>
        /// <c>true</c> if this instance is online; otherwise, <c>false</c>.
        /// </value>
        public bool IsOnline
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Gets a value indicating whether allow manual web access.
        /// </summary>
        public bool AllowManualWebAccess { get; private set; }

        /// <summary>
        /// Gets a value indicating whether allow automatic web access.
        /// </summary>
        public bool AllowAutoWebAccess { get; private set; }

        /// <summary>
        /// Gets the new language type.
        /// </summary>
        public NewsLanguageTypes NewsLanguageType { get; set; }

        /// <summary>
        /// Gets a value indicating whether this credential is sma licensed.
        /// </summary>
        public bool IsSmaLicensed
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Gets or sets the launch URL command handler.
        /// </summary>
        /// <value>
        /// The launch URL command.
        /// </value>
        /// <value>
        /// The launch URL command.
        /// </value>
        public RelayCommand<string> LaunchUrlCommand { get; set; }

        /// <summary>
        /// Gets or sets the launch newsletter URL command.
        /// </summary>
        /// <value>
        /// The launch newsletter URL command.
        /// </value>
        public RelayCommand<string> LaunchNewsletterUrlCommand { get; set; }

        /// <summary>
        /// Gets or sets the whats new item.
        /// </summary>
        public RelayCommand LaunchWhatsNewCommand { get; set; }

        /// <summary>
        /// Gets or sets the toggle automatic play command.
        /// </summary>
        /// <value>The toggle automatic play command.</value>
        [UsedImplicitly]
        public RelayCommand ToggleAutoPlayCommand { get; set; }

        /// <summary>
        /// Gets or sets the set current command.
        /// </summary>
        /// <value>The set current command.</value>
        [UsedImplicitly]
        public RelayCommand<object> SetCurrentCommand { get; set; }
        #endregion

        /// <summary>
        /// Initializes a new instance of the <see cref="LinksViewModel"/> class.
        /// </summary>
        public LinksViewModel()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="LinksViewModel" /> class.
        /// </summary>
        /// <param name="i_WebContentService">The i_ web content service.</param>
        /// <param name="i_HttpService">The http service.</param>
        /// <param name="i_HostApplication">The host application.</param>
        /// <param name="i_TelemetryClient">The telemetry client.</param>
        [UsedImplicitly]
        public LinksViewModel(WebContentService i_WebContentService, IHttpService i_HttpService, IHostApplication i_HostApplication, ITelemetryClient i_TelemetryClient)
        {
            if (i_HostApplication is IHostApplicationLicenseSoftwareMaintenanceAgreement sma)
            {
                // Web links gated on IsSmaLicensed stay unavailable once the maintenance
                // agreement's expiration date has passed.
                IsSmaLicensed = (DateTime.Now <= sma.HostApplicationLicenseSoftwareMaintenanceAgreementExpirationDate);
            }
            if (i_HostApplication is IHostApplicationInstallationPath ipath)
            {
                _hostAppInstallationFolder = ipath.HostApplicationInstallationFolder;
            }
            if (i_HostApplication is IHostApplicationCurrentLanguage currentLanguage)
            {
                // The code is normalized here, and WhatsNewPath falls back to older Chinese folder
                // names if the normalized one is missing.
                _currentLanguage = StartupService.ConvertToLatestLanguageCode(currentLanguage.CurrentLanguageCode);
            }
            _webContentService = i_WebContentService;
            _httpService = i_HttpService;
            _telemetryClient = i_TelemetryClient;
            LaunchUrlCommand = new RelayCommand<string>(OnLaunchUrlCommand);
            // The newsletter link needs both a connection and a current maintenance licence; the
            // general launch command has no such check.
            LaunchNewsletterUrlCommand = new RelayCommand<string>(OnLaunchUrlCommand, i_Obj => IsOnline && IsSmaLicensed);
            LaunchWhatsNewCommand = new RelayCommand(OnLaunchWhatsNewCommand);
            SetCurrentCommand = new RelayCommand<object>(OnSetCurrentCommand);
            ToggleAutoPlayCommand = new RelayCommand(OnToggleAutoPlayCommand);
            // Set before the timer exists, so the null-conditional calls in the setter do nothing
            // here.
            CurrentArticleIndex = 0;
            AutoPlaySlideShow = true;
            // The first slide shows for twice the usual wait (10 seconds); AdvanceSlide then
            // resets the interval to 5 seconds.
            StartTimer(DefaultSlideshowWait * 2);
        }

        /// <summary>
        /// Called when [launch whats new command].
        /// </summary>
        private void OnLaunchWhatsNewCommand()
        {
            try
            {
                Process.Start(WhatsNewPath);
            }
            catch (Exception ex)
            {
                // A missing or unopenable what's-new page is only written to the console; nothing
                // is shown to the user.
                Console.WriteLine(ex);
            }
        }

        /// <summary>
        /// Called when [toggle automatic play command].
        /// </summary>
        private void OnToggleAutoPlayCommand()
        {
            AutoPlaySlideShow = !AutoPlaySlideShow;
            if (AutoPlaySlideShow)
            {
                StartTimer();
            }
            else
            {
                StopTimer();
            }
        }

        /// <summary>
        /// Starts the timer.
        /// </summary>
        /// <param name="i_Seconds">The i seconds.</param>
        public void StartTimer(int i_Seconds = DefaultSlideshowWait)
        {
            // Also blocks the constructor's start when autoplay is off, so no timer is created.
            if (!AutoPlaySlideShow)
                return;

            // A new timer is created on each start and the previous instance is not disposed here.
            SlideshowTimer = new timer(i_Seconds * 1000);
            SlideshowTimer.Elapsed += OnAdvanceSlide;
            SlideshowTimer.AutoReset = true;
            // Elapsed is raised on a thread-pool thread, not the UI thread, so AdvanceSlide and
            // the property setters run off the UI thread.
            SlideshowTimer.Enabled = true;
            _timerDead = false;
        }

        private void OnAdvanceSlide(object i_Sender, ElapsedEventArgs i_E)
        {
            AdvanceSlide();
        }

        /// <summary>
        /// Stops the timer.
        /// </summary>
        public void StopTimer()
        {
            SlideshowTimer?.Dispose();
            _timerDead = true;
        }

        /// <summary>
        /// Advances the slide.
        /// </summary>
        private void AdvanceSlide()
        {
            // Cuts the longer first-slide interval back to the default after the first tick.
            SlideshowTimer.Interval = (DefaultSlideshowWait * 1000.0);
            // The timer keeps running before the articles load or when loading is skipped; each
            // tick then returns here without moving the index.
            if (HeadlineArticles == null) return;

            // The property setter restarts the timer on every assignment, including the wrap to 0
            // below.
            CurrentArticleIndex = CurrentArticleIndex + 1;
            // Wraps around; with 5 articles the index goes 0..4 then back to 0. With an empty list
            // it is set to 1 and then reset to 0.
            if (CurrentArticleIndex >= HeadlineArticles.Count)
            {
                CurrentArticleIndex = 0;
            }
        }

        /// <summary>
        /// Called when [launch URL command].
        /// </summary>
        /// <param name="i_Obj">The i object.</param>
        private void OnLaunchUrlCommand(string i_Obj)
        {
            if (i_Obj == null)
                return;

            // Sentinel argument standing for the support page; its URL carries a {Culture.Name}
            // token that is filled in below.
            if (i_Obj.Equals("::LocalizedSupport::"))
            {
                i_Obj = @"https://www.metrology-support.example/{Culture.Name}/contact-us/contact-customer-service";
            }
            // 19742: About the Promotion banner; the URL must be localized.

            var currentCulture = NewsLanguageType == NewsLanguageTypes.Locale ? CultureInfo.CurrentCulture : Cannoli.Services.Services.LanguageService.CurrentLanguage.CultureInfo;
            // May replace the chosen culture with one that is valid for this URL.
            currentCulture = WorldMapLanguageService.GetValidCultureInfo(i_Obj, currentCulture);
            var cleanedUrl = i_Obj.DeTokenize(currentCulture);

            LaunchUrl(cleanedUrl);
        }

        /// <summary>
        /// Wrapper for Process.Start and TelemetryClient.
        /// </summary>
        /// <param name="i_Url">The desired URL to launch.</param>
        private void LaunchUrl(string i_Url)
        {
            // Values that are not URLs are ignored silently and are not tracked.
            if (!i_Url.IsUrl())
            {
                return;
            }

            // Telemetry is recorded before launching, so an attempt is logged even if
            // Process.Start then throws.
            _telemetryClient.TrackRequest($@"Launching Url ({i_Url})", DateTimeOffset.UtcNow, TimeSpan.Zero);
            Process.Start(i_Url);
        }

        /// <summary>
        /// Called when [set current command].
        /// </summary>
        /// <param name="i_Obj">The i object.</param>
        private void OnSetCurrentCommand(object i_Obj)
        {
            // Convert.ToInt32 throws on input that cannot be converted; null becomes 0.
            CurrentArticleIndex = Convert.ToInt32(i_Obj);
        }

        /// <summary>
        /// Loads the view.
        /// </summary>
        public override async void Load()
        {
            // Both settings default to true when absent, and the news language defaults to Locale.
            IsOnline = _webContentService.IsOnline();
            AllowManualWebAccess = Cannoli.UniversalSettings.Settings.Get("Settings",
                "AllowManualWebAccess", true);
            AllowAutoWebAccess = Cannoli.UniversalSettings.Settings.Get("Settings",
                "AllowAutoWebAccess", true);
            NewsLanguageType = Cannoli.UniversalSettings.Settings.Get("NewsLanguageType", NewsLanguageTypes.Locale);

            WebState = IsOnline ? WebStatus.Online : WebStatus.Offline;
            // With both kinds of access disabled, the view is treated as offline even if the
            // network is reachable.
            if (!AllowAutoWebAccess && !AllowManualWebAccess)
            {
                IsOnline = false;
                WebState = WebStatus.Offline;
            }
            if (IsOnline)
            {
                // Articles are fetched only with automatic access; without it the headline list
                // stays null.
                if (!AllowAutoWebAccess)
                {
                    WebState = WebStatus.NoAutoAccess;
                }
                else
                {
                    await _webContentService.LoadFeedConfiguration(_httpService);
                    var list = await _webContentService.GetArticles("PolyWorks");
                    // Only the first 5 articles are kept.
                    HeadlineArticles = list.Take(DefaultSlideshowWait).ToList();

                }
                // Runs after fetching, so NoManualAccess overrides Online even when articles
                // loaded.
                if (!AllowManualWebAccess)
                {
                    WebState = WebStatus.NoManualAccess;
                }
            }
        }

        /// <summary>
        /// Gets the whats new path.
        /// </summary>
        /// <value>The whats new path.</value>
        private string WhatsNewPath
        {
            get
            {
                var language = _currentLanguage;
                // Both parts of the path must be set; if the host application did not supply them,
                // Path.Combine throws on the null.
                var path = Path.Combine(_hostAppInstallationFolder, "WhatsNew", language, "Index.html");
                if (File.Exists(path))
                    return path;

                // Fallback to the older Chinese folder names; for other languages the same missing
                // path is returned.
                switch (_currentLanguage)
                {
                    case "zh-Hans":
                        language = "zh-CHS";
                        break;
                    case "zh-Hant":
                        language = "zh-CHT";
                        break;
                }
                path = Path.Combine(_hostAppInstallationFolder, "WhatsNew", language, "Index.html");
                return path;
            }
        }

        public override void UnLoad()
        {
            // Disposes the timer so slides stop advancing after the view unloads.
            StopTimer();
        }
    }
}
