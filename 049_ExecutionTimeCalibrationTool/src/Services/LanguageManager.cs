/*
 * Serves localized text from the project's resource table through one shared instance and lets the
 * user interface switch language at run time. Reads go through the string indexer, which asks the
 * ResourceManager for the string in the current UI culture. ChangeLanguage sets the culture and
 * then raises PropertyChanged for the indexer so that bound text is read again. GetPcdmisCulture
 * finds a culture name by reading the first line of a file under the common application data
 * folder and mapping it with convertCultureFolderNameToCulture.
 */
using ExecutionTimeCalibrationTool.Properties;
using System;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Resources;

namespace ExecutionTimeCalibrationTool.Services
{
    public class LanguageManager : INotifyPropertyChanged
    {
        /// <summary>
        /// Lazy create the singleton
        /// </summary>
        private static readonly Lazy<LanguageManager> lazy = new Lazy<LanguageManager>(() => new LanguageManager());

        private readonly ResourceManager resourceManager;
        /// <summary>
        /// The constructor is private, so Instance is the only way to get the object, and the Lazy
        /// wrapper builds it on first read.
        /// </summary>
        private LanguageManager()
        {
            resourceManager = Resources.ResourceManager;
        }
        /// <summary>
        /// The singleton instance, thread safe
        /// </summary>
        public static LanguageManager Instance => lazy.Value;

        public string this[string name]
        {
            get
            {
                if (name == null) throw new ArgumentNullException(nameof(name));
                // GetString uses CurrentUICulture and falls back to the neutral resources. An
                // unknown key gives null, not an exception.
                return resourceManager.GetString(name);
            }
        }

        public void ChangeLanguage(CultureInfo cultureInfo)
        {
            // These two settings change only the calling thread.
            CultureInfo.CurrentCulture = cultureInfo;
            CultureInfo.CurrentUICulture = cultureInfo;

            // The defaults cover threads started afterwards, so work done off the calling thread
            // also uses the new culture.
            CultureInfo.DefaultThreadCurrentCulture = cultureInfo;
            CultureInfo.DefaultThreadCurrentUICulture = cultureInfo;

            // Item[] is the property name that binding engines treat as a change to every indexer
            // value, so all bound resource strings are fetched again under the new culture.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs("Item[]"));
        }

        public string GetPcdmisCulture()
        {
            // The result stays empty when the file is absent or when its first line is not a known
            // folder name.
            string retVal = "";
            //system hidden data path is fixed with PC-DMIS environment
            string languageFileName = Path.Combine(WindowsPathService.GetSystemHiddenDataPath(), "Garrolor", "Language.dat");
            if (File.Exists(languageFileName))
            {
                using (StreamReader sr = new StreamReader(languageFileName))
                {
                    // ReadLine returns null on an empty file, and the mapping below then matches
                    // nothing and gives an empty string.
                    String firstLine = sr.ReadLine();
                    retVal = convertCultureFolderNameToCulture(firstLine);
                }
            }
            return retVal;
        }

        public string convertCultureFolderNameToCulture(string cultureFolderName)
        {
            string retVal = "";
            // Comparisons ignore case, so EN and en both give en-US, and the two Chinese names
            // keep their script form as the culture name.
            if (string.Compare(cultureFolderName, "en", true) == 0)
                retVal = "en-US";
            else if (string.Compare(cultureFolderName, "it", true) == 0)
                retVal = "it-IT";
            else if (string.Compare(cultureFolderName, "fr", true) == 0)
                retVal = "fr-FR";
            else if (string.Compare(cultureFolderName, "de", true) == 0)
                retVal = "de-DE";
            else if (string.Compare(cultureFolderName, "hu", true) == 0)
                retVal = "hu-HU";
            else if (string.Compare(cultureFolderName, "sv", true) == 0)
                retVal = "sv-SE";
            else if (string.Compare(cultureFolderName, "pl", true) == 0)
                retVal = "pl-PL";
            else if (string.Compare(cultureFolderName, "cs", true) == 0)
                retVal = "cs-CZ";
            else if (string.Compare(cultureFolderName, "tr", true) == 0)
                retVal = "tr-TR";
            else if (string.Compare(cultureFolderName, "es", true) == 0)
                retVal = "es-ES";
            else if (string.Compare(cultureFolderName, "pt", true) == 0)
                retVal = "pt-PT";
            else if (string.Compare(cultureFolderName, "ja", true) == 0)
                retVal = "ja-JP";
            else if (string.Compare(cultureFolderName, "ko", true) == 0)
                retVal = "ko-KR";
            else if (string.Compare(cultureFolderName, "ru", true) == 0)
                retVal = "ru-RU";
            else if (string.Compare(cultureFolderName, "nl", true) == 0)
                retVal = "nl-NL";
            else if (string.Compare(cultureFolderName, "zh-Hans", true) == 0)
                retVal = "zh-Hans";
            else if (string.Compare(cultureFolderName, "zh-Hant", true) == 0)
                retVal = "zh-Hant";

            // Any other value, including null, leaves the empty string.
            return retVal;
        }

        public event PropertyChangedEventHandler PropertyChanged;
    }
}
