// Stand-in for the host settings library PcdmisSettings.dll: PcdmisSettingsWriter registers user settings
// in the stand-in's user settings file (see SettingsStore).
namespace PcdmisSettings
{
    public class PcdmisSettingsWriter
    {
        /// <summary>Stores the setting's default values under its SearchKey unless a value is already stored.</summary>
        public bool WriteUserSettingIfNotExist(Setting setting)
        {
            string key = setting.SearchKey ?? setting.Section + setting.Entry;
            var data = SettingsStore.Load(SettingsStore.UserSettingsFile);
            if (data.ContainsKey(key))
                return false;
            data[key] = setting.DefaultValues != null && setting.DefaultValues.Length > 0
                ? (object)setting.DefaultValues
                : setting.OriginalValue;
            SettingsStore.Save(SettingsStore.UserSettingsFile, data);
            return true;
        }
    }
}
