/*
 * Checks ArgumentListInfo's static properties, which keep only the value of a "key:value" argument
 * when set, its check of the data path, and LanguageUtility.ManageLanguage, which sets
 * Resources.Culture from the language ID. The properties are static, so values persist between
 * tests, and each theory case sets the language ID again before it runs.
 */
using System.IO;
using CommonResources.Properties;
using Core;
using Xunit;

public class CoreTests
{
    [Fact]
    public void ArgumentsOfTheFormNameValueFillTheArgumentList()
    {
        // Each command-line argument is handed to the property whose key it carries.
        ArgumentListInfo.LanguagePcDmisID = "/lang:3";
        ArgumentListInfo.SensorMappingEditor = "SensorMappingEditor:true";
        // Only the text after the key is kept, backslashes included.
        ArgumentListInfo.RegistryKeyPath = @"RegistryKeyPath:Software\Vendor\Tool";
        ArgumentListInfo.Mode = "Mode:DCC";
        ArgumentListInfo.Units = "Units:1";

        Assert.Equal("3", ArgumentListInfo.LanguagePcDmisID);
        Assert.True(ArgumentListInfo.IsSensorMappingEditor());
        Assert.Equal(@"Software\Vendor\Tool", ArgumentListInfo.RegistryKeyPath);
        Assert.Equal("DCC", ArgumentListInfo.Mode);
        Assert.Equal("1", ArgumentListInfo.Units);

        // An argument without the key leaves the language as it was but resets the reset-type ones.
        ArgumentListInfo.LanguagePcDmisID = "Mode:Manual";
        ArgumentListInfo.SensorMappingEditor = "Mode:Manual";
        Assert.Equal("3", ArgumentListInfo.LanguagePcDmisID);
        // The sensor mapping flag is reset to false, whereas the language keeps "3".
        Assert.False(ArgumentListInfo.IsSensorMappingEditor());
    }

    [Fact]
    public void TheDataPathMustHoldTheFactoryDefaults()
    {
        // A trailing separator is added because file paths are later built by string
        // concatenation.
        var folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) + Path.DirectorySeparatorChar;
        Directory.CreateDirectory(folder);
        ArgumentListInfo.PathXmlData = "DataPath:" + folder;
        File.WriteAllText(folder + "Other.MSExml", "<x/>");
        // A data file with any other name does not satisfy the check.
        Assert.False(ArgumentListInfo.PathXmlDataChecks());

        // The check passes once the factory defaults group file exists in the folder.
        File.WriteAllText(folder + CommonStrings.factoryDefaultsGroupName + CommonStrings.groupFilenameExtension, "<x/>");
        Assert.True(ArgumentListInfo.PathXmlDataChecks());
    }

    [Theory]
    [InlineData("/lang:3", "de")]
    [InlineData("/lang:14", "tr")]
    [InlineData("/lang:99", "en")]
    public void ManageLanguageSwitchesTheResourcesToTheArgumentLanguage(string i_Argument, string i_Culture)
    {
        ArgumentListInfo.LanguagePcDmisID = i_Argument;

        LanguageUtility.ManageLanguage();

        Assert.Equal(i_Culture, Resources.Culture.Name);
    }
}
