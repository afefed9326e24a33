/*
 * Starts the WPF application as a single instance keyed by Unique. Main copies four positional
 * command-line values into AppSettings, runs the app, and clears the single-instance state once
 * Run returns. OnStartup merges the colour dictionaries, then loads or creates an XML settings
 * file to choose the theme, and then calls AppConfigService and UnityCore.
 * SignalExternalCommandLineArgs shows and activates the main window, creating it if none exists.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows;
using CalFileCreator.Models;
using CalFileCreator.Services;
using Cannoli.v5_0.Unity;
using Cannoli.v5_0;
using CalFileCreator.Views.MainView;
using Microsoft.Shell;

namespace CalFileCreator
{
    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App : Application, ISingleInstanceApp
    {
        /// <summary>
        /// Key passed to InitializeAsFirstInstance; launches that share this key share one running
        /// instance.
        /// </summary>
        private const string Unique = "CalFileCreator";
        [STAThread]
        public static void Main(string[] args)
        {
            // A later launch with the same key gets false here and returns without creating an
            // App.
            if (SingleInstance<App>.InitializeAsFirstInstance(Unique))
            {
                // Any argument count other than four leaves AppSettings untouched; the order is
                // address, server path, user name, password.
                if (args.Length == 4)
                {
                    AppSettings.TcpIPAddress = args[0];
                    AppSettings.RenishawEquatorServerPath = args[1];
                    AppSettings.UserName = args[2];
                    AppSettings.Password = args[3];
                }

                var application = new App();
                application.InitializeComponent();
                application.Run();

                // Allow single instance code to perform cleanup operations
                SingleInstance<App>.Cleanup();
            }
        }
        protected override void OnStartup(StartupEventArgs e)
        {
            // Both colour dictionaries are merged first, and the one chosen by theme is merged
            // again afterwards; in WPF the last merged dictionary wins for a duplicate key.
            Application.Current.Resources.MergedDictionaries.Add(new ResourceDictionary { Source = new Uri("/CalFileCreator;component/Resources/LightColors.xaml", UriKind.RelativeOrAbsolute) });
            Application.Current.Resources.MergedDictionaries.Add(new ResourceDictionary { Source = new Uri("/CalFileCreator;component/Resources/DarkColors.xaml", UriKind.RelativeOrAbsolute) });




            // The settings file sits in a fixed subfolder under the directory returned by
            // WindowsPathService.GetUserHiddenDataPath.
            string PcdmisSettingsPath = System.IO.Path.Combine(WindowsPathService.GetUserHiddenDataPath(), "Garrolor", "PC-DMIS", "2024.1", "PCDMISUniversalSettings");
            string PcdmisSettingsFile = System.IO.Path.Combine(PcdmisSettingsPath, "Settings.xml");
            config PcdmisConfig = new config();
            // A missing file is written out with default config values so that later runs find it;
            // the directory is created first so the file has a folder to go into.
            if (File.Exists(PcdmisSettingsFile))
            {
                PcdmisConfig = config.XmlDeserialize(PcdmisSettingsFile);
            }
            else
            {
                PcdmisConfig = new CalFileCreator.Models.config();
                if (!Directory.Exists(PcdmisSettingsPath))
                {
                    Directory.CreateDirectory(PcdmisSettingsPath);
                }


                PcdmisConfig.XmlSerialize(PcdmisSettingsFile);

            }

            // Any theme value other than "Dark", including null, falls back to the light colours.
            if (PcdmisConfig.theme == "Dark")

            {

                Application.Current.Resources.MergedDictionaries.Add(new ResourceDictionary { Source = new Uri("Resources/DarkColors.xaml", UriKind.RelativeOrAbsolute) });

            }
            else
            {
                Application.Current.Resources.MergedDictionaries.Add(new ResourceDictionary { Source = new Uri("Resources/LightColors.xaml", UriKind.RelativeOrAbsolute) });
            }

            // These calls run after base.OnStartup, and by then Main has already copied the
            // command-line values.
            base.OnStartup(e);
            AppConfigService.PopulateAppSetting();
            UnityCore.Initialize(new CoreSettings());
        }
        //needed to activate the window
        public bool SignalExternalCommandLineArgs(IList<string> args)
        {
            // Creates the window if none exists yet, then brings it to the front; args are ignored
            // and true is always returned.
            if (Application.Current.MainWindow == null)
            {
                Application.Current.MainWindow = new Views.MainView.MainView();
            }

            Application.Current.MainWindow.Show();
            Application.Current.MainWindow.Activate();

            return true;

        }

    }
}
