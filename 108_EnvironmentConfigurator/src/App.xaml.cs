/*
 * Runs the WPF application as a single instance keyed on a fixed name, and only the first caller
 * of InitializeAsFirstInstance builds and runs an App. Startup merges both colour dictionaries,
 * then loads the user's Settings.xml under local app data, writing a default one if it is absent,
 * and adds the palette named by its theme last so that palette's keys win. Only after that does it
 * run base startup, the app-settings step and UnityCore initialization.
 * SignalExternalCommandLineArgs shows the main window, creating it first if none exists.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows;
using Cannoli.v5_0;
using Cannoli.v5_0.Unity;
using EnvironmentConfigurator.Services;
using Microsoft.Shell;

namespace EnvironmentConfigurator;

public partial class App : Application, ISingleInstanceApp
{
    /// <summary>
    /// Key shared by the single-instance check and its cleanup.
    /// </summary>
    private const string Unique = "EnvironmentConfigurator";

    [STAThread]
    public static void Main(string[] args)
    {
        // When this returns false, Main returns without creating an App, so nothing below runs.
        if (SingleInstance<App>.InitializeAsFirstInstance(Unique))
        {
            var application = new App();
            application.InitializeComponent();
            application.Run();

            // Runs only after Run returns, that is, after the application has shut down.
            SingleInstance<App>.Cleanup();
        }
    }

    protected override void OnStartup(StartupEventArgs e)
    {
        // Both palettes are merged up front, and WPF resolves a key from the last-added merged
        // dictionary first, so the theme dictionary added below overrides these.
        Application.Current.Resources.MergedDictionaries.Add(new ResourceDictionary
        {
            Source = new Uri("/EnvironmentConfigurator;component/Resources/LightColors.xaml", UriKind.RelativeOrAbsolute)
        });
        Application.Current.Resources.MergedDictionaries.Add(new ResourceDictionary
        {
            Source = new Uri("/EnvironmentConfigurator;component/Resources/DarkColors.xaml", UriKind.RelativeOrAbsolute)
        });

        string settingsFolder = Path.Combine(WindowsPathService.GetUserHiddenDataPath(), "Garrolor", "PC-DMIS", "2022.2", "PCDMISUniversalSettings");
        string settingsFile = Path.Combine(settingsFolder, "Settings.xml");

        var settings = new Models.config();
        if (File.Exists(settingsFile))
        {
            // An existing file replaces the default instance created above.
            settings = Models.config.XmlDeserialize(settingsFile);
        }
        else
        {
            settings = new Models.config();
            // The folder must exist before the default settings can be written into it.
            if (!Directory.Exists(settingsFolder))
            {
                Directory.CreateDirectory(settingsFolder);
            }
            settings.XmlSerialize(settingsFile);
        }

        // The comparison is exact and case-sensitive, so "dark", null or any other value falls
        // through to the light palette.
        if (settings.theme == "Dark")
        {
            Application.Current.Resources.MergedDictionaries.Add(new ResourceDictionary
            {
                Source = new Uri("Resources/DarkColors.xaml", UriKind.RelativeOrAbsolute)
            });
        }
        else
        {
            Application.Current.Resources.MergedDictionaries.Add(new ResourceDictionary
            {
                Source = new Uri("Resources/LightColors.xaml", UriKind.RelativeOrAbsolute)
            });
        }

        // Base startup runs after the resources are in place.
        base.OnStartup(e);

        AppConfigService.PopulateAppSetting();
        UnityCore.Initialize(new CoreSettings());
    }

    /// <summary>
    /// The incoming arguments are not read, and the method always reports true.
    /// </summary>
    public bool SignalExternalCommandLineArgs(IList<string> args)
    {
        if (Application.Current.MainWindow == null)
        {
            Application.Current.MainWindow = new Views.MainView.MainView();
        }

        Application.Current.MainWindow.Show();
        Application.Current.MainWindow.Activate();
        return true;
    }
}
