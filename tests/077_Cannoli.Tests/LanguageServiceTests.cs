/*
 * Checks that LanguageService switches the thread's UI culture, Resources.Culture and
 * CurrentLanguage together. It also checks that codes not in AvailableLanguages, and null, fall
 * back to English.
 */
using System.Globalization;
using System.Threading;
using Cannoli.Services.Models;
using Cannoli.Services.Properties;
using Cannoli.Services.Services;
using Xunit;

public class LanguageServiceTests
{
    [Fact]
    public void InitializeLanguageSetsTheUiCultureOfThisThreadAndTheResources()
    {
        var previous = Thread.CurrentThread.CurrentUICulture;
        try
        {
            // AvailableLanguages is static, and the "de" entry stays in it after this test.
            LanguageService.AvailableLanguages.Add(new Language("de"));

            LanguageService.InitializeLanguage(LanguageService.GetValidLanguage("de"));

            Assert.Equal("de", Thread.CurrentThread.CurrentUICulture.Name);
            Assert.Equal("de", Resources.Culture.Name);
            Assert.Equal("de", LanguageService.CurrentLanguage.Code);
            Assert.Equal("OK", Resources.MessageBoxButton_OK);
        }
        finally
        {
            Thread.CurrentThread.CurrentUICulture = previous;
            // A null culture makes the generated resources follow the thread's UI culture again.
            Resources.Culture = null;
        }
    }

    [Theory]
    [InlineData("fr")]
    [InlineData(null)]
    public void UnavailableLanguagesFallBackToEnglish(string i_Code)
    {
        // "fr" is never added, so it falls back just as null does.
        Assert.Equal("en", LanguageService.GetValidLanguage(i_Code).Code);
    }
}
