// Stand-in for the host settings library's SettingsHandler: the host's settings of one version, by level, section and
// name. Kept in the stand-in's folder (SettingsStore.Folder) as Settings-<version>.json, one entry per
// "<level>\<section>\<name>".
using System.Collections.Generic;
using System.IO;

namespace PcdmisSettings
{
    public class SettingsHandler
    {
        private readonly string _file;

        public SettingsHandler(string version)
        {
            _file = Path.Combine(SettingsStore.Folder, "Settings-" + version + ".json");
        }

        private static string Key(int level, string section, string name)
        {
            return level + "\\" + section + "\\" + name;
        }

        public void SetValue(int level, string section, string name, string value)
        {
            Dictionary<string, object> data = SettingsStore.Load(_file);
            data[Key(level, section, name)] = value;
            SettingsStore.Save(_file, data);
        }

        /// <summary>False, and value left as it was, when the setting is not there.</summary>
        public bool GetValue(int level, string section, string name, ref string value)
        {
            string found = SettingsStore.Get(SettingsStore.Load(_file), Key(level, section, name), 0);
            if (found == null)
                return false;
            value = found;
            return true;
        }
    }
}
