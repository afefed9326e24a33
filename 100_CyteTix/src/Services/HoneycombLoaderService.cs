/*
 * Manages the folders that hold the Honeycomb adapter DLLs and registers them into a Unity
 * container at startup. The constructor works out the pending, active, previous and preinstalled
 * folders plus a feed list, and writes them to the shared settings. Initialize runs Load, which
 * first swaps a pending adapter set into the active folder. The set it replaces is kept as the
 * previous one. Load then asks Honeycomb.Core to auto-register the adapter assemblies found there.
 * Restore does the reverse swap, moving the previous set back into the active folder.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Windows;
using Honeycomb.Core;
using Honeycomb.Core.Registration;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Microsoft.Practices.Unity;
using NLog;
using Application = System.Windows.Application;
using IUnityContainer = Microsoft.Practices.Unity.IUnityContainer;
using Settings = Cannoli.UniversalSettings.Settings;
using Cannoli.Services.MessageBox;

namespace CyteTix.Services
{
    public class HoneycombLoaderService
    {
        private readonly Logger _logger = LogManager.GetCurrentClassLogger();

        private readonly string _adapterPendingPath;
        private readonly string _adapterActivePath;
        private readonly string _adapterPreinstalledPath;
        private readonly string _adapterFeedPath;
        private readonly string _adapterPreviousPath;

        /// <summary>
        /// Set only when the active folder has at least one subfolder after the swap; Load never
        /// resets it to false.
        /// </summary>
        public bool HasActiveAdapters { get; set; }

        public HoneycombLoaderService()
        {
            // The pending, active and previous folders sit under a StartPage folder next to the
            // executing assembly. The preinstalled repository is under the app domain base
            // directory instead.
            var adapterPath = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location),
                "StartPage");
            _adapterPendingPath = Path.Combine(adapterPath, "PendingAdapters");
            _adapterActivePath = Path.Combine(adapterPath, "ActiveAdapters");

            _adapterPreinstalledPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AdaptersRepository");
            // The feed value is a comma-separated list: the local repository as a file URL first,
            // then the remote curated feed.
            _adapterFeedPath = FilePathToFileUrl(_adapterPreinstalledPath) +
                               ",http://nuget-feed.example/NugetGallery/api/v2/curated-feeds/HoneycombAdapters";
            _adapterPreviousPath = Path.Combine(adapterPath, "PreviousAdapters");

            _logger.Trace($"AdapterPath = {adapterPath}");
            _logger.Trace($"AdapterPendingPath = {_adapterPendingPath}");
            _logger.Trace($"AdapterActivePath = {_adapterActivePath}");
            _logger.Trace($"AdapterPreinstalledPath = {_adapterPreinstalledPath}");
            _logger.Trace($"AdapterFeedPath = {_adapterFeedPath}");
            _logger.Trace($"AdapterPreviousPath = {_adapterPreviousPath}");

            // Writes every folder and the feed under the Adapters section of the settings, so
            // these paths are stored as soon as the service is constructed.
            Settings.Set("Adapters", "adapterPendingPath", _adapterPendingPath);
            Settings.Set("Adapters", "adapterActivePath", _adapterActivePath);
            Settings.Set("Adapters", "AdapterPreinstalledPath", _adapterPreinstalledPath);
            Settings.Set("Adapters", "AdapterFeedUrl", _adapterFeedPath);
            Settings.Set("Adapters", "adapterPreviousPath", _adapterPreviousPath);

        }

        public static string FilePathToFileUrl(string i_FilePath)
        {
            var uri = new StringBuilder();
            foreach (var v in i_FilePath)
                if ((v >= 'a' && v <= 'z') || (v >= 'A' && v <= 'Z') || (v >= '0' && v <= '9') ||
                    v == '+' || v == '/' || v == ':' || v == '.' || v == '-' || v == '_' || v == '~' ||
                    v > '\xFF')
                {
                    uri.Append(v);
                }
                else if (v == Path.DirectorySeparatorChar || v == Path.AltDirectorySeparatorChar)
                {
                    uri.Append('/');
                }
                else
                {
                    uri.Append(String.Format("%{0:X2}", (int)v));
                }
            if (uri.Length >= 2 && uri[0] == '/' && uri[1] == '/') // UNC path
                uri.Insert(0, "file:");
            else
                uri.Insert(0, "file:///");
            return uri.ToString();
        }

        public void Initialize(IUnityContainer i_Container, Action<string> i_CompositionAction)
        {
            var done = false;
            do
            {
                try
                {
                    // An AdapterLoadException is logged with its details and shown, then startup
                    // continues. Any other exception is shown and rethrown as a generic exception,
                    // so a successful or handled Load ends the loop.
                    Load(i_Container, i_CompositionAction);
                    done = true;
                }
                catch (AdapterLoadException e)
                {
                    _logger.Error(e, e.Message + "\n" + e.Details);
                    var messageBox = new MessageBoxService();
                    messageBox.ShowError(e.Message);
                    // The error should not cause the app to fail.
                    done = true;
                }
                catch (Exception e)
                {
                    _logger.Fatal(e);
                    Console.WriteLine(e);
                    System.Windows.MessageBox.Show(e.Message);
                    throw new Exception("HoneycombLoaderService Could not initialize");
                }
            }
            while (!done);
        }

        // i_CompositionAction: method triggered to handle the DLLs registration.
        // i_Container: dependency injection container.
        private void Load(IUnityContainer i_Container, Action<string> i_CompositionAction)
        {
            // Runs before the swap so the active folder exists. Without it, a first run with no
            // pending set would leave nothing to register.
            VerifyDirectories();

            if (Directory.Exists(_adapterPendingPath))
            {
                // Try to do this 20 times before message
                int attempts = 0;
                var removed = false;
                while (!removed)
                {
                    try
                    {
                        // Deletes the old previous set, then moves active to previous, keeping
                        // exactly one backup generation for Restore.
                        if (Directory.Exists(_adapterActivePath))
                        {
                            if (Directory.Exists(_adapterPreviousPath))
                                Directory.Delete(_adapterPreviousPath, true);
                            Directory.Move(_adapterActivePath, _adapterPreviousPath);
                        }

                        // Kept in its own try so a failed move of the pending folder counts
                        // against the limit of 20, not the backup limit of 50. If active was
                        // already moved on a failed pass, later passes skip the backup step.
                        try
                        {
                            Directory.Move(_adapterPendingPath, _adapterActivePath);
                            removed = true;
                        }
                        catch (Exception e)
                        {
                            _logger.Error(e, "The_system_could_not_properly_update_adapters");
                            if (attempts >= 20)
                            {
                                System.Windows.MessageBox.Show("The_system_could_not_properly_update_adapters");
                                break;
                            }
                        }
                    }
                    catch (Exception e)
                    {
                        _logger.Error(e, "The_system_could_not_properly_backup_previous_adapters");
                        if (attempts >= 50)
                        {
                            System.Windows.MessageBox.Show(
                                "Initialize_The_system_could_not_properly_backup_previous_adapters");
                            break;
                        }
                    }
                    attempts++;
                    // Each pass waits 100 ms and counts one attempt: after 20 failed moves of the
                    // pending folder (about 2 seconds) a message box is shown and the loop stops,
                    // and backup failures do the same after 50 attempts. Otherwise the loop exits
                    // once the pending folder has been moved.
                    Thread.Sleep(100);
                }
            }

            string baseDirectory = null;

            // After VerifyDirectories this folder normally exists. It can be absent if a pending
            // move failed after the backup step moved it away; registration is then skipped.
            var activeAdaptersDirectoryInfo = new DirectoryInfo(_adapterActivePath);
            if (activeAdaptersDirectoryInfo.Exists)
            {
                baseDirectory = _adapterActivePath;
                if (activeAdaptersDirectoryInfo.GetDirectories().Any())
                {
                    HasActiveAdapters = true;
                }
            }

            try
            { 
                if (baseDirectory != null)
                {
                    // Hands the container, the composition callback, the active folder and the
                    // file pattern Adapter.*.dll to Honeycomb.Core.
                    Honeycomb.Core.Core.AutoRegister(i_Container, i_CompositionAction, baseDirectory, "Adapter.*.dll");
                }
            }
            catch (Exception repositoryException)
            {
                // A registration failure is only shown to the user, so Load still returns normally
                // and Initialize treats startup as done.
                System.Windows.MessageBox.Show(repositoryException.Message, "Honeycomb Load");
            }
        }

        private void VerifyDirectories()
        {
            if (!Directory.Exists(_adapterActivePath))
            {
                Directory.CreateDirectory(_adapterActivePath);
            }
        }

        private void Restore()
        {
            // Does nothing without a previous set; otherwise it clears pending and active before
            // moving previous into active.
            if (Directory.Exists(_adapterPreviousPath))
            {
                try
                {
                    if (Directory.Exists(_adapterPendingPath))
                        Directory.Delete(_adapterPendingPath, true);
                    if (Directory.Exists(_adapterActivePath))
                        Directory.Delete(_adapterActivePath, true);
                    Directory.Move(_adapterPreviousPath, _adapterActivePath);
                }
                catch (Exception e)
                {
                    _logger.Error(e);
                    // Wraps the original error so callers see the restore failure with its cause.
                    throw new Exception("Restore_Could_not_restore_previous_adapters", e);
                }
            }
        }
    }
}
