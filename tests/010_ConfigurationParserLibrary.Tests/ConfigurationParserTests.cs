/*
 * Round-trips a PcdmisConfiguration through ConfigurationParser's JSON writer and reader on a
 * temporary file. It also checks that an unreadable or foreign file makes the reader return null
 * instead of throwing.
 */
using System.Collections.Generic;
using System.IO;
using ConfigurationParserLibrary;
using Xunit;

public class ConfigurationParserTests
{
    [Fact]
    public void WrittenConfigurationReadsBack()
    {
        // GetTempFileName creates an empty file, and the writer is expected to replace its
        // contents.
        string path = Path.GetTempFileName();
        var written = new PcdmisConfiguration
        {
            HardwareSettings = new HardwareSettings
            {
                Controller = new Controller { MSIInterface = "LEITZ", Items = new List<ControllerItem> { new ControllerItem { Type = "B5", ControllerName = "CTRL1" } } },
                Sensor = new Sensor { Items = new List<SensorItem> { new SensorItem { Name = "LSPX1" } } }
            },
            PCDMISSettings = new PCDMISSettings { DisableFunctionalities = new List<string> { "Scanning" }, LowerPcdmisLevel = "2019" }
        };
        ConfigurationParser.writePcdmisConfigurationToJson(path, written);

        var read = ConfigurationParser.getPcdmisConfiguration(path);

        Assert.Equal("CTRL1", read.HardwareSettings.Controller.Items[0].ControllerName);
        Assert.Equal("LSPX1", read.HardwareSettings.Sensor.Items[0].Name);
        Assert.Equal(new[] { "Scanning" }, read.PCDMISSettings.DisableFunctionalities);
    }

    /// <summary>
    /// Inputs are broken JSON, an empty file, and valid JSON with none of the expected sections.
    /// </summary>
    [Theory]
    [InlineData("{ not json")]
    [InlineData("")]
    [InlineData("{ \"Other\": 1 }")]
    public void BadFileGivesNull(string text)
    {
        string path = Path.GetTempFileName();
        File.WriteAllText(path, text);
        Assert.Null(ConfigurationParser.getPcdmisConfiguration(path));
    }
}
