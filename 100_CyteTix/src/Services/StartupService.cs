/*
 * Runs the startup steps for the home screen when it is hosted inside a host application. The
 * steps set up NLog logging, analytics, settings providers, the UI language and the Unity
 * container with its adapter plugins. When the host implements the info interface, its name and
 * version build per-version folder paths for logs and settings; otherwise that part of the path is
 * empty. StartupLanguages reads a setting that StartupSettings loads, so the settings step comes
 * first. StartupLanguages also uses the static NLog logger, which writes to the targets set up in
 * StartupNlog.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using System.Windows;
using System.Windows.Markup;
using Cannoli.Services.Services;
using Cannoli.UniversalSettings;
using Cannoli.UniversalSettings.Interfaces;
using Cannoli.v5_0;
using Cannoli.v5_0.Helpers;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Messaging;
using Cannoli.v5_0.Unity;
using CyteTix.Core;
using CyteTix.Enums;
using CyteTix.Services.Analytics;
using Honeycomb.Sdk.v1_2.Analytics;
using Microsoft.Practices.Unity;
using NLog;
using HostApplication = Honeycomb.Sdk.v1_2.HostApplication;
using UnityBootstrap = Cannoli.UnityBootstrap;
using IoC = Cannoli.IoC;
using Cannoli.v5_0.Logging;
using ILogger = Cannoli.v5_0.Interfaces.ILogger;
using LogLevel = NLog.LogLevel;
using MessageBox = Cannoli.Services.Services.MessageBox;

namespace CyteTix.Services
{
	public static class StartupService
	{

		#region Methods ---------------------------------------------------------

		/// <summary>
		/// Builds an NLog configuration in code and replaces whatever configuration was active
		/// before. Messages logged before the assignment below go through the old configuration.
		/// </summary>
		public static void StartupNlog( HostApplication.IHostApplication i_HostApplication )
		{
			var version = "";

			if ( i_HostApplication is HostApplication.IHostApplicationInfo hostApplicationInfo )
			{
				version = hostApplicationInfo.Name + "/" + hostApplicationInfo.VersionName;
			}

			var config = new NLog.Config.LoggingConfiguration();
			var fileTarget = new NLog.Targets.FileTarget() { Name = "logFile", FileName = "${specialfolder:folder=CommonApplicationData}/Garrolor/" + version + "/Homepage.log" };
			var consoleTarget = new NLog.Targets.ConsoleTarget() { Name = "logConsole" };
			var aiTarget = new Microsoft.ApplicationInsights.NLogTarget.ApplicationInsightsTarget() { Name = "aiTarget" };
			// Application Insights and the console get Info through Fatal; only the file target
			// also receives Trace and Debug.
			config.AddRule( LogLevel.Info, LogLevel.Fatal, aiTarget );
			config.AddRule( LogLevel.Info, LogLevel.Fatal, consoleTarget );
			config.AddRule( LogLevel.Trace, LogLevel.Fatal, fileTarget );
			NLog.LogManager.Configuration = config;

			Logger.Info( "Homepage startup" );
		}
		public static void StartupAnalytics()
		{
			AnalyticsService.Initialize();
			AnalyticsService.Client.TrackEvent( "HomeScreenStartupEvent" );
		}
		/// <summary>
		/// A backslash joins name and version here because the result is a folder part for
		/// Path.Combine. The NLog file path uses forward slashes.
		/// </summary>
		public static void StartupSettings( HostApplication.IHostApplication i_HostApplication )
		{
			var version = "";

			if ( i_HostApplication is HostApplication.IHostApplicationInfo hostApplicationInfo )
			{
				version = hostApplicationInfo.Name + "\\" + hostApplicationInfo.VersionName;
			}

			// Per-user folder under LocalApplicationData; it is stored as the SettingsPath setting
			// below.
			var settingsPath = Path.Combine( Environment.GetFolderPath( Environment.SpecialFolder.LocalApplicationData ), "Garrolor", version, "Homepage" );
			// Registers four named providers. Two are XML files: the per-user "Settings" file and
			// the global "PCDMISUniversalSettings" file, both created if they do not exist. The
			// other two are in-memory stores.
			Settings.Intialize( new List<ISettingsProvider>
			{
				new XmlSettingsProvider
				{
					Name = "Settings",
					Repository = new LocalRepository( Path.Combine( "Garrolor", version ), "Homepage", "Settings.xml", Scope.User ),
					LoadSafety = XmlSettingsProvider.LoadSafeties.CreateIfNotExist
				},
				new XmlSettingsProvider
				{
					Name = "PCDMISUniversalSettings",
					Repository = new LocalRepository( Path.Combine( "Garrolor", version ), "PCDMISUniversalSettings", "Settings.xml", Scope.Global ),
					LoadSafety = XmlSettingsProvider.LoadSafeties.CreateIfNotExist
				},
				new MemorySettingsProvider
				{
					Name = "Adapters"
				},
				new MemorySettingsProvider
				{
					Name = "FileInfo"
				}
			} );
			// Load runs before Set, so stored values are read first and then SettingsPath is
			// refreshed and saved.
			Settings.Load();
			Settings.Set( "SettingsPath",settingsPath );
			Settings.Save();



			
			// Goes to the in-memory "FileInfo" provider after Save, so JsonInfo starts as false on
			// every startup.
			Settings.Set( "FileInfo","JsonInfo",false );

		}
		//Properly sets zh-Hans for simplfied chinese and zh-Hant for traditional chinese.
		public static string ConvertToLatestLanguageCode( string i_LanguageCode )
		{
			// Matching ignores case. "ZH-CHS" and "zh-hans" give "zh-Hans"; "zh-CHT" gives
			// "zh-Hant"; "de-DE" is returned unchanged. The first Compare chooses the 0 arm, and
			// the other arms compare again against the remaining codes.
			return string.Compare( i_LanguageCode,"zh-chs",StringComparison.CurrentCultureIgnoreCase ) switch
			{
				0 => "zh-Hans",
				var _ when string.Compare( i_LanguageCode,"zh-cht",StringComparison.CurrentCultureIgnoreCase ) == 0 => "zh-Hant",
				var _ when string.Compare( i_LanguageCode,"zh-hans",StringComparison.CurrentCultureIgnoreCase ) == 0 => "zh-Hans",
				var _ when string.Compare( i_LanguageCode,"zh-hant",StringComparison.CurrentCultureIgnoreCase ) == 0 => "zh-Hant",
				_ => i_LanguageCode
			};
		}
		/// <summary>
		/// Registers the supported languages and takes the host's language code, or "en" by
		/// default. It applies that language to the language service, to WPF element defaults and,
		/// when configured, to thread default cultures.
		/// </summary>
		public static void StartupLanguages( HostApplication.IHostApplication i_HostApplication )
		{
			var userLanguage = Settings.Get<NewsLanguageTypes>( "NewsLanguageType" , NewsLanguageTypes.Locale );

			LanguageService.AvailableLanguages.AddRange( new List<Cannoli.Services.Models.Language>
			{
				( new Cannoli.Services.Models.Language( "zh-Hans" ) ), //Chinese Simplified
				( new Cannoli.Services.Models.Language( "zh-Hant" ) ), //Chinese Traditional
				( new Cannoli.Services.Models.Language( "cs" ) ), //Czech
				( new Cannoli.Services.Models.Language( "de" ) ), //German
				( new Cannoli.Services.Models.Language( "es" ) ), //Spanish
				( new Cannoli.Services.Models.Language( "fr" ) ), //French
				( new Cannoli.Services.Models.Language( "hu" ) ), //Hungarian
				( new Cannoli.Services.Models.Language( "it" ) ), //Italian
				( new Cannoli.Services.Models.Language( "ja" ) ), //Japanese
				( new Cannoli.Services.Models.Language( "ko" ) ), //Korean
				( new Cannoli.Services.Models.Language( "nl" ) ), //Dutch
				( new Cannoli.Services.Models.Language( "pl" ) ), //Polish
				( new Cannoli.Services.Models.Language( "pt" ) ), //Portuguese
				( new Cannoli.Services.Models.Language( "ru" ) ), //Russian
				( new Cannoli.Services.Models.Language( "sv" ) ), //Swedish
				( new Cannoli.Services.Models.Language( "tr" ) )  //Turkish
			} );

			string languageCode = "en";
			// Only hosts that implement the current-language interface override "en". Their old
			// Chinese codes are normalized to match the "zh-Hans" and "zh-Hant" entries registered
			// above.
			if ( i_HostApplication is HostApplication.IHostApplicationCurrentLanguage hc )
			{
				languageCode = ConvertToLatestLanguageCode( hc.CurrentLanguageCode );
				
				
				Logger.Info( "HostApplication set language = " + languageCode );
			}


			var userLanguageToUse = LanguageService.GetValidLanguage( languageCode );
			// Forces "." as the decimal separator on the chosen culture. For example, German
			// numbers then show 1.5 rather than 1,5 wherever this CultureInfo formats them.
			userLanguageToUse.CultureInfo.NumberFormat.NumberDecimalSeparator = ".";
			
			Logger.Info( "Loaded language (" + userLanguageToUse.CultureInfo.DisplayName + ")" );
			LanguageService.InitializeLanguage( userLanguageToUse );

			// Default cultures for new threads follow the app language only when NewsLanguageType
			// is Application. With Locale, threads keep the operating system culture.
			if ( userLanguage == NewsLanguageTypes.Application )
			{
				System.Globalization.CultureInfo.DefaultThreadCurrentUICulture = userLanguageToUse.CultureInfo;
				System.Globalization.CultureInfo.DefaultThreadCurrentCulture = userLanguageToUse.CultureInfo;
			}
			// Sets the default WPF Language for every FrameworkElement, so bindings format with
			// this culture. WPF rejects a second OverrideMetadata call for the same type, so this
			// runs once per process.
			FrameworkElement.LanguageProperty.OverrideMetadata( typeof( FrameworkElement ), new FrameworkPropertyMetadata( XmlLanguage.GetLanguage( userLanguageToUse.CultureInfo.IetfLanguageTag ) ) );
		}

		/// <summary>
		/// Starts the core with non-lazy, sequential initialization over "*.dll". It then registers
		/// shared services in the core's Unity container before adapters are loaded.
		/// </summary>
		public static void StartupCannoli( HostApplication.IHostApplication i_HostApplication )
		{
			UnityCore.Initialize( new CoreSettings { IsLazyViewModelLoading = false,ParallelInitialization = false,FilePattern = "*.dll" } );
			var container = IoC.Current.Container.GetInstance<IUnityContainer>();
			// The logger is one instance for the container. The other type registrations have no
			// lifetime manager, so Unity creates a new instance on each resolve.
			container.RegisterType<ILogger,NLoggerAdapter>( new ContainerControlledLifetimeManager() );
			container.RegisterType<IDispatcherHelper,DispatcherHelper>();
			container.RegisterType<IMediator,Mediator>();
			container.RegisterType<ITelemetryClient,AnalyticTelemetryClient>();
			// Registering the host as an instance lets adapters resolve the same object.
			container.RegisterInstance( i_HostApplication );


			try
			{
				var loader = new HoneycombLoaderService();
				// The loader gets a callback that auto-registers types from "Adapter.*.dll"
				// assemblies found in the path it passes into this same container.
				loader.Initialize( container , i_Path => UnityBootstrap.Bootstrap.AutoRegister( container , i_Path , "Adapter.*.dll" ) );
			}
			catch ( Exception ex )
			{
				// A loader failure is logged, written to the console and shown to the user. The
				// current thread is then aborted, which stops startup at this point.
				Logger.Fatal( ex );
				Console.WriteLine( ex );
				MessageBox.Show( ex.Message , "Homepage" );
				Thread.CurrentThread.Abort();
			}
		}
		#endregion Methods

		#region Fields ----------------------------------------------------------
		private static readonly NLog.Logger Logger = LogManager.GetCurrentClassLogger();
		#endregion Fields
	}
}
