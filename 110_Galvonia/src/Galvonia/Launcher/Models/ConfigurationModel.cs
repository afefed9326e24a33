/*
 * Builds the launcher's settings from XML configuration and controls the target program that it
 * launches. The constructor reads display, timer and branding values. It fills an empty Title or
 * Version from the file version info of the exe named on the command line, and resolves the What's
 * New source based on connectivity and the launcher's folder. Afterwards, callers must assign
 * OnTimerComplete before calling SetTimer, because the callback is captured when the timer is
 * created. The process helpers detect, locate or start the program.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Management;
using System.Net.NetworkInformation;
using System.Reflection;
using System.Threading;
using System.Windows;
using System.Windows.Media.Imaging;
using Galvonia.Launcher.Services;
using Galvonia.Launcher.Utilities;
using NLog;
using CommandLine = Galvonia.Launcher.Utilities.CommandLine;

namespace Galvonia.Launcher.Models
{
    public class ConfigurationModel
    {
        /// <summary>
        /// Which screen the launcher shows; SetTimer arms its timer only for Busy and Splash.
        /// </summary>
        public enum Mode
        {
            None,
            Splash,
            About,
            Busy,
            WhatsNew
        }

        public enum ExeStart
        {
            Validate,
            Await
        }
        public enum CloseModes
        {
            Close,
            Hide
        }

        public enum BusyBackgroundMode
        {
            Transparent,
            Solid
        }
        public enum  ProductFamily
        {
            PCDMIS,
            QDAS,
            QUINDOS,
            DataPage,
            SpatialAnalyzer,
            Planner,
            Sector
        }

        public enum SubBrandType
        {
            ManufacturingIntelligence
        }

        /// <summary>
        /// Holding the timer in this property keeps it reachable; a System.Threading.Timer with no
        /// reference can be collected before it fires.
        /// </summary>
        public Timer Timer { get; set; }

        public string Version { get; set; }
        public string Title { get; set; }
        public string AboutText { get; set; }
        public string Icon { get; set; }

        public BitmapImage Image { get; set; }

        public SubBrandType SubBrand { get; set; }
        public ProductFamily Family { get; set; }
        public string LicensingExe { get; set; }
        public CloseModes CloseMode { get; set; }
        public Mode CurrentMode { get; set; }
        public int TargetMonitor { get; set; }
        public ExeStart StartExeMode { get; set; }
        public TimerElement StartAwaitTimer { get; set; }
        public BusyBackgroundMode BusyBackground { get; set; }
        public bool BusyMessageHidden { get; set; }

        /// <summary>
        /// Invoked on a thread-pool thread by the timer created in SetTimer; it must be assigned
        /// before SetTimer is called.
        /// </summary>
        public TimerCallback OnTimerComplete;

        public string WhatsNew { get; set; }

        /// <summary>
        /// Title and version with all spaces removed; for example "My App" and "2.1" give
        /// "MyApp.2.1".
        /// </summary>
        public string ConfigKey
        {
            get { return (Title + "." + Version).Replace(" ", ""); }
        }

        public bool CNMode { get; set; }

        public bool HasLicensingExe
        {
            get { return !String.IsNullOrEmpty(LicensingExe); }
        }

        /// <summary>
        /// Any exception stops the remaining reads, shows its message in a message box and is
        /// logged, so later properties keep their defaults. Title, Version, Culture and the
        /// branding values come from i_ConfigFile, while the monitor, start mode, busy and timer
        /// settings come from the shared ConfigService.ConfigFile.
        /// </summary>
        public ConfigurationModel(XmlConfigFile i_ConfigFile)
        {
            try
            {
                Title = i_ConfigFile.GetElementValue<string>("Title");
                Version = i_ConfigFile.GetElementValue< string>("Version");
                TargetMonitor = ConfigService.ConfigFile.GetElementValue<int>("TargetMonitor",0);
                StartExeMode = ConfigService.ConfigFile.GetElementValue<ExeStart>("StartExeMode", ExeStart.Validate);
                _logger.Trace("StartExeMode set to ({0})", StartExeMode);

                BusyBackground = ConfigService.ConfigFile.GetElementValue<BusyBackgroundMode>("BusyBackgroundMode", BusyBackgroundMode.Transparent);
                _logger.Trace("StartExeMode set to ({0})", BusyBackground);

                // if launcher is embedded in PC-DMIS, CN, etc ...
                // set busy message hidden to true to avoid seeing the busy message.
                BusyMessageHidden = ConfigService.ConfigFile.GetElementValue<bool>("BusyMessageHidden",false);
                _logger.Trace("BusyMessageHidden set to ({0})", BusyMessageHidden);

                CNMode = ConfigService.ConfigFile.GetElementValue<bool>("CNMode",false);
                _logger.Trace("CNMode set to ({0})", CNMode);

                // Defaults to ten seconds when the element is absent.
                StartAwaitTimer = ConfigService.ConfigFile.GetElementValue<TimerElement>("StartAwaitTimer",new TimerElement{TimeSpan = new TimeSpan(0,0,0,10,0)});
                if (StartAwaitTimer != null)
                    _logger.Trace("StartAwaitTimer set to ({0}) seconds", StartAwaitTimer.TimeSpan.Seconds);

                var culture = i_ConfigFile.GetElementValue<string>("Culture");
                // A Culture of "de" selects the element AboutText.de; with no culture set, the
                // plain AboutText element is read.
                var tagName = String.IsNullOrEmpty(culture) ? "AboutText" : $"AboutText.{culture}";
                AboutText = i_ConfigFile.GetElementValue<string>(tagName);
                if(!string.IsNullOrEmpty(AboutText))
                    AboutText = AboutText.Replace("\\n", ""); 

                Icon = i_ConfigFile.GetElementValue<string>("Icon");

                // set the version from the exe in command line
                GetVersionFromExe();
            
                // set the title from the exe in command line
                GetTitleFromExe();


                LicensingExe = i_ConfigFile.GetElementValue<string>("LicensingExe");

                var splashImage = i_ConfigFile.GetElementValue<string>("Image");
                if (!String.IsNullOrEmpty(splashImage))
                {
                    try
                    {
                        _logger.Trace("Loading image({0})", splashImage);
                        Image = Utils.LoadSplashImage(splashImage, true);
                    }
                    catch (Exception e)
                    {
                        Console.WriteLine(e);
                        _logger.Error(e);
                    }
                }

                Family = i_ConfigFile.GetElementValue<ProductFamily>("ProductFamily");

                // An empty about text, including the case where the culture-specific element is
                // missing, falls back to this placeholder.
                if (String.IsNullOrEmpty(AboutText))
                    AboutText = "No about information specified";

                SubBrand = i_ConfigFile.GetElementValue<SubBrandType>("SubBrand");

                CurrentMode = i_ConfigFile.GetElementValue<Mode>("CurrentMode");
                CloseMode = i_ConfigFile.GetElementValue<CloseModes>("CloseMode");

                // A fallback value read here goes through the same relative-path resolution below.
                WhatsNew = i_ConfigFile.GetElementValue<string>("WhatsNew");
                // if we have a valid url we'll use it but only if we have an internet connection
                if (WhatsNew.CheckURLValid() && !CheckForInternetConnection())
                    WhatsNew = i_ConfigFile.GetElementValue<string>("WhatsNew.Fallback");
            
                // got a whats new that's not external url or a non-rooted path to file so 
                // we'll assume it's in launcher's folder
                if (! String.IsNullOrEmpty(WhatsNew) &&
                    !WhatsNew.CheckURLValid() &&
                     !Path.IsPathRooted(WhatsNew))
                {
                    // Relative names resolve against the folder of the executing assembly, not the
                    // current directory; for example "whatsnew.html" becomes that folder's
                    // whatsnew.html.
                    var fullPath = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) ?? "", WhatsNew);
                    // A missing file is only logged; WhatsNew is still set to the resolved path.
                    if (! File.Exists(fullPath))
                    {
                        var msg = $"The What's New file ({fullPath}) does not exist!";
                        Console.WriteLine(msg);
                        _logger.Error(msg);
                    }

                    fullPath = Path.GetFullPath(fullPath);
                    WhatsNew = fullPath;
                }
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
                _logger.Error(e);
            }
        }

        private static bool CheckForInternetConnection()
        {
            try
            {
                Ping ping = new Ping();
                byte[] buffer = new Byte[32];
                PingOptions pingOpts = new PingOptions();
                // A 32-byte echo with a one second timeout to the configured InternetCheckAddress; any
                // exception is treated as offline.
                var reply = ping.Send(ConfigService.ConfigFile.GetElementValue<string>("InternetCheckAddress", "8.8.8.8"), 1000, buffer, pingOpts);
                // A null reply also counts as offline.
                return reply?.Status == IPStatus.Success;
            }
            catch
            {
                return false;
            }
        }
        /// <summary>
        /// Only whether i_I is null matters, not its value. A non-null value arms a timer that is
        /// due after one tick (100 nanoseconds), so OnTimerComplete runs almost at once. A null
        /// value reads the Timer element and arms it only in Busy or Splash mode. A zero period
        /// makes System.Threading.Timer fire once rather than repeat.
        /// </summary>
        public void SetTimer(int? i_I = null)
        {
            // If start exe mode...
            if (i_I != null)
            {
                _logger.Trace("Timer set to expire immediately");
                Timer = new Timer(OnTimerComplete, null, new TimeSpan(1), new TimeSpan());
                return;
            }

            var timer = ConfigService.ConfigFile.GetElementValue<TimerElement>("Timer");
            if (timer != null && (CurrentMode == Mode.Busy || CurrentMode == Mode.Splash))
            {
                _logger.Trace("Setting Timer to ({0})",timer.TimeSpan);
                Timer = new Timer(OnTimerComplete, null, timer.TimeSpan, new TimeSpan());
            }
            else
            {
                _logger.Trace("No timer defined. Running in infinite mode");
            }
        }

        /// <summary>
        /// Returns true when any process named PCDLRN is running, whichever exe the command line
        /// specified; the specified exe only decides whether the check runs at all.
        /// </summary>
        public bool IsExeProcessRunning()
        {

           if(String.IsNullOrEmpty(CommandLine.SpecifiedExe))
                return false;

            // check whether any "PCDLRN" process is running
            var runningProcs = Process.GetProcessesByName($"{"PCDLRN"}");
            if (!runningProcs.Any())
            {
                _logger.Trace("Exe({0}) not running");
                return false;
            }
            _logger.Trace("Exe({0}) already running");
            return true;
        }

        /// <summary>
        /// Queries WMI for all processes and returns the first one named PCDLRN.exe as an anonymous
        /// object with Path and ID, or null if there is none. Its shape, a string Path followed by
        /// a uint ID, must match the examples that Utilities passes to CastByExample, because those
        /// casts rebuild the same anonymous type and fail if it differs.
        /// </summary>
        public object GetRunningProcess()
        {
            if (String.IsNullOrEmpty(CommandLine.SpecifiedExe))
                return null;

            var exeName = "PCDLRN.exe";
            ManagementObjectSearcher searcher = new ManagementObjectSearcher("SELECT ExecutablePath, ProcessID, Name FROM Win32_Process");
            var processes = searcher.Get().Cast<ManagementObject>()
                          .Select(item => new
                          {
                              Path = item["ExecutablePath"] as string,
                              Name = item["Name"] as string,
                              ID = item["ProcessID"] as uint? ?? 0
                          })
                          .Where(i => String.Compare(exeName, i.Name, StringComparison.InvariantCultureIgnoreCase) == 0);

            return processes.Any() 
                    ? new { Path = processes.FirstOrDefault().Path, ID = processes.FirstOrDefault().ID }
                    : null;

        }

        /// <summary>
        /// Sets the process-wide current directory to the exe's folder before starting it, so
        /// relative paths that the exe uses resolve there. If the start fails, the error is logged
        /// and the whole launcher shuts down.
        /// </summary>
        public void StartExe()
        {
            if(String.IsNullOrEmpty(CommandLine.SpecifiedExe))
                return;

            var exe = CommandLine.GetExeFullPath();
            var args = CommandLine.GetExeArgs();

            System.Environment.CurrentDirectory = Path.GetDirectoryName(exe);

            _logger.Trace("Starting Exe({0}) with arguments({1}) in folder ({2})", exe, args, System.Environment.CurrentDirectory);
            try
            {
                Process.Start(exe, args);
                _logger.Trace("Started Exe({0})", exe);
            }
            catch (Exception e)
            {
                Console.WriteLine(e);
                _logger.Error(e);
                Application.Current.Shutdown();
            }
        }

        private static readonly Logger _logger = LogManager.GetCurrentClassLogger();

        private void GetVersionFromExe()
        {
            if (CommandLine.SpecifiedExe == null)
                return;
            var fullPath = CommandLine.GetExeFullPath();
            if (String.IsNullOrEmpty(Version) && File.Exists(fullPath))
            {
                _logger.Trace("No version set. Getting from exe({0})", fullPath);
                var versionInfo = FileVersionInfo.GetVersionInfo(fullPath);
                Version = $"{versionInfo.FileMajorPart}.{versionInfo.FileMinorPart}";
                _logger.Trace(" Version from exe({0})", Version);
            }
        }

        /// <summary>
        /// Like GetVersionFromExe, but takes the product name from the file version info when no
        /// Title is configured.
        /// </summary>
        private void GetTitleFromExe()
        {
            if (CommandLine.SpecifiedExe == null)
                return;
            var fullPath = CommandLine.GetExeFullPath();
            if (String.IsNullOrEmpty(Title) && File.Exists(fullPath))
            {
                _logger.Trace("No title set. Getting from exe({0})", fullPath);
                var versionInfo = FileVersionInfo.GetVersionInfo(fullPath);
                Title = versionInfo.ProductName;
                _logger.Trace(" Title from exe({0})", Title);
            }
        }
    }
}
