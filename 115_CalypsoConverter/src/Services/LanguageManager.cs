/*
 * Serves localized strings from the application's resource table through an indexer on a lazily
 * created singleton, and switches the process culture at runtime. After a culture change it raises
 * PropertyChanged for "Item[]", which makes indexer bindings re-read every string in the new
 * language. It can also read the PC-DMIS language setting from a data file and turn its folder
 * name into a culture name.
 */
using CalypsoConverter.Properties;
using System;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Resources;
using System.Runtime.CompilerServices;

namespace CalypsoConverter.Services
{
    public class LanguageManager : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        private readonly ResourceManager resourceManager;

        /// <summary>
        /// Lazy&lt;T&gt; uses thread-safe initialization by default, so only one instance is
        /// created even when several threads reach Instance at once.
        /// </summary>
        private static readonly Lazy<LanguageManager> lazy = new Lazy<LanguageManager>(() => new LanguageManager());

        public static LanguageManager Instance { get { return lazy.Value; } }

        private LanguageManager()
        {
            resourceManager = Resources.ResourceManager;
        }

        public string this[string name]
        {
            get
            {
                if (name == null)
                    throw new ArgumentNullException("name");
                // The lookup uses the current UI culture, which ChangeLanguage sets, and a missing
                // key yields null rather than an exception.
                return this.resourceManager.GetString(name);
            }
        }

        public void ChangeLanguage(CultureInfo cultureInfo)
        {
            // Setting both the current and the default thread cultures makes the change apply to
            // this thread and to threads that have not set their own culture.
            CultureInfo.CurrentCulture = cultureInfo;
            System.Globalization.CultureInfo.CurrentUICulture = cultureInfo;
            System.Globalization.CultureInfo.DefaultThreadCurrentCulture = cultureInfo;
            System.Globalization.CultureInfo.DefaultThreadCurrentUICulture = cultureInfo;
            // "Item[]" is the property name that data binding uses for an indexer, so without this
            // event bound text would keep showing the old language.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs("Item[]"));
        }

        public string GetPcdmisCulture()
        {
            string cultureName = "";
            // The result stays empty when the file is absent, and only the first line is read, as
            // a culture folder name such as "de".
            string languageFile = Path.Combine(WindowsPathService.GetSystemHiddenDataPath(), "Garrolor", "Language.dat");
            if (File.Exists(languageFile))
            {
                using (StreamReader sr = new StreamReader(languageFile))
                {
                    string cultureFolderName = sr.ReadLine();
                    cultureName = this.convertCultureFolderNameToCulture(cultureFolderName);
                }
            }
            return cultureName;
        }

        public string convertCultureFolderNameToCulture(string cultureFolderName)
        {
            string cultureName = "";
            // Comparison ignores case, so "DE" and "de" both give "de-DE". An unknown name or null
            // gives an empty string, because string.Compare then never returns zero.
            if (string.Compare(cultureFolderName, "en", true) == 0)
                cultureName = "en-US";
            else if (string.Compare(cultureFolderName, "it", true) == 0)
                cultureName = "it-IT";
            else if (string.Compare(cultureFolderName, "fr", true) == 0)
                cultureName = "fr-FR";
            else if (string.Compare(cultureFolderName, "de", true) == 0)
                cultureName = "de-DE";
            else if (string.Compare(cultureFolderName, "hu", true) == 0)
                cultureName = "hu-HU";
            else if (string.Compare(cultureFolderName, "sv", true) == 0)
                cultureName = "sv-SE";
            else if (string.Compare(cultureFolderName, "pl", true) == 0)
                cultureName = "pl-PL";
            else if (string.Compare(cultureFolderName, "cs", true) == 0)
                cultureName = "cs-CZ";
            else if (string.Compare(cultureFolderName, "tr", true) == 0)
                cultureName = "tr-TR";
            else if (string.Compare(cultureFolderName, "es", true) == 0)
                cultureName = "es-ES";
            else if (string.Compare(cultureFolderName, "pt", true) == 0)
                cultureName = "pt-PT";
            else if (string.Compare(cultureFolderName, "ja", true) == 0)
                cultureName = "ja-JP";
            else if (string.Compare(cultureFolderName, "ko", true) == 0)
                cultureName = "ko-KR";
            else if (string.Compare(cultureFolderName, "ru", true) == 0)
                cultureName = "ru-RU";
            else if (string.Compare(cultureFolderName, "nl", true) == 0)
                cultureName = "nl-NL";
            else if (string.Compare(cultureFolderName, "zh-Hans", true) == 0)
                cultureName = "zh-Hans"; // Simplified Chinese
            else if (string.Compare(cultureFolderName, "zh-Hant", true) == 0)
                cultureName = "zh-Hant"; // Traditional Chinese
            return cultureName;
        }

    }
}
