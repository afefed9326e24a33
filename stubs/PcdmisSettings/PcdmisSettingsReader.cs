// Stand-in for the host settings library PcdmisSettings.dll: PcdmisSettingsReader reads user settings
// and the host's JSON settings files (see SettingsStore for where they are kept).
namespace PcdmisSettings
{
    public class PcdmisSettingsReader
    {
        /// <summary>Reads the user setting searchKey (section + entry) at the given level; false when it is not stored.</summary>
        public bool ReadUserSetting(string searchKey, ref string value, int index = 0)
        {
            string stored = SettingsStore.Get(SettingsStore.Load(SettingsStore.UserSettingsFile), searchKey, index);
            if (stored == null)
                return false;
            value = stored;
            return true;
        }

        /// <summary>Reads key from a JSON settings file; null when the file or key is missing.</summary>
        public string ReadFromJsonFile(string jsonFile, string key, int index)
        {
            return SettingsStore.Get(SettingsStore.Load(SettingsStore.Resolve(jsonFile)), key, index);
        }
    }
}
