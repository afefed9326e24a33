/*
 * Offers a static method that constructs an AppSettingsReader.
 */
using System.Configuration;

namespace EnvironmentConfigurator.Services;

public class AppConfigService
{
    public static void PopulateAppSetting()
    {
        var appSettings = new AppSettingsReader();
    }
}
