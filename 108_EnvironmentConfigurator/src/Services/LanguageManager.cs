/*
 * Provides a lazily created single instance that looks up localized strings by key through the
 * project's ResourceManager. ChangeLanguage sets the culture for the current thread and as the
 * default for new threads, then raises PropertyChanged for "Item[]" so bindings to the indexer
 * refresh. GetPcdmisCulture reads the first line of Language.dat under common app data and maps
 * that folder name to a culture name, returning an empty string when the file is missing or the
 * name is unknown.
 */
using System;
using System.ComponentModel;
using System.Text;
using System.Windows;
using EnvironmentConfigurator.Properties;
using System.Resources;
using System.Globalization;
using System.IO;

namespace EnvironmentConfigurator.Services;

public class LanguageManager : INotifyPropertyChanged
{
    /// <summary>
    /// Lazy&lt;T&gt; with its default mode builds the instance once, even when first accessed from
    /// several threads.
    /// </summary>
    private static readonly Lazy<LanguageManager> lazy =
      new Lazy<LanguageManager>(() => new LanguageManager());

    private readonly ResourceManager resourceManager;

    public static LanguageManager Instance
    {
        get { return lazy.Value; }
    }

    public event PropertyChangedEventHandler? PropertyChanged;

    private LanguageManager()
    {
        this.resourceManager = Resources.ResourceManager;
    }

    /// <summary>
    /// ResourceManager.GetString(name) looks the key up in CurrentUICulture, falling back to
    /// neutral resources, and returns null for an unknown key.
    /// </summary>
    public string this[string name]
    {
        get
        {
            if (name == null)
                throw new ArgumentNullException("name");

            return this.resourceManager.GetString(name);
        }
    }

    public void ChangeLanguage(CultureInfo cultureInfo)
    {
        // The current-thread properties affect this thread now; the DefaultThread* properties
        // apply to threads that have not set their own culture.
        CultureInfo.CurrentCulture = cultureInfo;
        CultureInfo.CurrentUICulture = cultureInfo;
        CultureInfo.DefaultThreadCurrentCulture = cultureInfo;
        CultureInfo.DefaultThreadCurrentUICulture = cultureInfo;

        // "Item[]" is the property name WPF treats as a change to every indexer binding, so each
        // this[key] lookup is re-read in the new culture.
        this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs("Item[]"));
    }

    public string GetPcdmisCulture()
    {
        var cultureString = "";
        string strOriginFilePath = Path.Combine(WindowsPathService.GetSystemHiddenDataPath(), "Garrolor", "Language.dat");

        // Which language is PCDMIS using?
        if (File.Exists(strOriginFilePath))
        {
            using (StreamReader reader = new StreamReader(strOriginFilePath))
            {
                // An empty file gives null here, which matches no case below and yields "".
                string culture = reader.ReadLine();
                cultureString = convertCultureFolderNameToCulture(culture);
            }
        }

        return cultureString;
    }

    /// <summary>
    /// Case-insensitive: "DE" gives "de-DE", "zh-hans" gives "zh-Hans", and any unlisted name gives
    /// "".
    /// </summary>
    public string convertCultureFolderNameToCulture(string cultureFolderName)
    {
        string cultureStr = "";

        if(String.Compare(cultureFolderName, "en", true) == 0)
        {
            cultureStr = "en-US";
        }
        else if (String.Compare(cultureFolderName, "it", true) == 0)
        {
            cultureStr = "it-IT";
        }
        else if (String.Compare(cultureFolderName, "fr", true) == 0)
        {
            cultureStr = "fr-FR";
        }
        else if (String.Compare(cultureFolderName, "de", true) == 0)
        {
            cultureStr = "de-DE";
        }
        else if (String.Compare(cultureFolderName, "hu", true) == 0)
        {
            cultureStr = "hu-HU";
        }
        else if (String.Compare(cultureFolderName, "sv", true) == 0)
        {
            cultureStr = "sv-SE";
        }
        else if (String.Compare(cultureFolderName, "pl", true) == 0)
        {
            cultureStr = "pl-PL";
        }
        else if (String.Compare(cultureFolderName, "cs", true) == 0)
        {
            cultureStr = "cs-CZ";
        }
        else if (String.Compare(cultureFolderName, "tr", true) == 0)
        {
            cultureStr = "tr-TR";
        }
        else if (String.Compare(cultureFolderName, "es", true) == 0)
        {
            cultureStr = "es-ES";
        }
        else if (String.Compare(cultureFolderName, "pt", true) == 0)
        {
            cultureStr = "pt-PT";
        }
        else if (String.Compare(cultureFolderName, "ja", true) == 0)
        {
            cultureStr = "ja-JP";
        }
        else if (String.Compare(cultureFolderName, "ko", true) == 0)
        {
            cultureStr = "ko-KR";
        }
        else if (String.Compare(cultureFolderName, "ru", true) == 0)
        {
            cultureStr = "ru-RU";
        }
        else if (String.Compare(cultureFolderName, "nl", true) == 0)
        {
            cultureStr = "nl-NL";
        }
        else if (String.Compare(cultureFolderName, "zh-Hans", true) == 0)
        {
            cultureStr = "zh-Hans";
        }
        else if (String.Compare(cultureFolderName, "zh-Hant", true) == 0)
        {
            cultureStr = "zh-Hant";
        }

        return cultureStr;
    }
}
