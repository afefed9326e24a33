/*
 * Reads the startup command-line arguments into the shared ArgumentListInfo store. It then either
 * regenerates the default-strategies file and exits without showing any UI, or initializes the
 * container used by the normal dialog. Each argument is matched by substring and stored whole,
 * with its prefix. For example, consumers receive "Units:mm" rather than "mm".
 */
namespace DefaultsDialog
{
    using System;
    using System.Linq;
    using System.Windows;
    using Core;

    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App : Application
    {
        /// <summary>Controls the incoming paremeter</summary>
        /// <param name="i_E">The E.</param>
        protected override void OnStartup(StartupEventArgs i_E)
        {
            // The base startup runs first, so the WPF startup sequence is complete before the
            // arguments are read.
            base.OnStartup(i_E);
            // Each argument sets at most one field because the first matching branch wins.
            // Arguments that match no key are ignored, and if a key is repeated the last
            // occurrence is kept.
            foreach (string str in i_E.Args)
            {
                if (str.Contains("DataPath:"))
                {
                    ArgumentListInfo.PathXmlData = str;
                }
                else if (str.Contains("MajorVersion:"))
                {
                    ArgumentListInfo.MajorVersion = str;
                }
                else if (str.Contains("MinorVersion:"))
                {
                    ArgumentListInfo.MinorVersion = str;
                }
                else if (str.Contains("Version:"))
                {
                    // This branch is reached only when neither Major nor Minor matched.
                    // "MajorVersion:3" also contains "Version:", so moving this check above those
                    // two would send such arguments here.
                    ArgumentListInfo.Version = str;
                }
                else if (str.Contains("InjectionTrigger:"))
                {
                    ArgumentListInfo.InjectionTrigger = str;
                }
                else if (str.Contains("SensorMappingFile:"))
                {
                    ArgumentListInfo.SensorMappingFile = str;
                }
                else if (str.Contains("SensorMappingEditor:"))
                {
                    ArgumentListInfo.SensorMappingEditor = str;
                }
                else if (str.Contains("RegistryKeyPath:"))
                {
                    ArgumentListInfo.RegistryKeyPath = str;
                }
                else if (str.Contains("lang:"))
                {
                    // The match is case-sensitive, so "Lang:" falls through to the later checks
                    // and is ignored unless another key matches.
                    ArgumentListInfo.LanguagePcDmisID = str;
                }
                else if (str.Contains("Mode:"))
                {
                    ArgumentListInfo.Mode = str;
                }
                else if (str.Contains("SensorType:"))
                {
                    ArgumentListInfo.SensorType = str;
                }
                else if (str.Contains("Vision:"))
                {
                    ArgumentListInfo.Vision = str;
                }
                else if (str.Contains("Units:"))
                {
                    ArgumentListInfo.Units = str;
                }
                else if (str.Contains("Product:"))
                {
                    ArgumentListInfo.Product = str;
                }
                else if (str.Contains("RecreateDefaultFile:"))
                {
                    ArgumentListInfo.RecreateDefaultFile = str;
                }
            }

            // This decision depends on the arguments just parsed, so it must come after the loop.
            if (ArgumentListInfo.NeedsToRecreateDefaultFile() == true)
            {
                ConfigServerInterface.StrategyRepositoryXml srxml = new ConfigServerInterface.StrategyRepositoryXml();
                // Without a server connection nothing is generated, but the application still
                // shuts down below.
                if (srxml.IsConnectedToServer())
                {
                    // The group-name helper is switched to XML mode before the wrapper is built
                    // for this run.
                    ConfigServerBridge.Helpers.GroupNameOptionsHelper.IsXml = true;
                    Services.StrategyRepositoryWrapper sw = new Services.StrategyRepositoryWrapper(
                        srxml,
                        new Services.InputBoxNameRetriever(),
                        ConfigServerBridge.Helpers.GroupNameOptionsHelper.DefaultsGroupLabelDefault);
                    sw.CreateDefaultStrategiesFile();
                }
                // Shutdown ends the application once the current event completes. The return also
                // skips container initialization in this mode.
                this.Shutdown();
                return;
            }

            // This is reached only in normal mode, when no regeneration was requested.
            Cannoli.v5_0.Unity.UnityCore.Initialize();
        }

        /// <summary>
        /// Only forwards to the base handler and adds nothing.
        /// </summary>
        protected override void OnLoadCompleted(System.Windows.Navigation.NavigationEventArgs i_E)
        {
            base.OnLoadCompleted(i_E);
        }
    }
}
