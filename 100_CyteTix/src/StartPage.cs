/*
 * Hooks this plug-in into a host application: Initialize sets up the process, registers an
 * assembly-resolve handler and runs the startup services, ShowDialog builds the main window, and
 * disposal shuts down the view-model base classes. The resolve handler searches a chain of
 * directories for a missing assembly: first the executing assembly's folder, then the requesting
 * assembly's folder, then every folder remembered in a static list. Satellite resource assemblies
 * are first looked up in culture subfolders. Initialize must run before ShowDialog.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Windows;
using Cannoli;
using Cannoli.Services;
using Cannoli.Services.Services;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Base.ViewModels.Simple;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_2.HostApplication;
using CyteTix.Services;
using CyteTix.Views.MainWindow;
using Microsoft.ApplicationInsights;
using Microsoft.Practices.Unity;
using NLog;

namespace CyteTix
{
	/// <summary>
	/// Main class of the StartPage. Called by the host application to initialize the components and dispose them on exit
	/// </summary>
	public class StartPage : IDisposable
	{
		#region Fields

		/// <summary>
		/// Gets or sets the main window.
		/// </summary>
		/// <value>
		/// The main window.
		/// </value>
		public System.Windows.Controls.UserControl MainWindow { get; set; }

		/// <summary>
		/// The logger
		/// </summary>
		private static readonly NLog.Logger Logger = NLog.LogManager.GetCurrentClassLogger();

        /// <summary>
        /// The known assembly locations
        /// </summary>
        private static readonly List<string> KnownAssemblyLocations = new List<string>();
        #endregion Fields

        #region Methods

        /// <summary>
        /// Initializes this instance.
        /// </summary>
        /// <param name="i_HostApplication">The i_ host service.</param>
        public void Initialize(IHostApplication i_HostApplication)
        {
            // This sets the protocol for the whole process, not just for this plug-in's own
            // connections.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;

            // needed for resolving icons that we use in StartPage
            if (System.Windows.Application.Current == null)
            {
                new System.Windows.Application();
            }
            #region Resolve resources

            // The handler is registered before the startup calls below, so any assembly load that
            // fails during them already goes through the custom search.
            AppDomain.CurrentDomain.AssemblyResolve += ResolveEventHandler;

            #endregion Resolve resources

            StartupService.StartupSettings(i_HostApplication);
            StartupService.StartupLanguages(i_HostApplication);
            StartupService.StartupNlog(i_HostApplication);
            StartupService.StartupCannoli(i_HostApplication);
            StartupService.StartupAnalytics();
        }

        /// <summary>
        /// Shows the dialog.
        /// </summary>
        public void ShowDialog()
        {
            // Styles are loaded before the window is constructed, so they are already in place
            // when the window is built.
            StylesService.LoadStyles();

            MainWindow = new MainWindow();
        }

        /// <summary>
        /// Destructor.
        /// </summary>
        ~StartPage()
        {
            // Passing false still runs Shutdown, so cleanup also happens when the object is
            // finalized without an explicit Dispose.
            Dispose(false);
        }

        /// <summary>
        /// Disposes all resources
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
        }

        #endregion Methods

        /// <summary>
        /// Disposes all resources
        /// </summary>
        /// <param name="i_IsDisposing">whether we are currently in the disposal process</param>
        public void Dispose(bool i_IsDisposing)
        {
            Shutdown();

            if (i_IsDisposing)
            {
                // This is only suppressed on explicit disposal, so Shutdown does not run a second
                // time from the finalizer after Dispose.
                GC.SuppressFinalize(this);
            }
        }

        /// <summary>
        /// Workaround for AppDomain shutdown NRE bug.
        /// </summary>
        public void Shutdown()
        {
            // Any exception from the base-class shutdowns is swallowed, so Dispose and the
            // finalizer never throw.
            try
            {
                DynamicViewModelBase.Shutdown();
                SimpleModelBase.Shutdown();
                DynamicViewModelBase.Shutdown();
                DynamicViewModelBase.Shutdown();
                SimpleModelBase.Shutdown();
                SimpleModelBase.Shutdown();
            }
            catch
            {
                // ignored
            }
        }


        /// <summary>
        /// Returns null when every search fails, which lets the runtime report its normal load
        /// failure.
        /// </summary>
        private static Assembly ResolveEventHandler(object i_Sender, ResolveEventArgs i_Args)
        {
            string assemblyName = i_Args.Name.Split(",".ToCharArray())[0].Trim() + ".dll";

            Console.WriteLine("AssemblyName: " + assemblyName);
            Console.WriteLine("RequestingAssembly: " + i_Args.RequestingAssembly?.Location);

            // The culture name, such as "de-DE", is used below as the name of a satellite
            // subfolder.
            string winCulture = LanguageService.CurrentLanguage.CultureInfo.Name;

            string executingPath = Assembly.GetExecutingAssembly()?.Location;
            string path = Path.GetDirectoryName(executingPath);

            Assembly foundAssembly = ResolveAssembly(path, assemblyName, winCulture);

            if (foundAssembly != null) return foundAssembly;

            if (i_Args.RequestingAssembly != null)
            {
                if (!string.IsNullOrEmpty(i_Args.RequestingAssembly.Location))
                {
                    // The requesting assembly's folder is moved to the front of the list without
                    // duplicates, so the list is ordered with the most recently seen folder first.
                    string assemblyPath = Path.GetDirectoryName(i_Args.RequestingAssembly.Location);
                    if (KnownAssemblyLocations.Contains(assemblyPath))
                    {
                        KnownAssemblyLocations.Remove(assemblyPath);
                    }
                    KnownAssemblyLocations.Insert(0, assemblyPath);
                    foundAssembly = ResolveAssembly(assemblyPath, assemblyName, winCulture);
                    if (foundAssembly != null)
                    {
                        return foundAssembly;
                    }
                }
            }

            // This is a fallback for folders that earlier requests added to the static list, which
            // is shared by all instances.
            foreach (string assemblyPath in KnownAssemblyLocations)
            {
                foundAssembly = ResolveAssembly(assemblyPath, assemblyName, winCulture);
                if (foundAssembly != null) return foundAssembly;
            }

            return null;
        }

        private static Assembly ResolveAssembly(string i_Location, string i_AssemblyName, string i_Culture)
        {
            // A name such as "Foo.resources.dll" contains ".resources.", so only satellite
            // assemblies take the culture-specific search first. When that fails, they still fall
            // back to the plain folder.
            if (i_AssemblyName.Contains(".resources."))
            {
                var resourceAssembly = ResolveAssemblyForCulture(i_Location, i_AssemblyName, i_Culture);
                if (resourceAssembly != null) return resourceAssembly;
            }

            return ResolveAssembly(i_Location, i_AssemblyName);
        }

        private static Assembly ResolveAssemblyForCulture(string i_Location, string i_AssemblyName, string i_Culture)
        {
            // For example, location C:\App with culture "de-DE" looks in C:\App\de-DE.
            var cultureDir = Path.Combine(i_Location, i_Culture);
            var foundAssembly = ResolveAssembly(cultureDir, i_AssemblyName);
            if (foundAssembly != null) return foundAssembly;

            // The search is recursive and takes the first match whose path contains a folder named
            // after the culture. If nothing matches, the directory is null, and the lookup below
            // returns null because Directory.Exists(null) is false.
            string assemblyLocation = Directory.EnumerateFiles(i_Location, i_AssemblyName, SearchOption.AllDirectories)
                .FirstOrDefault(x => x.Contains($"\\{i_Culture}\\"));

            foundAssembly = ResolveAssembly(Path.GetDirectoryName(assemblyLocation), i_AssemblyName);
            if (foundAssembly != null) return foundAssembly;

            switch (i_Culture)
            {
                case "en":
                    // In english mode, localized resources may still be required.
                    foundAssembly = ResolveAssembly(i_Location, i_AssemblyName);
                    if (foundAssembly != null) return foundAssembly;
                    break;

                // These cases map the newer and older Chinese culture names onto each other, for
                // example "zh-Hans" to a "zh-CHS" folder and "zh-CHT" to a "zh-Hant" folder.
                case "zh-Hans":
                case "zh-Hant":
                case "zh-CHT":
                case "zh-CHS":
                    // This should not be necessary, as CultureInfo.GetCultureInfo returns
                    // the right CultureInfo for these codes, and the directory exists accordingly.
                    // But in case some programs has requested these specific CultureInfos we will map them:
                    switch (i_Culture)
                    {
                        case "zh-Hans":
                            cultureDir = Path.Combine(i_Location, "zh-CHS");
                            break;

                        case "zh-Hant":
                            cultureDir = Path.Combine(i_Location, "zh-CHT");
                            break;

                        case "zh-CHT":
                            cultureDir = Path.Combine(i_Location, "zh-Hant");
                            break;

                        case "zh-CHS":
                            cultureDir = Path.Combine(i_Location, "zh-Hans");
                            break;
                    }

                    foundAssembly = ResolveAssembly(cultureDir, i_AssemblyName);
                    if (foundAssembly != null) return foundAssembly;
                    break;
            }

            return null;
        }

        private static Assembly ResolveAssembly(string i_Location, string i_AssemblyName)
        {

            try
            {
                // A missing or null folder yields null instead of an exception.
                if (!Directory.Exists(i_Location)) return null;

                // Only the top folder is searched, and the match is on the exact file name.
                List<string> assemblies = Directory.EnumerateFiles(i_Location, i_AssemblyName, SearchOption.TopDirectoryOnly).ToList();
                foreach (string assemblyPath in assemblies)
                {
                    try
                    {
                        // Any candidate under a _PrivateAssemblies folder is skipped.
                        if (assemblyPath.Contains(@"\_PrivateAssemblies\"))
                        {
                            Console.WriteLine($"Ignoring: {assemblyPath}");
                            continue;
                        }

                        Console.WriteLine($"Loading: {assemblyPath}");
                        Assembly assemblyLoaded = Assembly.LoadFile(assemblies.First());
                        Console.WriteLine($"Loaded: {i_AssemblyName}");
                        return assemblyLoaded;
                    }
                    catch (Exception ex)
                    {
                        Console.WriteLine("Failed to load assembly!");
                        Console.WriteLine(ex.Message);
                    }
                }
            }
            catch (Exception ex2)
            {
                // Errors from enumerating the folder are written to the console, and the method
                // returns null.
                Console.WriteLine(ex2);
            }

            return null;
        }
    }
}
