/*
 * Tests the static ApplicationSettings class: writing and reading its JSON file, restoring from a
 * back-up copy, and the culture chosen per language. The state is static and is shared by all
 * three tests in the process. Only the first test points the configuration folder at a fresh
 * temporary folder.
 */
using System;
using System.IO;
using CruiserToPcDMis.Core;
using Xunit;

public class ApplicationSettingsTests
{
    [Fact]
    public void SettingsWrittenToJsonReadBack()
    {
        string folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(folder);
        // Set before the first read, so the defaults file is created in this folder.
        ApplicationSettings.ActiveConfigurationPathFolder = folder;

        // First run: no file yet, the defaults are written.
        Assert.True(ApplicationSettings.ReadApplicationInfo());
        Assert.True(File.Exists(Path.Combine(folder, ApplicationSettings.InfoFileName)));

        ApplicationSettings.ActiveLanguage = LanguageTypeEnum.LANG_GRM;
        ApplicationSettings.ClientAutoClose = true;
        ApplicationSettings.PcDmisExecutablePathFolder = "/opt/host";
        Assert.True(ApplicationSettings.WriteApplicationInfo());
        // The replacement turns compact "key":"value" into "key": "value", so the check holds
        // whether or not the file is indented.
        Assert.Contains("\"activeLanguage\": \"LANG_GRM\"", File.ReadAllText(Path.Combine(folder, ApplicationSettings.InfoFileName)).Replace("\":\"", "\": \""));

        // Resets the values in memory, so the read that follows must bring them back from the
        // file.
        ApplicationSettings.SetDefault();
        Assert.True(ApplicationSettings.ReadApplicationInfo());

        Assert.Equal(LanguageTypeEnum.LANG_GRM, ApplicationSettings.ActiveLanguage);
        Assert.True(ApplicationSettings.ClientAutoClose);
        Assert.Equal("/opt/host", ApplicationSettings.PcDmisExecutablePathFolder);
    }

    [Fact]
    public void DiscardRestoresTheBackUpCopy()
    {
        ApplicationSettings.ActiveTheme = ThemeTypeEnum.THEME_DARK;
        ApplicationSettings.MakeBackUpCopy();
        ApplicationSettings.ActiveTheme = ThemeTypeEnum.THEME_LIGHT;
        // The live theme, LIGHT, now differs from the back-up copy, DARK.
        Assert.True(ApplicationSettings.DoChangesNeedThemeChange());

        ApplicationSettings.DiscardApplicationInfo();

        Assert.Equal(ThemeTypeEnum.THEME_DARK, ApplicationSettings.ActiveTheme);
        // After discard, the live theme equals the back-up again, so no theme change is needed.
        Assert.False(ApplicationSettings.DoChangesNeedThemeChange());
    }

    [Theory]
    [InlineData(LanguageTypeEnum.LANG_JPN, "ja")]
    [InlineData(LanguageTypeEnum.LANG_NONE, "en")]
    public void ManageLanguageSetsTheStringTableCulture(LanguageTypeEnum language, string culture)
    {
        LanguageUtility.ManageLanguage(language);
        // JPN maps to "ja", and NONE falls back to "en".
        Assert.Equal(culture, CommonResources.Properties.Resources.Culture.Name);
    }
}
