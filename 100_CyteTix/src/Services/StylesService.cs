using System;
using System.Windows;
using Cannoli.Services.Models;
using Cannoli.UniversalSettings;

namespace CyteTix.Services
{
    /// <summary>
    /// Loads the start page's styles: the colour dictionary of the theme chosen on the settings page
    /// (Themes/&lt;theme&gt;.xaml), in place of any theme loaded before.
    /// </summary>
    public static class StylesService
    {
        public static void LoadStyles()
        {
            if (Application.Current == null)
            {
                new Application();
            }

            var theme = Settings.Get("PCDMISUniversalSettings", "Theme", Themes.Neutral);
            foreach (Themes other in Enum.GetValues(typeof(Themes)))
            {
                Cannoli.ThemeChanger.ThemeChanger.ApplyTheme(ThemeUri(theme), ThemeUri(other));
            }
        }

        public static Uri ThemeUri(Themes i_Theme)
        {
            return new Uri($"pack://application:,,,/StartPage;component/Themes/{i_Theme}.xaml", UriKind.Absolute);
        }
    }
}
