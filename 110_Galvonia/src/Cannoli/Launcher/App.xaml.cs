/*
 * Starts a launcher that allows one running instance per application key, shows a window for the
 * configured mode, and may start, focus, wait for or end a configured external executable. Main
 * derives the key from the config file, and only the first instance builds and runs the App.
 * OnStartup loads the culture, the configuration and the user settings, creates the window and
 * sends the command line to ParseRuntimeCommands. SignalExternalCommandLineArgs sends later
 * argument lists through that same method. The static ConfigurationModel is shared by all these
 * methods and is reassigned on each parse. ExeStart.Validate checks the exe once after the window
 * is shown; ExeStart.Await polls on a 100 ms timer until the exe exits or a time limit passes.
 */
namespace Galvonia.Launcher
{
    using Galvonia.Launcher.Models;
    using Galvonia.Launcher.Services;
    using Galvonia.Launcher.Utilities;
    using Microsoft.Shell;
    using Microsoft.Win32;
    using NLog;
    using System;
    using System.Diagnostics;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Timers;
    using System.Threading;
    using System.Windows;
    using Cannoli.UniversalSettings;
    using Cannoli.UniversalSettings.Interfaces;
    using Galvonia.Launcher.Views;
    using Galvonia.Launcher.Views.WhatsNewWindow;

    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App : ISingleInstanceApp
    {
        #region Private Fields

        /// <summary>
        /// The launcher window in use. ParseRuntimeCommands replaces it on {showwhatsnew}. It stays
        /// null when window creation in OnStartup throws, which makes ParseRuntimeCommands return
        /// early and OnStartup shut down.
        /// </summary>
        private Window _mainWindow;

        /// <summary>
        /// Change this value to a unique value for each application. See the assembly information file.
        /// </summary>
        private const string Unique = "Garrolor:Launcher";

        private static readonly Logger _logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Shared by every method here. It stays null if culture or configuration loading in
        /// OnStartup throws. ParseRuntimeCommands reassigns it from SetConfiguration, which gives
        /// null when the window's DataContext is not an IConfigurationViewModel.
        /// </summary>
        private static ConfigurationModel ConfigurationModel { get; set; }
        /// <summary>
        /// Set to true at the start of every ParseRuntimeCommands call and to false by {close} or
        /// {shownone}. OnStartup runs its Validate or Await exe handling only while this is true.
        /// </summary>
        private static bool RestoreExeProcess { get; set; }
        /// <summary>
        /// Set by {force} and never cleared. Only OnStartup reads it, after its own parse, so it
        /// affects the HideWhatsNew check only when {force} is among the first instance's
        /// arguments.
        /// </summary>
        public bool BypassHideWhatsNewFlag { get; set; }

        /// <summary>
        /// Sleep step in the focus and close loops, and the amount added to the await counter per
        /// tick, which matches the 100 ms interval of LaunchAppTimer.
        /// </summary>
        private const int TimerIntervall = 100; // ms
        /// <summary>
        /// Await time is counted by adding TimerIntervall per tick, not by reading the clock, so a
        /// tick whose body takes longer still counts as 100 ms.
        /// </summary>
        private static int _timerElapsedTime; // ms. total elapsed time

        private static System.Timers.Timer LaunchAppTimer { get; set; }

        #endregion

        /// <summary>
        /// Entry point for the application.
        /// </summary>
        [STAThread]
        public static void Main()
        {
            ConfigService.BaseDirectory = AppDomain.CurrentDomain.BaseDirectory;

            _logger.Trace("Raw Current Directory = {0}, Args = {1}",
                ConfigService.BaseDirectory,
                Environment.GetCommandLineArgs().ToArgs());
            string exeName = Path.GetFileNameWithoutExtension(Assembly.GetExecutingAssembly().Location);
            // Drops every argument whose text contains the executable's name, not only the first
            // one. For example, with exe Launcher, "C:\Apps\Launcher.exe {showbusy}" leaves just
            // "{showbusy}".
            CommandLine.Args = Environment.GetCommandLineArgs().Where(i_Arg => !i_Arg.Contains(exeName));

            _logger.Trace("Current Directory = {0}, Args = {1}",
                ConfigService.BaseDirectory,
                CommandLine.Args.ToArgs());
            CommandLine.SpecifiedExe = ConfigService.ConfigFile.GetElementValue<string>("Exe");

            // If the config has no ApplicationKey, or has exactly the Unique default, the key is
            // derived from the Exe config value instead.
            string applicationKey = ConfigService.ConfigFile.GetElementValue<string>("ApplicationKey", Unique);
            if (applicationKey == Unique)
            {
                applicationKey = ConfigService.ConfigFile.GetElementValue<string>("Exe").GetApplicationKey(Unique);
            }

            // Only the first process with this key builds and runs the App. Run blocks until the
            // application shuts down, and Cleanup runs after that. A later process only logs and
            // returns from Main without showing a window.
            if (SingleInstance<App>.InitializeAsFirstInstance(applicationKey))
            {
                _logger.Trace("Starting first run of ({0})", applicationKey);
                var application = new App();
                application.InitializeComponent();
                application.Run();
                SingleInstance<App>.Cleanup();
            }
            else
            {
                _logger.Trace("Application ({0}) is ALREADY running (If not responding, try calling {{clean}} to reset it)", applicationKey);
                _logger.Trace("Aborting");
            }
        }

        /// <summary>
        /// Sends the given arguments through the same ParseRuntimeCommands used at startup, so
        /// commands can change the running launcher's window and mode. It returns true whenever
        /// parsing completes, even if nothing changed.
        /// </summary>
        public bool SignalExternalCommandLineArgs(System.Collections.Generic.IList<string> i_Args)
        {
            _logger.Trace("Starting second run");
            // handle command line arguments of second instance
            ParseRuntimeCommands(i_Args);
            return true;
        }

        /// <summary>
        /// Returns fixed usage text listing the brace-wrapped runtime commands and the quoted
        /// {Key=Value;...} form for overriding config values.
        /// </summary>
        public static string ShowHelpForRuntimeCommands()
        {
            return @"Invalid arguments or missing config file!
Usage:
TalteBex myExe.exe
TalteBex myExe.config
(Place a Launcher.config file next to exe and launch)TalteBex.exe

RunTime Commands:
	{close} = Close down the launcher
	{shownone} = Hide the launcher
  {force} = Ignore HideWhatsNew setting
	{clean} = Kill any prior processes
	{showabout | showbusy | showsplash | showwhatsnew} = Show about, busy, splash or whats new

	To make command line changes to config file pass a quoted string that starts and ends with squiggly braces that includes case sensitive config key value pairs:
	I.e. ""{LicensingExe=C:\Program Files\Windows NT\Accessories\wordpad.exe;Timer=;IsSensing=False}""";
        }

        protected override void OnStartup(StartupEventArgs i_E)
        {
            base.OnStartup(i_E);

            try
            {
                // Culture and ConfigurationModel share one try block. An invalid culture name
                // makes the CultureInfo constructor throw and leaves ConfigurationModel null. An
                // empty or missing Culture value falls back to the thread's current UI culture.
                string culture = ConfigService.ConfigFile.GetElementValue<string>("Culture");
                // Releasing the cached resource sets before Culture changes lets later lookups
                // load strings for the new culture.
                Galvonia.Launcher.Properties.Resources.ResourceManager.ReleaseAllResources();
                Galvonia.Launcher.Properties.Resources.Culture = String.IsNullOrEmpty(culture)
                    ? System.Threading.Thread.CurrentThread.CurrentUICulture
                    : new CultureInfo(culture);

                ConfigurationModel = new ConfigurationModel(ConfigService.ConfigFile);
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex);
                _logger.Error(ex);
            }

            // User settings are loaded before the window logic because the HideWhatsNew check
            // below reads them through Settings.Get.
            var provider = new XmlSettingsProvider()
            {
                Repository = new LocalRepository(scope: Scope.User)
                {
                    Scope = Scope.User
                },
            };
            Settings.Intialize(provider);
            Settings.Load();

            _logger.Trace("Creating main window");

            try
            {
                // WhatsNew mode gets WhatsNewWindow. ProductFamily.PCDMIS gets the splash in any
                // other mode except Busy. Everything else gets a hidden MainWindow that a show
                // command can make visible. If ConfigurationModel is null, the first comparison
                // throws, the catch logs it and _mainWindow stays null.
                if (ConfigurationModel.CurrentMode == ConfigurationModel.Mode.WhatsNew)
                {
                    _mainWindow = new WhatsNewWindow();
                }
                else if (ConfigurationModel.Family == ConfigurationModel.ProductFamily.PCDMIS
                    && ConfigurationModel.CurrentMode != ConfigurationModel.Mode.WhatsNew
                   && ConfigurationModel.CurrentMode != ConfigurationModel.Mode.Busy)
                {
                    _mainWindow = new PCDMISSplash();
                }
                else
                {
                    _mainWindow = new Views.MainWindow.MainWindow {Visibility = Visibility.Hidden};
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex);
                _logger.Error(ex);
            }

            // Activate window just in case another process started. Note: arg passthrough will happen on IPC
            _logger.Trace("Calling parse of command line args({0})", CommandLine.Args.ToArgs());
            // Parsing runs before the mode check below, so {close}, {shownone} and {force} already
            // shape what OnStartup does next.
            ParseRuntimeCommands(CommandLine.Args);

            // Mode None, for example after {close} or {shownone}, closes the window instead of
            // showing it. With neither a configuration nor a window, the application shuts down.
            if (ConfigurationModel != null && ConfigurationModel.CurrentMode != ConfigurationModel.Mode.None)
            {
                _logger.Trace("Showing window");
                // The settings key is the model's ConfigKey plus ".HideWhatsNew", e.g.
                // "Tool.HideWhatsNew" for ConfigKey Tool, and it reads as false when absent.
                if (!BypassHideWhatsNewFlag && ConfigurationModel.CurrentMode == ConfigurationModel.Mode.WhatsNew && Settings.Get($"{ConfigurationModel.ConfigKey}.HideWhatsNew", false))
                {
                    _logger.Trace("Skipping WhatsNew due to user disabling this view in Settings.xml");
                    App.Current.Shutdown();
                }
                
                _mainWindow.Show();

                if (RestoreExeProcess)
                {
                    // Validate checks the exe right after the window is shown, Await starts the
                    // polling timer, and any other StartExeMode leaves the exe alone here.
                    switch (ConfigurationModel.StartExeMode)
                    {
                        case ConfigurationModel.ExeStart.Validate:
                        {
                            IsPcdmisRunning();
                            break;
                        }
                        case ConfigurationModel.ExeStart.Await:
                        {
                            // close self if not running by the time this times out
                            LaunchAppTimer = new System.Timers.Timer(100);
                            LaunchAppTimer.Elapsed += OnLaunchAppTimer;
                            LaunchAppTimer.Enabled = true;
                            LaunchAppTimer.Start();
                            break;
                        }
                    }
                }
            }
            else if (_mainWindow != null)
            {
                _mainWindow.Close();
            }
            else
            {
                Shutdown();
            }
        }

        private void ParseRuntimeCommands(System.Collections.Generic.IEnumerable<string> i_Args)
        {
            _logger.Trace("Parsing runtime commands");

            // Set before the null check, so even an early return leaves exe handling enabled.
            // shouldRestart becomes true only for busy, splash or no display command.
            RestoreExeProcess = true;
            bool shouldRestart = false;

            if (_mainWindow == null)
            {
                return;
            }

            // update the configuration model with changes from the config file
            try
            {
                // Applies any {Key=Value;...} argument to the config file before the model goes to
                // SetConfiguration. A failure is shown in a message box and logged, and the
                // remaining commands are still processed.
                if (ConfigService.ParseCommandLineConfig(i_Args, ConfigService.ConfigFile))
                {
                    _logger.Trace("Found and applied custom config args");
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                _logger.Error(ex);
            }

            var wndContext = (_mainWindow.DataContext as IConfigurationViewModel);
            if (!String.IsNullOrEmpty(ConfigService.ConfigFile.ConfigFileName))
            {
                _logger.Trace("Found and loaded config file({0})", ConfigService.ConfigFile.ConfigFileName);
            }

            try
            {
                // The model returned by the window's view model replaces the shared one. A failure
                // here is shown and then rethrown, so it leaves this method and reaches OnStartup
                // or SignalExternalCommandLineArgs.
                ConfigurationModel = wndContext?.SetConfiguration(ConfigurationModel);
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
                throw;
            }

            // check for clean mode
            if (i_Args.Contains("{clean}"))
            {
                CleanShutdownProcess(ConfigurationModel);
            }

            if (i_Args.Contains("{force}"))
            {
                BypassHideWhatsNewFlag = true;
            }

            // {close} wins over every display command and returns before the shouldRestart step,
            // so no timer is set.
            if (i_Args.Contains("{close}"))
            {
                _logger.Trace("Parsing runtime command({close})");
                RestoreExeProcess = false;
                _mainWindow.Visibility = Visibility.Hidden;
                ConfigurationModel.CloseMode = ConfigurationModel.CloseModes.Close;
                ConfigurationModel.CurrentMode = wndContext.CurrentMode = ConfigurationModel.Mode.None;

                _mainWindow.Close();
                return;
            }

            // Display commands exclude each other and are checked in this order: shownone,
            // showabout, showbusy, showsplash, showwhatsnew. For example, "{showbusy} {showabout}"
            // gives About.
            if (i_Args.Contains("{shownone}"))
            {
                _logger.Trace("Parsing runtime command({shownone})");
                RestoreExeProcess = false;
                _mainWindow.Visibility = Visibility.Hidden;

                ConfigurationModel.CurrentMode = wndContext.CurrentMode = ConfigurationModel.Mode.None;
            }
            else if (i_Args.Contains("{showabout}"))
            {
                _logger.Trace("Parsing runtime command({showabout})");
                
                // Disposing the model's timer keeps the About window open with no timeout, and the
                // window is made topmost.
                if (ConfigurationModel.Timer != null)
                {
                    _logger.Trace("Removing timer. Running in infinite mode");
                    ConfigurationModel.Timer.Dispose();
                }
                
                _mainWindow.Visibility = Visibility.Visible;
                _mainWindow.Topmost = true;
                ConfigurationModel.CurrentMode = wndContext.CurrentMode = ConfigurationModel.Mode.About;
            }
            else if (i_Args.Contains("{showbusy}"))
            {
                _logger.Trace("Parsing runtime command({showbusy})");
                shouldRestart = true;
                _mainWindow.Visibility = Visibility.Visible;
                // Busy and splash are not topmost, unlike About and WhatsNew.
                _mainWindow.Topmost = false;
                ConfigurationModel.CurrentMode = wndContext.CurrentMode = ConfigurationModel.Mode.Busy;
            }
            else if (i_Args.Contains("{showsplash}"))
            {
                _logger.Trace("Parsing runtime command({showsplash})");
                shouldRestart = true;
                _mainWindow.Visibility = Visibility.Visible;
                _mainWindow.Topmost = false;
                ConfigurationModel.CurrentMode = wndContext.CurrentMode = ConfigurationModel.Mode.Splash;
            }
            else if (i_Args.Contains("{showwhatsnew}"))
            {
                _logger.Trace("Parsing runtime command({showwhatsnew})");
                
                if (ConfigurationModel?.Timer != null)
                {
                    _logger.Trace("Removing timer. Running in infinite mode");
                    ConfigurationModel.Timer.Dispose();
                }

                Window previousWindow = _mainWindow;
                _mainWindow = new WhatsNewWindow();
                wndContext = _mainWindow.DataContext as IConfigurationViewModel;
                // The return value is not kept here, so ConfigurationModel stays the instance
                // obtained earlier in this call.
                wndContext?.SetConfiguration(ConfigurationModel);
                _mainWindow.Visibility = Visibility.Visible;
                _mainWindow.Topmost = true;
                // Application.MainWindow points at the new window before the old one is hidden or
                // closed.
                MainWindow = _mainWindow;
                // A previous WhatsNewWindow ends the application when it closes, so it is only
                // hidden; a previous main window closes without its closing animation.
                if (previousWindow is WhatsNewWindow)
                {
                    previousWindow.Hide();
                }
                else
                {
                    if (previousWindow is Views.MainWindow.MainWindow previousMainWindow)
                    {
                        previousMainWindow.IsClosing = true;
                    }

                    previousWindow.Close();
                }
                ConfigurationModel.CurrentMode = wndContext.CurrentMode = ConfigurationModel.Mode.WhatsNew;
            }
            else
            {
                shouldRestart = true;
            }

            // With ExeStart.Await, SetTimer is left to OnLaunchAppTimer once the exe has exited. A
            // null model makes the comparison true, but the null-conditional call then skips
            // SetTimer.
            if (shouldRestart)
            {
                if (ConfigurationModel?.StartExeMode != ConfigurationModel.ExeStart.Await)
                {
                    ConfigurationModel?.SetTimer();
                }
            }
        }

        /// <summary>
        /// Starts the configured exe when no running instance is found. In Splash mode with one
        /// already running, it tries to focus it and asks the user when focusing fails or the
        /// running copy is a different version. In any other mode a running exe is left as it is.
        /// Exceptions are logged and swallowed.
        /// </summary>
        private void IsPcdmisRunning()
        {
            try
            {
                _logger.Trace("Checking if executable needs to be restarted");
                object processRunning = ConfigurationModel.GetRunningProcess();

                if (!ConfigurationModel.IsExeProcessRunning() || processRunning == null)
                {
                    // app isn't running. Start it
                    ConfigurationModel.StartExe();
                }
                else if (ConfigurationModel.CurrentMode == ConfigurationModel.Mode.Splash)
                {
                    _logger.Trace("Bringing existing exe to the focus");

                    // app IS running. time a couple seconds to focus on existing window
                    // then prompt if not found
                    if (processRunning.IsSameVersion())
                    {
                        bool isActivated = processRunning.ApplicationIsActivated();
                        var timer = new Stopwatch();
                        timer.Start();
                        // The limit is re-read from SecondsToWaitBeforeShowingPrompts, default 10,
                        // on every pass. With a 100 ms sleep per focus attempt, that is about 100
                        // attempts, all blocking the calling thread.
                        while (timer.Elapsed <
                               TimeSpan.FromSeconds(
                                   ConfigService.ConfigFile.GetElementValue<int>("SecondsToWaitBeforeShowingPrompts", 10)))
                        {
                            // force window focus as often as possible
                            processRunning.FocusProcess();
                            isActivated = processRunning.ApplicationIsActivated();
                            Thread.Sleep(TimerIntervall);
                            // Both exits from inside the loop, activation or the exe disappearing,
                            // end with SetTimer(0) and no prompt. Activation also hides the
                            // launcher window.
                            if (isActivated)
                            {
                                timer.Stop();
                                if (null != MainWindow)
                                {
                                    MainWindow.Visibility = Visibility.Hidden;
                                }

                                ConfigurationModel.SetTimer(0);
                                return;
                            }
                            
                            processRunning = ConfigurationModel.GetRunningProcess();

                            if (!ConfigurationModel.IsExeProcessRunning() || processRunning == null)
                            {
                                ConfigurationModel.StartExe();
                                ConfigurationModel.SetTimer(0);
                                return;
                            }
                        }

                        timer.Stop();
                        
                        // Reached only when the wait ran out without activation. Yes ends the
                        // running exe through ClosePcdmis and starts a new one if it is gone; No
                        // closes the launcher window.
                        if (!isActivated)
                        {
                            if (MessageBox.Show(Galvonia.Launcher.Properties.Resources.PCDMIS_Running_Message,
                                    Galvonia.Launcher.Properties.Resources.Different_Version_Title, MessageBoxButton.YesNo, MessageBoxImage.Question,
                                    MessageBoxResult.Yes, MessageBoxOptions.DefaultDesktopOnly) == MessageBoxResult.Yes)
                            {
                                ClosePcdmis(processRunning);

                                if (!ConfigurationModel.IsExeProcessRunning())
                                {
                                    ConfigurationModel.StartExe();
                                }
                            }
                            else
                            {
                                _mainWindow.Close();
                            }
                        }
                    }
                    else
                    {
                        // app is running that ISNT the same version. Focus it. Then prompt
                        processRunning.FocusProcess();
                        // The launcher window is closed before the prompt, and Close is called
                        // again if the user answers No.
                        _mainWindow.Close();

                        if (MessageBox.Show(Galvonia.Launcher.Properties.Resources.Different_Version_Message,
                                Galvonia.Launcher.Properties.Resources.Different_Version_Title, MessageBoxButton.YesNo, MessageBoxImage.Question,
                                MessageBoxResult.Yes, MessageBoxOptions.DefaultDesktopOnly) == MessageBoxResult.Yes)
                        {
                            ClosePcdmis(processRunning);

                            if (!ConfigurationModel.IsExeProcessRunning())
                            {
                                ConfigurationModel.StartExe();
                            }
                        }
                        else
                        {
                            _mainWindow.Close();
                        }
                    }
                }
            }
            catch (Exception e)
            {
                Console.WriteLine(e);
                _logger.Error(e);
            }
        }

        /// <summary>
        /// Asks the process to close its main window until the exe is gone or
        /// SecondsToWaitBeforeShowingPrompts runs out (default 10 s). It then kills whatever
        /// process remains and waits for it. Each pass sleeps about 200 ms, so the default allows
        /// roughly 50 close requests. Process.Close only releases this Process object, so each pass
        /// fetches a fresh one.
        /// </summary>
        private void ClosePcdmis(object i_ProcessRunning)
        {
            var timer = new Stopwatch();
            timer.Start();
            while (timer.Elapsed <
                   TimeSpan.FromSeconds(ConfigService.ConfigFile.GetElementValue<int>("SecondsToWaitBeforeShowingPrompts", 10)))
            {
                Process process = i_ProcessRunning.GetProcess();
                if (process == null)
                    return;

                process.CloseMainWindow();
                Thread.Sleep(TimerIntervall);
                process.Close();
                Thread.Sleep(TimerIntervall);

                if (!ConfigurationModel.IsExeProcessRunning())
                {
                    timer.Stop();
                    return;
                }
            }

            timer.Stop();

            Process existingProcess = i_ProcessRunning.GetProcess();

            if (existingProcess == null)
                return;

            existingProcess.Kill();
            // WaitForExit with no timeout blocks until the killed process has ended.
            existingProcess.WaitForExit();
        }

        /// <summary>
        /// Takes the model as a parameter. A target whose Process.Responding is false is killed
        /// without waiting; a responding one is focused instead. Errors are logged and swallowed.
        /// </summary>
        private static void CleanShutdownProcess(ConfigurationModel i_ConfigurationModel)
        {
            try
            {
                _logger.Trace("Checking if executable needs to be terminated");
                object processRunning = i_ConfigurationModel.GetRunningProcess();

                if (processRunning != null)
                {
                    Process process = processRunning.GetProcess();

                    if (process == null)
                        return;

                    if (!process.Responding)
                    {
                        _logger.Trace("Target exe is not responding. Attempting to terminate the process");
                        process.Kill();
                        _logger.Trace("Process terminated");
                    }
                    else
                    {
                        processRunning.FocusProcess();
                    }
                }
            }
            catch (Exception e)
            {
                Console.WriteLine(e);
                _logger.Error(e);
            }
        }

        /// <summary>
        /// Await-mode poll: once the exe is no longer running, polling stops, SetTimer runs and
        /// IsPcdmisRunning starts the exe. If the counter passes StartAwaitTimer first, the
        /// launcher shuts down. For example, with 5 s, ticks see 0, 100, … ms, and shutdown happens
        /// on the tick that sees 5100, about the 52nd.
        /// </summary>
        private void OnLaunchAppTimer(object i_Sender, ElapsedEventArgs i_EventArgs)
        {
            if (_timerElapsedTime > ConfigurationModel.StartAwaitTimer.TimeSpan.TotalMilliseconds)
            {
                LaunchAppTimer.Enabled = false;
                LaunchAppTimer.Stop();
                _logger.Trace("Await timer elapsed and the app is not closing, shutting down the Launcher");
                // Elapsed runs off the UI thread, so Shutdown is queued on the application's
                // dispatcher.
                Current.Dispatcher.BeginInvoke(new System.Action(() => Current.Shutdown()));
                return;
            }

            bool timerStopped = false;
            try
            {
                // Disabled during the body so no further ticks are raised while IsPcdmisRunning
                // may block for seconds.
                LaunchAppTimer.Enabled = false;

                if (!ConfigurationModel.IsExeProcessRunning())
                {
                    LaunchAppTimer.Stop();
                    timerStopped = true;
                    ConfigurationModel.SetTimer();
                    IsPcdmisRunning();
                }
            }
            finally
            {
                // Re-enabled here unless the Stop above was reached.
                if (!timerStopped)
                {
                    LaunchAppTimer.Enabled = true;
                }
            }

            // Added after the body on every tick that does not shut down, including the one that
            // stopped the timer.
            _timerElapsedTime += TimerIntervall;
        }
    }
}
