/*
 * Checks the Resources string table and the LanguageManager singleton: lookup by name through its
 * indexer, culture changes that raise PropertyChanged, data folders placed under the PUBLIC
 * variable, and the culture read from Language.dat or mapped from a folder code. The singleton and
 * the current culture are shared across tests, so a changed language is set back afterwards.
 */
using System;
using System.Globalization;
using System.IO;
using CommonResources;
using CommonResources.Properties;
using Xunit;

public class CommonResourcesTests
{
    [Fact]
    public void StringTableHoldsBothHalvesAndTheIndexerReadsIt()
    {
        Assert.Contains("{0}", Resources.ImportingMetILFilePercentage);
        Assert.False(string.IsNullOrEmpty(Resources.Config_Server_Not_Installed));
        Assert.Equal(Resources.Warning, LanguageManager.Instance["Warning"]);
        // An unknown name yields null, not an exception.
        Assert.Null(LanguageManager.Instance["NoSuchString"]);
    }

    [Fact]
    public void ChangeLanguageSetsTheCulturesAndRefreshesTheIndexer()
    {
        string changed = null;
        LanguageManager.Instance.PropertyChanged += (s, e) => changed = e.PropertyName;
        var before = CultureInfo.CurrentUICulture;
        try
        {
            LanguageManager.Instance.ChangeLanguage(new CultureInfo("de-DE"));
            Assert.Equal("de-DE", CultureInfo.CurrentUICulture.Name);
            // "Item[]" is the property name WPF bindings watch for indexer changes.
            Assert.Equal("Item[]", changed);
        }
        finally
        {
            // Restoring the culture in finally keeps a failed assert from leaving other tests in
            // German.
            LanguageManager.Instance.ChangeLanguage(before);
        }
    }

    [Fact]
    public void FolderPathsAreCreatedAndLanguageDatGivesTheCulture()
    {
        string common = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        // Setting PUBLIC for the process sends both data paths into a fresh temporary folder.
        Environment.SetEnvironmentVariable("PUBLIC", common);

        string hidden = WindowsPathService.GetSystemHiddenDataPath();
        Assert.StartsWith(common, hidden);
        Assert.True(Directory.Exists(WindowsPathService.GetSystemVisibleDataPath()));
        // Before Language.dat exists, no culture is found and the result is "".
        Assert.Equal("", LanguageManager.Instance.GetPcdmisCulture());

        Directory.CreateDirectory(Path.Combine(hidden, "Garrolor"));
        // Only the first line is read: "DE" becomes "de-DE".
        File.WriteAllText(Path.Combine(hidden, "Garrolor", "Language.dat"), "DE\r\nignored");
        Assert.Equal("de-DE", LanguageManager.Instance.GetPcdmisCulture());
    }

    [Theory]
    [InlineData("zh-Hans", "zh-Hans")]
    [InlineData("xx", "")]
    [InlineData(null, "")]
    public void FolderCodesMapToCultures(string code, string culture)
    {
        // A known folder name passes through; an unknown one or null yields "".
        Assert.Equal(culture, LanguageManager.Instance.convertCultureFolderNameToCulture(code));
    }
}
