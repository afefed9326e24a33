/*
 * Turns a help request into a visible help page, either as tooltip mode, a local or web HTML page,
 * a compiled CHM help file or a file opened by the shell. ShowHelp drives the work: it reads the
 * HelpMessage, picks settings from the view model or from a registered help provider, and builds a
 * path from a base folder, the UI culture and the help file name. The path's extension then
 * chooses the branch. The HTML branches hand the page to a separate window, the external browser,
 * a mediator-driven web control or the HelpHtmlUrl binding. A timer and a mediator message keep
 * the IsConnectedToWeb and IsWebControl flags current for those branches.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using Cannoli.Base;
using Cannoli.Commands;
using Garrolor.Help.View.Enums;
using Garrolor.Help.View.Errors;
using Garrolor.Help.View.Interfaces;
using Garrolor.Help.View.Mediator;
using Garrolor.Help.View.Models;
using Garrolor.Help.View.Views.HelpViewWindow;
using NLog;

namespace Garrolor.Help.View.Views.HelpView {
	/// <summary>
	/// Bindable view model whose HelpMode property tells the view whether nothing, tooltips or
	/// embedded help content is shown.
	/// </summary>
	public class HelpViewModel : DynamicStatusViewModelBase {
		/// <summary>
		/// None hides help, ViewHelpToolTips is set when ShowHelp gets something other than a
		/// HelpMessage, and ViewHelpContent is set when HelpHtmlUrl holds a page for the view
		/// itself to show.
		/// </summary>
		public enum ViewHelpModes {
			None,
			ViewHelpToolTips,
			ViewHelpContent
		}

		/// <summary>
		/// Win32 WM_SYSCOMMAND message with the SC_CLOSE command, used to close an open CHM viewer
		/// window before a new one is shown.
		/// </summary>
		private const Int32 c_WM_SYSCOMMAND = 0x112;
		private const Int32 c_SC_CLOSE = 0xF060;

		[DllImport("User32.Dll", EntryPoint = "FindWindow")]
		private static extern IntPtr FindWindow(String i_ClassName, string i_WindowName);

		[DllImport("user32.dll", EntryPoint = "SendMessage")]
		private static extern int SendMessage(IntPtr i_HWnd, uint i_Msg, int i_WParam, int i_LParam);

		/// <summary>
		/// Size threshold in bytes: a CHM file smaller than this is reported as a placeholder
		/// instead of being opened.
		/// </summary>
		private const long PlaceHolderFileSize = 45000L;

		/// <summary>
		/// Static logger that every instance reassigns in its constructor.
		/// </summary>
		private static Logger HelpLogger { get; set; }

		/// <summary>
		/// ContextDirTopics, TableContentOfTopics and ContextHelpFileNames are not created here, so
		/// callers have to assign them before HTML or CHM help with a help context or topic is
		/// requested.
		/// </summary>
		public HelpViewModel() {
			HelpMode      = ViewHelpModes.None;
			CanExecute    = true;
			HelpProviders = new Dictionary<string, IHelpProviderInfo>();

			// The command takes the default argument, so closing through it always hides help,
			// even while content is shown.
			CloseHelpComnmand = new RelayCommand(() => CloseHelp());

			HelpLogger = LogManager.GetCurrentClassLogger();

			// Runs a network check one second after construction and then once a minute, on a
			// thread pool thread.
			ConnectionCheck = new Timer(i_State => CheckWebConnection(),
			                            null,
			                            TimeSpan.FromSeconds(1),
			                            TimeSpan.FromMinutes(1));

			// IsWebControl only ever becomes true: after the first WebControlCreated message, HTML
			// pages go to the embedded control through the mediator instead of through
			// HelpHtmlUrl.
			Mediator.Register<MediatorMessages>(MediatorMessages.WebControlCreated,
			                                    i_Obj => IsWebControl = true,
			                                    Cannoli.v5_0.Interfaces.Options.Default);
		}

		/// <summary>
		/// Runs on a background task, so IsConnectedToWeb changes off the UI thread. Its value only
		/// reports whether any network interface is up, not whether the help site can be reached.
		/// </summary>
		public void CheckWebConnection() => Task.Run(() => {
			IsConnectedToWeb = System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable();
			HelpLogger.Trace($"Garrolor.Help.Debug >>> Uses HelpViewWebControl : {IsWebControl}");
		});

		private HelpViewWindow.HelpViewWindow HtmlHelpViewWindow { get; set; }

		public Timer        ConnectionCheck { get; set; }

		public Boolean          CanExecute     { get; set; }
		/// <summary>
		/// These properties go through the base class Get/Set store, so setting one raises change
		/// notification for the view.
		/// </summary>
		public ViewHelpModes HelpMode 			{ get => Get(() => HelpMode);	 set => Set(() => HelpMode, value); }
		public String 			Title 					{ get => Get(() => Title); 		 set => Set(() => Title, value); }
		public ViewHelpType  HelpType 			{ get => Get(() => HelpType);  set => Set(() => HelpType, value); }
		public HtmlHostType  HostType 			{ get => Get(() => HostType); set => Set(() => HostType, value); }
		public String 			HtmlLocalFileAlternative { get => Get(() => HtmlLocalFileAlternative); set => Set(() => HtmlLocalFileAlternative, value); }
		/// <summary>
		/// HasToolTip is only recomputed when Set reports a change, so an empty or null tooltip
		/// clears it and any other text sets it.
		/// </summary>
		public String 			CloseToolTip 		{ get => Get(() => CloseToolTip); set { if (Set(() => CloseToolTip, value)) HasToolTip = !String.IsNullOrEmpty(value);} }
		public Boolean          HasToolTip { get => Get(() => HasToolTip);  set => Set(() => HasToolTip, value); }
		public String DefaultHelpFileName { get => Get(() => DefaultHelpFileName); set => Set(() => DefaultHelpFileName ,value); }

		public RelayCommand CloseHelpComnmand { get; set; }

		public String HelpTitleText { get => Get(() => HelpTitleText); set => Set(() => HelpTitleText, value); }
		public String HelpBodyText 	{ get => Get(() => HelpBodyText); set => Set(() => HelpBodyText, value); }
		public String HelpContext 	{ get => Get(() => HelpContext);	 set => Set(() => HelpContext, value); }
		public String HelpContextLocation 	{ get => Get(() => HelpContextLocation);	 set => Set(() => HelpContextLocation, value); }
		public String HelpHtmlUrl 	{ get => Get(() => HelpHtmlUrl);	 set => Set(() => HelpHtmlUrl, value); }

		/// <summary>
		/// These three collections are index-aligned. ContextDirTopics maps a context key such as
		/// "Default" or an assembly name to an index. At that index, TableContentOfTopics maps
		/// topic names to a page suffix or a CHM topic id, and ContextHelpFileNames gives the help
		/// file name, where "Default" means the default file.
		/// </summary>
		public ObservableCollection<String>								ContextHelpFileNames       { get; set; }
		public ObservableCollection<Dictionary<String, Object>>	TableContentOfTopics       { get; set; }
		public Dictionary<String, Int32>  ContextDirTopics { get; set; }
		
		/// <summary>
		/// Keyed by help assembly name, with "Default" as the fallback provider. ShowHelp looks
		/// them up to override the view model's own help type, host, file names and browser choice.
		/// </summary>
		public Dictionary<String, IHelpProviderInfo>			  HelpProviders  { get; set; }
		public HelpErrorHandler OnHelpError { get; set; }
		public OnModalHelpClosed OnModalHelpClosed { get; set; }


		/// <summary>
		/// Set from the mediator message. When true, HTML help is sent to the embedded web control
		/// rather than shown through HelpHtmlUrl.
		/// </summary>
		private Boolean IsWebControl { get; set; }
		public Boolean HtmlUseEmbeddedBrowser { get; set; }

		/// <summary>
		/// The trace is written only when the value actually changes, not on every timer tick.
		/// </summary>
		private Boolean IsConnectedToWeb {
			get => Get(() => IsConnectedToWeb);
			set {
				if (Set(() => IsConnectedToWeb, value))
					HelpLogger.Trace($"Garrolor.Help.Debug >>> Connected to Web: {IsConnectedToWeb}");
			}
		}


		/// <summary>
		/// Creates the separate window with the caller's target object as owner when it is a
		/// Window. It then announces the title and URL through the mediator and only then shows the
		/// window. When the window reports it has closed, OnModalHelpClosed is raised and the
		/// reference is dropped.
		/// </summary>
		private void ShowHtmlHelpWindow(String i_WindowTitle, String i_Url, Object i_Owner) {
			HtmlHelpViewWindow = new HelpViewWindow.HelpViewWindow { Owner = i_Owner as Window };

			// A handler is registered on every call, so each opened window adds one more
			// ClosedHelpInSeparatedWindow subscriber.
			Mediator.Register<MediatorMessages>(MediatorMessages.ClosedHelpInSeparatedWindow, o => {
				OnModalHelpClosed?.Invoke(this);
				HtmlHelpViewWindow = null;
			});

			Mediator.NotifyColleagues(MediatorMessages.ShowHtmlInSeparatedWindow,
			                     new HtmlEmbeddedControlInfo {Title = i_WindowTitle, Uri = i_Url});

			HtmlHelpViewWindow.Show();
		}

		/// <summary>
		/// i_ShowHtmlAsSeparatedWindow only affects the HTML branch: CHM and generic files are
		/// opened the same way whatever it is set to.
		/// </summary>
		public void ShowHelp(Object i_Obj, Boolean i_ShowHtmlAsSeparatedWindow = false) {
			// When CanExecute is false, requests are ignored without any change to HelpMode.
			if (!CanExecute) return;

			// Any object that is not a HelpMessage, null included, switches the view to tooltip
			// mode and stops there.
			if (!(i_Obj is HelpMessage helpMessage)) {
				HelpMode = ViewHelpModes.ViewHelpToolTips;
				return;
			}

			// HelpContextLocation and HelpContext are stored on the view model, so later branches
			// and the error callbacks use the values from the latest request.
			HelpContextLocation = helpMessage.HelpAssemblyLocation;
			HelpLogger.Trace("Garrolor.Help.Debug >>> Help Assembly Location: " + HelpContextLocation);

			HelpContext = helpMessage.HelpAssemblyName;
			HelpLogger.Trace("Garrolor.Help.Debug >>> Help Assembly Name: " + HelpContext);

			HelpTitleText = helpMessage.Title;

			FileInfo fileInfo;
			// Base folder for help files, starting as the folder of this assembly. It is replaced
			// by the caller's assembly folder only when a non-default provider is chosen.
			var      directoryInfo = new FileInfo(Assembly.GetExecutingAssembly().Location).Directory;

			// Without a base folder no path can be built, so the request ends silently.
			if (directoryInfo == null) return;

			// Local copies of the view model settings, so a chosen provider can override them for
			// this call without changing the bound properties.
			ViewHelpType 	 htmlHelpType  	 = HelpType;
			HtmlHostType htmlContextHostType = HostType;
			String htmlHelpFileName = DefaultHelpFileName;
			String htmlLocalFileAlternative = HtmlLocalFileAlternative;
			Boolean htmlUseEmbeddedBrowser = HtmlUseEmbeddedBrowser;

			//select provider
			if (HelpProviders.Any()) {
				// The "Default" provider applies unless the help context names a provider of its
				// own.
				String providerKey = "Default";
				IHelpProviderInfo provider = null;

				// default provider
				if (HelpProviders.ContainsKey(providerKey))
					provider = HelpProviders[providerKey];

				// A context-specific provider is only looked up when both the assembly name and
				// its location are known. If no provider matches the name, the default provider
				// and this assembly's folder stay in use.
				if (!String.IsNullOrEmpty(HelpContext) && !String.IsNullOrEmpty(HelpContextLocation)) {
					if (HelpProviders.ContainsKey(HelpContext)) {
						provider = HelpProviders[HelpContext];
						providerKey = HelpContext;
					}
					if (!providerKey.Equals("Default")) {
						directoryInfo = new FileInfo(HelpContextLocation).Directory;
					}
				}

				// When no provider matched, the view model's own settings from above remain in
				// effect.
				if (provider != null) {
					HelpLogger.Trace($"Garrolor.Help.Debug >>> Assembly {providerKey} is HelpProvider");
					htmlHelpType = provider.HelpType;
					htmlContextHostType = provider.HostType;
					htmlHelpFileName = provider.HelpFileName;
					htmlLocalFileAlternative = provider.HtmlLocalFileAlternative;
					htmlUseEmbeddedBrowser = provider.HtmlUseEmbeddedBrowser;
				}
			}

			// With no help file name there is nothing to open, so a FileNotSpecified error is
			// raised.
			if (String.IsNullOrEmpty(htmlHelpFileName)) {
				HelpLogger.Trace("Garrolor.Help.Debug >>> Help Error: No Help File specified");
				OnHelpError?.Invoke(this, new HelpFileError() { ErrorType = FileErrorTypes.FileNotSpecified });
				return;
			}

			//fix help window messed up - because of wrong remain size
			if (htmlHelpType == ViewHelpType.ChmHelp) {
				// This check uses the configured help type, before the extension below picks the
				// real one. It closes any open window of class "HH Parent" so the next CHM viewer
				// opens fresh.
				IntPtr hWnd = FindWindow("HH Parent", null);
				if (hWnd.ToInt32() != 0) {
					SendMessage(hWnd, c_WM_SYSCOMMAND, c_SC_CLOSE, 0);
				}
			}
			
			// Culture names containing "en" are cut to the two-letter name, so en-US gives the
			// folder "en", while a name such as de-DE is kept whole as the folder name.
			String twoLetterISOLanguageNameCurrentCulture = Thread.CurrentThread.CurrentUICulture.ToString();
			if (twoLetterISOLanguageNameCurrentCulture.Contains("en"))
				twoLetterISOLanguageNameCurrentCulture = Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName;

			// The path is base folder, then culture folder, then file name, e.g. base\en\help.chm
			// for file "help.chm" in an en-US UI.
			String htmlHelpFullPath = Path.Combine(directoryInfo.ToString(), twoLetterISOLanguageNameCurrentCulture, htmlHelpFileName);
			// The file extension decides the branch and overrides any help type from settings or
			// provider. For example, "Guide.HTML" is lowered to ".html" and handled as HTML help;
			// an unknown extension is opened as a generic file.
			String fileExtension = new FileInfo(htmlHelpFileName).Extension.ToLower();

			if (fileExtension.Equals(".htm") || fileExtension.Equals(".html")) {
				htmlHelpType = ViewHelpType.HtmlHelp;
			}
			else if (fileExtension.Equals(".chm")) {
				htmlHelpType = ViewHelpType.ChmHelp;
			}
			else {
				htmlHelpType = ViewHelpType.Generic;
			}

			// The raw topic from the message. In the HTML branch it is replaced by the mapped
			// suffix when the lookup table holds it.
			String topic = helpMessage.Topic;
			Boolean useContextHelp = false;

			HelpLogger.Trace($"Garrolor.Help.Debug >>> Help Type: {htmlHelpType}");

			switch (htmlHelpType) {
			case ViewHelpType.HtmlHelp: {
				// identify which file help to open for context 

				HelpMode = ViewHelpModes.None;
				// HelpBodyText is only set for HTML help.
				HelpBodyText = helpMessage.Body;

				Boolean showTopic = false;
				Int32 id;

				// The context-specific table is used only when the help context has an index and
				// its table holds the requested topic; otherwise lookups fall back to the
				// "Default" entry.
				if (!String.IsNullOrEmpty(HelpContext) && ContextDirTopics.ContainsKey(HelpContext)) {
					id = ContextDirTopics[HelpContext];
					if (!String.IsNullOrEmpty(topic))
						useContextHelp = TableContentOfTopics[id].ContainsKey(topic);
				}

				// Starts as the default file name. For web hosts this is the host-relative address
				// that gets an http or https prefix.
				String htmlContextHelpFilename = htmlHelpFileName;

				// When a topic is given, ContextDirTopics needs an entry for the chosen key, and a
				// "Default" entry whenever the context table does not hold the topic.
				if (!String.IsNullOrEmpty(topic)) {
					String key = useContextHelp ? HelpContext : "Default";
					Int32 currId = ContextDirTopics[key];
					if (TableContentOfTopics[currId].ContainsKey(topic)) {
						showTopic = true;
						if (useContextHelp) {
							htmlContextHelpFilename = ContextHelpFileNames[currId];
							if (htmlContextHelpFilename.Equals("Default")) {
								htmlContextHelpFilename = htmlHelpFileName;
							}
							HelpLogger.Trace($"Garrolor.Help.Debug >>> Mapped Context Url for {key} is {htmlContextHelpFilename}");
						}

						// The mapped value is appended to the path or URL with no separator added,
						// so any anchor or query mark has to be part of the mapped string itself.
						// A non-string value becomes empty.
						topic = TableContentOfTopics[currId][topic] as String ?? String.Empty;

						// For local hosting, the caller's own localized help file replaces the
						// default path only when it exists on disk.
						if (htmlContextHostType == HtmlHostType.HtmlLocal && !String.IsNullOrEmpty(HelpContextLocation) && useContextHelp) {
							var locationFileInfo = new FileInfo(HelpContextLocation).Directory;
							if (locationFileInfo != null) {
								String htmlContextHelpFullPath = Path.Combine(locationFileInfo.ToString(), twoLetterISOLanguageNameCurrentCulture, htmlContextHelpFilename);
								HelpLogger.Trace($"Garrolor.Help.Debug >>> Context Help Full Path {htmlContextHelpFullPath}");
								if (File.Exists(htmlContextHelpFullPath)) 
									htmlHelpFullPath = htmlContextHelpFullPath;
							}
						}
					}
				}

				HelpLogger.Trace($"Garrolor.Help.Debug >>> Host Type: {htmlContextHostType}");

				// Exceptions in the HTML hosting paths, such as a failed Process.Start or web
				// check, are only traced. No error callback is raised for them.
				try {
					switch (htmlContextHostType) {
					case HtmlHostType.HtmlLocal: {
						HelpLogger.Trace("Garrolor.Help.Debug >>> location: " + htmlHelpFullPath);
						//local

						if (!File.Exists(htmlHelpFullPath)) {
							//handler
							HelpLogger.Trace("Garrolor.Help.Debug >>> Help Error File Name " + htmlHelpFullPath);
							OnHelpError?.Invoke(this, new HelpFileError { HelpFileName = htmlHelpFullPath });
							return;
						}

						// Each HTML host uses the same order of choices: a separate window first,
						// then the external browser when the embedded browser is off, then the web
						// control when it exists, and otherwise the view's own content area.
						String startPath = htmlHelpFullPath + (showTopic ? topic : String.Empty);

						if (i_ShowHtmlAsSeparatedWindow) {
							ShowHtmlHelpWindow(helpMessage.Title, startPath, helpMessage.TargetObject);
							return;
						}

						if (!htmlUseEmbeddedBrowser) {
							Process.Start(startPath);
							return;
						}
					
						if (IsWebControl) {
							Mediator.NotifyColleagues(MediatorMessages.ShowHtmlEmbeddedControl,
							                     new HtmlEmbeddedControlInfo {
								                     Title = helpMessage.Title,
								                     Uri   = startPath
							                     });

							HelpMode = ViewHelpModes.None;
						}
						else {
							HelpHtmlUrl = startPath;
							HelpMode = ViewHelpModes.ViewHelpContent;
						}

					}
						break;

					// Online help is used only when the network flag is set and the address
					// answers with HTTP 200. Otherwise the local alternative file under the base
					// folder and culture folder is shown.
					case HtmlHostType.HtmlWeb: {
						//check url
						var urlPublicHttp = "http://" + htmlContextHelpFilename;
						
						HelpLogger.Trace("Garrolor.Help.Debug >>> http: " + urlPublicHttp);

						// Waits on the async check through Result, so the calling thread waits
						// until the request finishes.
						if (IsConnectedToWeb && IsValidWebAddress(urlPublicHttp).Result) {
							String startPath = urlPublicHttp + (showTopic ? topic : String.Empty);
							if (i_ShowHtmlAsSeparatedWindow) {
								ShowHtmlHelpWindow(helpMessage.Title, startPath, helpMessage.TargetObject);
								return;
							}

							if (!htmlUseEmbeddedBrowser) {
								Process.Start(startPath);
								return;
							}

							if (IsWebControl) {
								Mediator.NotifyColleagues(MediatorMessages.ShowHtmlEmbeddedControl,
								                     new HtmlEmbeddedControlInfo {
									                     Title = helpMessage.Title,
									                     Uri   = startPath
								                     });
								HelpMode = ViewHelpModes.None;
							}
							else {
								HelpHtmlUrl = startPath;
								HelpMode = ViewHelpModes.ViewHelpContent;
							}
							
						}
						else {
							//show local Help
							String root = directoryInfo.ToString();

							// For plain web help, the fallback root stays the base folder even
							// when context help is in use.
							if (useContextHelp) {
								var contextDir = new DirectoryInfo(root);
								if (contextDir != null) {
									root = contextDir.ToString();
								}
							}
							// HtmlLocalFileAlternative comes from the provider when one was
							// chosen, else from the view model.
							String currentResourceFile = Path.Combine(root, twoLetterISOLanguageNameCurrentCulture, htmlLocalFileAlternative);
							HelpLogger.Trace("Garrolor.Help.Debug >>> Use alternative local : " + currentResourceFile);
							if (!File.Exists(currentResourceFile)) {
								//handler
								HelpLogger.Trace("Garrolor.Help.Debug >>> Help Error File Name " + currentResourceFile);
								OnHelpError?.Invoke(HelpContext, new HelpFileError { HelpFileName = currentResourceFile });
								return;
							}

							String startPath = currentResourceFile + (showTopic ? topic : String.Empty);

							if (i_ShowHtmlAsSeparatedWindow) {
								ShowHtmlHelpWindow(helpMessage.Title, startPath, helpMessage.TargetObject);
								return;
							}

							if (!htmlUseEmbeddedBrowser) {
								Process.Start(startPath);
								return;
							}

							if (IsWebControl) {
								Mediator.NotifyColleagues(MediatorMessages.ShowHtmlEmbeddedControl,
								                     new HtmlEmbeddedControlInfo {
									                     Title = helpMessage.Title,
									                     Uri   = startPath
								                     });

								HelpMode = ViewHelpModes.None;
							}
							else {
								HelpHtmlUrl = startPath;
								HelpMode = ViewHelpModes.ViewHelpContent;
							}
						}
					}
						break;
					// The online part of this branch has no external-browser step: the page goes
					// to a separate window, the web control or the view's content area. The local
					// fallback keeps all four choices.
					case HtmlHostType.HtmlWebSecure: {
						var urlPublicHttps = "https://" + htmlContextHelpFilename;
						
						HelpLogger.Trace("Garrolor.Help.Debug >>> https: " + urlPublicHttps);

						// Same reachability rule as the http branch, checked against the https
						// address.
						if (IsConnectedToWeb && IsValidWebAddress(urlPublicHttps).Result) {
							String htmlFullPath = urlPublicHttps + (showTopic ? topic : String.Empty);

							if (i_ShowHtmlAsSeparatedWindow) {
								ShowHtmlHelpWindow(helpMessage.Title, htmlFullPath, helpMessage.TargetObject);
								return;
							}

							if (IsWebControl) {
								Mediator.NotifyColleagues(MediatorMessages.ShowHtmlEmbeddedControl,
								                     new HtmlEmbeddedControlInfo {
									                     Title = helpMessage.Title,
									                     Uri   = htmlFullPath
								                     });

								HelpMode = ViewHelpModes.None;
							}
							else {
								HelpHtmlUrl = htmlFullPath;
								HelpMode = ViewHelpModes.ViewHelpContent;
							}

						}
						else {
							//show local Help

							String currentResourceFile;

							// When context help applies, the fallback root here is the caller
							// assembly's folder, not the base folder.
							String root = directoryInfo.ToString();
							if (useContextHelp) {
								// For secure web help the fallback root is the folder that
								// holds the module location.
								var contextDir = new FileInfo(HelpContextLocation).Directory;
								if (contextDir != null) {
									root = contextDir.ToString();
								}
							}

							currentResourceFile = Path.Combine(root, twoLetterISOLanguageNameCurrentCulture, htmlLocalFileAlternative);
							HelpLogger.Trace("Garrolor.Help.Debug >>> Use alternative local : " + currentResourceFile);
							if (!File.Exists(currentResourceFile)) {
								//handler
								HelpLogger.Trace("Garrolor.Help.Debug >>> Help Error File Name " + currentResourceFile);
								OnHelpError?.Invoke(HelpContext, new HelpFileError { HelpFileName = currentResourceFile });
								return;
							}

							String htmlFullPath = currentResourceFile + (showTopic ? topic : String.Empty);
							
							if (i_ShowHtmlAsSeparatedWindow) {
								ShowHtmlHelpWindow(helpMessage.Title, htmlFullPath, helpMessage.TargetObject);
								return;
							}

							if (!htmlUseEmbeddedBrowser) {
								Process.Start(htmlFullPath);
								return;
							}
							if (IsWebControl) {
								Mediator.NotifyColleagues(MediatorMessages.ShowHtmlEmbeddedControl,
								                     new HtmlEmbeddedControlInfo {
									                     Title = helpMessage.Title,
									                     Uri   = htmlFullPath
								                     });

								HelpMode = ViewHelpModes.None;
							}
							else {
								HelpHtmlUrl = htmlFullPath;
								HelpMode = ViewHelpModes.ViewHelpContent;
							}
						}
					}
						break;
					// With no host type set, nothing is shown and HelpMode keeps its current
					// value.
					case HtmlHostType.None:
					default:
						HelpLogger.Trace("Garrolor.Help.Debug >>> HostType Not Set");
						break;
					}
				}
				catch (Exception e) {
					// Only the message is traced; the caller gets no notice of the failure.
					HelpLogger.Trace(e.Message);
					HelpLogger.Trace("Garrolor.Help.Debug >>> Cannot display html help");
				}

				HelpLogger.Trace("Garrolor.Help.Debug >>> Help Topic: " + topic);
			}
				break;
			// Unlike the HTML branch, a context whose table lacks the topic keeps the default file
			// path built earlier.
			case ViewHelpType.ChmHelp: {
				// identify which file help to open
				if (!String.IsNullOrEmpty(HelpContext) && ContextDirTopics.ContainsKey(HelpContext)) {
					// The context's file name is read from ContextHelpFileNames at the context
					// index before the topic is checked.
					Int32 id = ContextDirTopics[HelpContext];
					String chmContextHelpFilename = ContextHelpFileNames[id];
					if (!String.IsNullOrEmpty(topic) && TableContentOfTopics[id].ContainsKey(topic)) {
						useContextHelp = true;
							
						// The localized CHM in the caller's folder is preferred when it exists;
						// otherwise the same file name is taken from the base folder.
						var locationFileInfo = directoryInfo.ToString();
						HelpLogger.Trace("Garrolor.Help.Debug >>> Mapped Context for " + HelpContext + " is " + chmContextHelpFilename);
						if (!String.IsNullOrEmpty(HelpContextLocation)) {
							var contextDirInfo = new FileInfo(HelpContextLocation).Directory;
							if (contextDirInfo != null) {
								String htmlContextHelpFullPath = Path.Combine(contextDirInfo.ToString(), twoLetterISOLanguageNameCurrentCulture, chmContextHelpFilename);
								HelpLogger.Trace("Garrolor.Help.Debug >>> Context Help Full Path " + htmlContextHelpFullPath);
								if (File.Exists(htmlContextHelpFullPath))
									locationFileInfo = contextDirInfo.ToString();
							}
						}

						// The file name here is the raw entry, not resolved from "Default" to the
						// default file name as the HTML branch does.
						htmlHelpFullPath = Path.Combine(locationFileInfo, twoLetterISOLanguageNameCurrentCulture, chmContextHelpFilename);
					}
				}

				HelpLogger.Trace("Garrolor.Help.Debug >>> Help File Name " + htmlHelpFullPath);
			
				// Hides embedded help before opening the CHM viewer, even when the file check then
				// fails.
				HelpMode = ViewHelpModes.None;
				if (!File.Exists(htmlHelpFullPath)) {
					//handler
					HelpLogger.Trace("Garrolor.Help.Debug >>> Help Error File Name " + htmlHelpFullPath);
					OnHelpError?.Invoke(HelpContext, new HelpFileError { HelpFileName = htmlHelpFullPath });
					return;
				}
				fileInfo = new FileInfo(htmlHelpFullPath);

				// For example, a 30000-byte file is reported as a placeholder and not opened,
				// while a 45000-byte one passes.
				if (fileInfo.Length < PlaceHolderFileSize) {
					HelpLogger.Trace($"Garrolor.Help.Debug >>> Help Error File {htmlHelpFullPath} is not valid (could be just a place holder file)");
					OnHelpError?.Invoke(HelpContext, new HelpPlaceHolderError { PlaceHolderFileName = htmlHelpFullPath });
					return;
				}
				
				//help context/file
				String key2 = useContextHelp ? HelpContext : "Default";
				// The id stays -1 when there is no topic and is not used then, because the table
				// of contents opens instead.
				Int32 id2 = String.IsNullOrEmpty(topic) ? -1 : ContextDirTopics[key2];

				if (!String.IsNullOrEmpty(topic)) {
					if (TableContentOfTopics[id2].ContainsKey(topic)) {
						var mappedTopic = TableContentOfTopics[id2][topic];

						HelpLogger.Trace($"Garrolor.Help.Debug >>> Mapped Topic {mappedTopic}");

						try {
							// An integer mapping opens the topic by its numeric id; a string
							// mapping opens it as a topic path inside the CHM. Any other value
							// type shows nothing, though a keyword search can still follow.
							if (mappedTopic is Int32) {
								System.Windows.Forms.Help.ShowHelp(null, htmlHelpFullPath, System.Windows.Forms.HelpNavigator.TopicId,
								                                   mappedTopic.ToString());
							}
							else if (mappedTopic is String) {
								System.Windows.Forms.Help.ShowHelp(null, htmlHelpFullPath, System.Windows.Forms.HelpNavigator.Topic, mappedTopic);
							}
						}
						catch (Exception e) {
							HelpLogger.Trace(e.Message);
							HelpLogger.Trace("Garrolor.Help.Debug >>> Help Error File Name " + htmlHelpFullPath + " Topic " + topic);

							OnHelpError?.Invoke(HelpContext, new HelpTopicError { HelpFileName = htmlHelpFullPath, Topic = topic });
						}
						finally {
							// In finally, so a keyword search runs whether the topic call
							// succeeded or threw.
							if (!String.IsNullOrEmpty(helpMessage.Keyword)) {
								HelpLogger.Trace("Garrolor.Help.Debug >>> Help Keyword " + helpMessage.Keyword);
								System.Windows.Forms.Help.ShowHelp(null, htmlHelpFullPath, helpMessage.Keyword);
							}
						}
					}
					else {
						HelpLogger.Trace("Garrolor.Help.Debug >>> Help Error File Name " + htmlHelpFullPath + " Topic " + topic);
						OnHelpError?.Invoke(HelpContext, new HelpTopicError { HelpFileName = htmlHelpFullPath, Topic = topic });
					}
				}
				else {
					// With no topic, the CHM opens at its table of contents.
					System.Windows.Forms.Help.ShowHelp(null, htmlHelpFullPath, System.Windows.Forms.HelpNavigator.TableOfContents, "");
				}
			}
				break;
			// Other file types are handed to the shell, which opens them with their associated
			// program.
			case ViewHelpType.Generic:
				if (File.Exists(htmlHelpFullPath)) {
					HelpMode = ViewHelpModes.None;
					Process.Start(htmlHelpFullPath);
				}
				else {
					HelpLogger.Trace("Garrolor.Help.Debug >>> Help Error Help File Name " + htmlHelpFullPath);
					OnHelpError?.Invoke(HelpContext, new HelpFileError { HelpFileName = htmlHelpFullPath });
				}
				break;
			}
		}
		
		/// <summary>
		/// Returns true only for an absolute http or https address whose GET answers with status
		/// 200. Any other status, such as 404 or 204, gives false, as does any exception like a DNS
		/// or connection failure.
		/// </summary>
		private static async Task<Boolean> IsValidWebAddress(String i_UriName) {
			if (!Uri.TryCreate(i_UriName, UriKind.Absolute, out var uriResult) || !(uriResult.Scheme == Uri.UriSchemeHttp || uriResult.Scheme == Uri.UriSchemeHttps)) {
				return false;
			}

			try {
				var client = new System.Net.Http.HttpClient(); // Create client.
				String         url    = i_UriName;
				Uri            uri    = new Uri(url);

				// ResponseHeadersRead completes as soon as the headers arrive, so only the status
				// line is needed and the body is never read.
				var response = await client.GetAsync(uri, System.Net.Http.HttpCompletionOption.ResponseHeadersRead).ConfigureAwait(false); // Send request using get and header mode.

	
				return response.StatusCode == System.Net.HttpStatusCode.OK; // Check for success.
			}
			catch (Exception e) {
				Console.WriteLine(e);
				return false; // No response.
			}
		}

		/// <summary>
		/// Only traces whether the web control has been seen; no state is set up here.
		/// </summary>
		public override void Load() {
			HelpLogger.Trace($"Garrolor.Help.Debug >>> Uses HelpViewWebControl : {IsWebControl}");
		}

		public override void UnLoad() {
			
		}

		/// <summary>
		/// Passing true means the host window is moving. Embedded content then stays open, while
		/// tooltip mode is still cleared.
		/// </summary>
		public void CloseHelp(Boolean i_IsWindowLocationChanging = false) {
			if (i_IsWindowLocationChanging && HelpMode == ViewHelpModes.ViewHelpContent) {
				return;
			}
			HelpMode = ViewHelpModes.None;
		}
	}
}
