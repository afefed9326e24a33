/*
 * App.OnStartup calls PopulateAppSetting, which constructs an AppSettingsReader.
 */
using System.Configuration;

namespace CalFileCreator.Services
{
    public class AppConfigService
    {
        public static void PopulateAppSetting()
        {
            AppSettingsReader reader = new AppSettingsReader();

        }


    }
}
