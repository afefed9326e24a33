/*
 * Serves localized strings from the project's resource set by key through one shared instance, and
 * lets callers switch culture at runtime. ChangeLanguage sets the current and default-thread
 * cultures, then raises PropertyChanged for the indexer so that bindings re-read every string
 * under the new UI culture. GetPcdmisCulture reads the first line of Language.dat under the common
 * application data folder and maps it through convertCultureFolderNameToCulture; a missing file or
 * an unknown name gives an empty string.
 */
using CommonResources.Properties;
using System;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Resources;

namespace CommonResources
{
    public class LanguageManager : INotifyPropertyChanged
    {
        /// <summary>
        /// Lazy defaults to thread-safe creation, so concurrent first reads of Instance still build
        /// only one manager.
        /// </summary>
        private static readonly Lazy<LanguageManager> lazy =
        new Lazy<LanguageManager>(() => new LanguageManager());

        public static LanguageManager Instance { get { return lazy.Value; } }

        private readonly ResourceManager resourceManager;

        public event PropertyChangedEventHandler PropertyChanged;

        private LanguageManager()
        {
            resourceManager = Resources.ResourceManager;
        }

        public string this[string name]
        {
            get
            {
                if (name is null) { throw new ArgumentNullException(nameof(name)); }

                // GetString looks the key up for CurrentUICulture, falls back to neutral
                // resources, and returns null for an unknown key.
                return resourceManager.GetString(name);
            }
        }

        public void ChangeLanguage(CultureInfo cultureInfo)
        {
            // Setting the current cultures affects only the calling thread.
            CultureInfo.CurrentCulture = cultureInfo;
            CultureInfo.CurrentUICulture = cultureInfo;
            // The defaults reach other threads that have not set their own culture.
            CultureInfo.DefaultThreadCurrentCulture = cultureInfo;
            CultureInfo.DefaultThreadCurrentUICulture = cultureInfo;
            // "Item[]" is the property name for the indexer, so one event refreshes every key
            // bound through this[...].
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs("Item[]"));
        }

        public string GetPcdmisCulture()
        {
            string culture = "";

            string sPath = Path.Combine(WindowsPathService.GetSystemHiddenDataPath(), "Garrolor", "Language.dat");
            if (File.Exists(sPath))
            {
                using (StreamReader sr = new StreamReader(sPath))
                {
                    // An empty file makes ReadLine return null, and null matches no branch below,
                    // so the result is "".
                    string sLine = sr.ReadLine();
                    culture = convertCultureFolderNameToCulture(sLine);
                }
            }

            return culture;
        }

        public string convertCultureFolderNameToCulture(string cultureFolderName)
        {
            string cultureName = "";
            // Comparison ignores case, so "EN" or "En" also yields "en-US".
            if (string.Compare(cultureFolderName, "en", true) == 0)
            {
                cultureName = "en-US";
            }
            else if (string.Compare(cultureFolderName, "it", true) == 0)
            {
                cultureName = "it-IT";
            }
            else if (string.Compare(cultureFolderName, "fr", true) == 0)
            {
                cultureName = "fr-FR";
            }
            else if (string.Compare(cultureFolderName, "de", true) == 0)
            {
                cultureName = "de-DE";
            }
            else if (string.Compare(cultureFolderName, "hu", true) == 0)
            {
                cultureName = "hu-HU";
            }
            else if (string.Compare(cultureFolderName, "sv", true) == 0)
            {
                cultureName = "sv-SE";
            }
            else if (string.Compare(cultureFolderName, "pl", true) == 0)
            {
                cultureName = "pl-PL";
            }
            else if (string.Compare(cultureFolderName, "cs", true) == 0)
            {
                cultureName = "cs-CZ";
            }
            else if (string.Compare(cultureFolderName, "tr", true) == 0)
            {
                cultureName = "tr-TR";
            }
            else if (string.Compare(cultureFolderName, "es", true) == 0)
            {
                cultureName = "es-ES";
            }
            else if (string.Compare(cultureFolderName, "pt", true) == 0)
            {
                cultureName = "pt-PT";
            }
            else if (string.Compare(cultureFolderName, "ja", true) == 0)
            {
                cultureName = "ja-JP";
            }
            else if (string.Compare(cultureFolderName, "ko", true) == 0)
            {
                cultureName = "ko-KR";
            }
            else if (string.Compare(cultureFolderName, "ru", true) == 0)
            {
                cultureName = "ru-RU";
            }
            else if (string.Compare(cultureFolderName, "nl", true) == 0)
            {
                cultureName = "nl-NL";
            }
            else if (string.Compare(cultureFolderName, "zh-Hans", true) == 0)
            {
                // Both Chinese script names are already valid culture names, so they pass through
                // with their case normalized.
                cultureName = "zh-Hans";
            }
            else if (string.Compare(cultureFolderName, "zh-Hant", true) == 0)
            {
                cultureName = "zh-Hant";
            }
            // Any unmatched input, such as "xx", returns "", which callers must handle.
            return cultureName;
        }
    }
}
