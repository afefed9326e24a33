/*
 * Provides one shared lookup of localized strings from the project's resource set, switches the
 * culture that lookup uses, and tells bindings to refresh. ChangeLanguage sets the culture for the
 * calling thread and the default for threads created afterwards, then raises a change notification
 * for the indexer, so values read through this[name] after the call come from the new culture.
 * GetPcdmisCulture reads a language folder name from a file under common application data and maps
 * it to a culture name that can then be handed to ChangeLanguage.
 */
using CalFileCreator.Properties;
using System;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Runtime.CompilerServices;
using System.Text;

namespace CalFileCreator.Services
{
    public class LanguageManager : INotifyPropertyChanged
    {
        /// <summary>
        /// Lazy's default mode is thread-safe, so concurrent first calls to Instance still create
        /// just one manager.
        /// </summary>
        private static readonly Lazy<LanguageManager> lazy = new Lazy<LanguageManager>(() => { return new LanguageManager(); });

        public static LanguageManager Instance { get { return lazy.Value; } }

        private readonly System.Resources.ResourceManager resourceManager;

        public event PropertyChangedEventHandler PropertyChanged;

        private LanguageManager()
        {
            resourceManager = Properties.Resources.ResourceManager;
        }

        public string this[string name]
        {
            get
            {
                if(name == null)
                    throw new ArgumentNullException("name");

                // Uses CurrentUICulture and falls back to the neutral resources; an unknown name
                // returns null rather than throwing.
                return resourceManager.GetString(name);
            }
        }

        public void ChangeLanguage(CultureInfo cultureInfo)
        {
            CultureInfo.CurrentCulture = cultureInfo;
            CultureInfo.CurrentUICulture = cultureInfo;
            CultureInfo.DefaultThreadCurrentCulture = cultureInfo;
            CultureInfo.DefaultThreadCurrentUICulture = cultureInfo;
            // Item[] is the property name WPF listens for on indexers, so every binding such as
            // [SomeKey] is refreshed.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs("Item[]"));
        }

        public string GetPcdmisCulture()
        {
            string culture = "";
            // Uses the unversioned common application data folder, not the versioned module path
            // from AppSettings.
            string langDatFile = Path.Combine(WindowsPathService.GetSystemHiddenDataPath(), "Garrolor", "Language.dat");
            if (File.Exists(langDatFile))
            {
                using (StreamReader reader = new StreamReader(langDatFile))
                {
                    // Only the first line counts; an empty file gives null, which matches nothing
                    // and yields an empty culture.
                    string cultureFolderName = reader.ReadLine();
                    culture = convertCultureFolderNameToCulture(cultureFolderName);
                }
            }

            // Empty string when the file is absent or its folder name is unmapped.
            return culture;
        }

        /// <summary>
        /// Case-insensitive exact match: "DE" gives de-DE, while "de-AT" or null give an empty
        /// string; the two Chinese script names pass through unchanged.
        /// </summary>
        public string convertCultureFolderNameToCulture(string cultureFolderName)
        {
            string culture = "";
            if (string.Compare(cultureFolderName, "en", true) == 0)
            {
                culture = "en-US";
            }
            else if (string.Compare(cultureFolderName, "it", true) == 0)
            {
                culture = "it-IT";
            }
            else if (string.Compare(cultureFolderName, "fr", true) == 0)
            {
                culture = "fr-FR";
            }
            else if (string.Compare(cultureFolderName, "de", true) == 0)
            {
                culture = "de-DE";
            }
            else if (string.Compare(cultureFolderName, "hu", true) == 0)
            {
                culture = "hu-HU";
            }
            else if (string.Compare(cultureFolderName, "sv", true) == 0)
            {
                culture = "sv-SE";
            }
            else if (string.Compare(cultureFolderName, "pl", true) == 0)
            {
                culture = "pl-PL";
            }
            else if (string.Compare(cultureFolderName, "cs", true) == 0)
            {
                culture = "cs-CZ";
            }
            else if (string.Compare(cultureFolderName, "tr", true) == 0)
            {
                culture = "tr-TR";
            }
            else if (string.Compare(cultureFolderName, "es", true) == 0)
            {
                culture = "es-ES";
            }
            else if (string.Compare(cultureFolderName, "pt", true) == 0)
            {
                culture = "pt-PT";
            }
            else if (string.Compare(cultureFolderName, "ja", true) == 0)
            {
                culture = "ja-JP";
            }
            else if (string.Compare(cultureFolderName, "ko", true) == 0)
            {
                culture = "ko-KR";
            }
            else if (string.Compare(cultureFolderName, "ru", true) == 0)
            {
                culture = "ru-RU";
            }
            else if (string.Compare(cultureFolderName, "nl", true) == 0)
            {
                culture = "nl-NL";
            }
            else if (string.Compare(cultureFolderName, "zh-Hans", true) == 0)
            {
                culture = "zh-Hans";
            }
            else if (string.Compare(cultureFolderName, "zh-Hant", true) == 0)
            {
                culture = "zh-Hant";
            }

            return culture;
        }

    }
}
