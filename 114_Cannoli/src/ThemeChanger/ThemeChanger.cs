using System;
using System.Linq;
using System.Windows;

namespace Cannoli.ThemeChanger
{
    /// <summary>
    /// Swaps the application's colour dictionary: the old theme's dictionary leaves the merged
    /// resources and the new one is added.
    /// </summary>
    public static class ThemeChanger
    {
        public static void ApplyTheme(Uri i_NewTheme, Uri i_OldTheme)
        {
            var dictionaries = Application.Current.Resources.MergedDictionaries;
            foreach (var dictionary in dictionaries.Where(i_D => i_D.Source != null && (i_D.Source == i_OldTheme || i_D.Source == i_NewTheme)).ToList())
            {
                dictionaries.Remove(dictionary);
            }

            dictionaries.Add(new ResourceDictionary { Source = i_NewTheme });
        }
    }
}
