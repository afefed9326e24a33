/*
 * Registers the shared colour and style dictionaries with the WPF application, then applies the
 * saved light or dark theme. InitResources and InitResourcesNoClose merge six dictionaries in the
 * same order and differ only in which borderless window style they load. ApplyCurrentTheme first
 * makes sure the universal settings store is set up, creating an XML provider when needed. It then
 * reads the theme and hands the matching colour dictionaries to ThemeChanger.
 */
using System;
using System.Collections.Generic;
using System.Windows;

using Cannoli.Icon;
using Cannoli.Services.Models;
using Cannoli.ThemeChanger;
using Cannoli.UniversalSettings;
namespace PcDmisViews.Services
{
    public class ThemeService
    {
        public void InitResources()
        {
            // Creating an Application sets Application.Current, which lets a host without its own
            // WPF application still share merged resources.
            if (Application.Current == null)
            {
                new Application();
            }

            // Order matters: a later merged dictionary wins for a duplicate key, so DarkColors
            // overrides LightColors here until a theme is applied.
            Application.Current.Resources.MergedDictionaries.Add(
                new ResourceDictionary { Source = new Uri("/PcDmisViews;component/Resources/LightColors.xaml", UriKind.RelativeOrAbsolute) });
            
            Application.Current.Resources.MergedDictionaries.Add(
                new ResourceDictionary { Source = new Uri("/PcDmisViews;component/Resources/DarkColors.xaml", UriKind.RelativeOrAbsolute) });

            Application.Current.Resources.MergedDictionaries.Add(
                new ResourceDictionary { Source = new Uri("/PcDmisViews;component/Resources/CannoliControlStyles.xaml", UriKind.RelativeOrAbsolute) });

            Application.Current.Resources.MergedDictionaries.Add(
                new ResourceDictionary { Source = new Uri("/PcDmisViews;component/Resources/CannoliBorderlessWindowStyle.xaml", UriKind.RelativeOrAbsolute) });

            Application.Current.Resources.MergedDictionaries.Add(
                new ResourceDictionary { Source = new Uri("/PcDmisViews;component/Resources/CustomizedStyles.xaml", UriKind.RelativeOrAbsolute) });

            Application.Current.Resources.MergedDictionaries.Add(
                new ResourceDictionary { Source = new Uri("/PcDmisViews;component/Resources/OVCWindowStyles.xaml", UriKind.RelativeOrAbsolute) });
        }

        /// <summary>
        /// Follows the same sequence as InitResources except for the fourth dictionary, so calling
        /// both would merge every shared dictionary twice.
        /// </summary>
        public void InitResourcesNoClose()
        {
            if (Application.Current == null)
            {
                new Application();
            }

            Application.Current.Resources.MergedDictionaries.Add(
                new ResourceDictionary { Source = new Uri("/PcDmisViews;component/Resources/LightColors.xaml", UriKind.RelativeOrAbsolute) });

            Application.Current.Resources.MergedDictionaries.Add(
                new ResourceDictionary { Source = new Uri("/PcDmisViews;component/Resources/DarkColors.xaml", UriKind.RelativeOrAbsolute) });

            Application.Current.Resources.MergedDictionaries.Add(
                new ResourceDictionary { Source = new Uri("/PcDmisViews;component/Resources/CannoliControlStyles.xaml", UriKind.RelativeOrAbsolute) });

            Application.Current.Resources.MergedDictionaries.Add(
                new ResourceDictionary { Source = new Uri("/PcDmisViews;component/Resources/CannoliBorderlessWindowStyleNoClose.xaml", UriKind.RelativeOrAbsolute) });

            Application.Current.Resources.MergedDictionaries.Add(
                new ResourceDictionary { Source = new Uri("/PcDmisViews;component/Resources/CustomizedStyles.xaml", UriKind.RelativeOrAbsolute) });

            Application.Current.Resources.MergedDictionaries.Add(
                new ResourceDictionary { Source = new Uri("/PcDmisViews;component/Resources/OVCWindowStyles.xaml", UriKind.RelativeOrAbsolute) });
        }


        public void ApplyCurrentTheme(string i_CompanyName, string i_ProductName, string i_ProductVersion)
        {
            try
            {
                // A probe read: an ArgumentNullException from it is taken to mean the settings
                // store has not been initialized yet.
                Settings.Get("PCDMISUniversalSettings", "Theme", Themes.Dark);
            }
            catch (Exception e)
            {
                Console.WriteLine(e);
                // Only that exception triggers setup. Any other failure is just logged, and the
                // code goes on to Load.
                if (e is ArgumentNullException)
                {
                    Settings.Intialize(
                        new System.Collections.Generic.List<Cannoli.UniversalSettings.Interfaces.ISettingsProvider>()
                    {
                        new XmlSettingsProvider()
                        {
                            // The repository path joins the three arguments, so "A", "B" and "2"
                            // become "A\B\2". It is passed with the file name Settings.xml and
                            // machine scope.
                            Name = "PCDMISUniversalSettings",
                            Repository = new LocalRepository(
                                path: System.IO.Path.Combine(i_CompanyName, i_ProductName, i_ProductVersion),
                                providerFileName: "PCDMISUniversalSettings",
                                file: "Settings.xml",
                                scope: Cannoli.UniversalSettings.Interfaces.Scope.Machine)
                        }
                    });
                }
            }

            try
            {
                Settings.Load();

                // Dark is the fallback when no theme is stored. Any value other than Dark or Light
                // matches no case and leaves the current colours untouched.
                var currentTheme = Settings.Get("PCDMISUniversalSettings", "Theme", Themes.Dark);
                switch (currentTheme)
                {
                    case Themes.Dark:
                        {
                            // The chosen dictionary is passed first and the opposite one second.
                            ThemeChanger.ApplyTheme(
                                new Uri("/PcDmisViews;component/Resources/DarkColors.xaml", UriKind.RelativeOrAbsolute),
                                new Uri("/PcDmisViews;component/Resources/LightColors.xaml", UriKind.RelativeOrAbsolute));
                            break;
                        }
                    case Themes.Light:
                        {
                            ThemeChanger.ApplyTheme(
                                new Uri("/PcDmisViews;component/Resources/LightColors.xaml", UriKind.RelativeOrAbsolute),
                                new Uri("/PcDmisViews;component/Resources/DarkColors.xaml", UriKind.RelativeOrAbsolute));
                            break;
                        }
                }
            }
            catch (Exception e)
            {
                Console.WriteLine(e);
                // Any failure while loading or reading settings, including a store that was never
                // initialized, falls back to the light colours.
                ThemeChanger.ApplyTheme(
                       new Uri("/PcDmisViews;component/Resources/LightColors.xaml", UriKind.RelativeOrAbsolute),
                       new Uri("/PcDmisViews;component/Resources/DarkColors.xaml", UriKind.RelativeOrAbsolute));
            }
        }
    }
}
